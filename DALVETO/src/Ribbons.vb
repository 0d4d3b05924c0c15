' Finds or creates the ribbon tab and group that the ribbon group classes build on. Both are
' matched by URI, so repeated construction, or several classes asking for the same tab, reuses the
' existing element instead of adding a duplicate. New elements are added at the position given by
' the current count.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Mindjet.MindManager.Interop


Namespace DALVETO
Public Class Ribbons
    Public Shared Function CreateRibbon(ByVal m_app As Mindjet.MindManager.Interop.Application _
    , ByVal ribbonDisplayName As String, ByVal ribbonURI As String) As Mindjet.MindManager.Interop.ribbonTab

        Dim existingRibbon As Mindjet.MindManager.Interop.ribbonTab
        Dim ribbons As Mindjet.MindManager.Interop.RibbonTabs
        ribbons = m_app.Ribbon.Tabs
        existingRibbon = Nothing

        Dim exists As Boolean = False

        Dim thisRibbon As Mindjet.MindManager.Interop.ribbonTab

        ' The loop does not stop at a match, so if several tabs share the URI, the last one found
        ' is returned.
        For Each thisRibbon In ribbons
            'We compare using a hard coded string URI, that apps can use to find our ribbon.
            If (thisRibbon.Uri = ribbonURI) Then
                exists = True
                existingRibbon = thisRibbon
            End If
        Next

        If (exists = True) Then
            CreateRibbon = existingRibbon
        Else

            existingRibbon = ribbons.Add(ribbons.Count, ribbonDisplayName, ribbonURI)

            CreateRibbon = existingRibbon
        End If

    End Function


    Public Shared Function CreateGroupTab(ByVal ribbontab As Mindjet.MindManager.Interop.ribbonTab _
    , ByVal Displayname As String, ByVal URI As String) As Mindjet.MindManager.Interop.RibbonGroup
        Dim newGroup As Mindjet.MindManager.Interop.RibbonGroup
        Dim existingGroup As Mindjet.MindManager.Interop.RibbonGroup


        ' Unlike CreateRibbon, this returns the first group whose URI matches.
        For Each existingGroup In ribbontab.Groups
            If existingGroup.Uri = URI Then
                newGroup = existingGroup
                Return newGroup
            End If
        Next

        newGroup = ribbontab.Groups.Add(ribbontab.Groups.Count, Displayname, URI, String.Empty)


        Return newGroup

    End Function

End Class
End Namespace
