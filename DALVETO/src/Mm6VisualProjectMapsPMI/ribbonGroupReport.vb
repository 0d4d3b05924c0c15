' Follows the same pattern as ribbonGroupRecord, with seven report commands. Both classes pass the
' same tab URI to Ribbons, so whichever runs second reuses the tab instead of adding another,
' while each class uses its own group URI. Commands are registered under the shared
' "DALVETO.Connect" prefix, configured and placed in the group. The host then queries their state
' through UpdateState, which always answers enabled and unchecked, and runs them through Execute,
' which calls a matching Connect routine. The WithEvents fields keep the handlers attached until
' Dispose releases the commands and the application.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Imports System
Imports System.IO
Imports Mindjet.MindManager.Interop

Namespace DALVETO.Mm6VisualProjectMapsPMI
''' <summary>
''' Builds the "Berichtt" report group on the same DALVETO Management tab as ribbonGroupRecord and hands
''' each button's Execute to Connect.
''' </summary>
Friend Class ribbonGroupReport : Implements IDisposable

    ''' <summary>
    ''' Application reference from the caller, used in the constructor to register commands and
    ''' released in Dispose.
    ''' </summary>
    Private m_app As Mindjet.MindManager.Interop.Application
    Private WithEvents repEndStageCom As Command
    Private WithEvents repCheckCom As Command
    Private WithEvents repHighCom As Command
    Private WithEvents repExcCom As Command
    Private WithEvents repFollowCom As Command
    Private WithEvents repOffSpecCom As Command
    Private WithEvents repEndProjCom As Command

    ''' <summary>
    ''' Computed by the Shared path function during field initialization, before the constructor
    ''' body uses it for the icon paths.
    ''' </summary>
    Dim AppPath As String = Path()

    ''' <summary>
    ''' Setup errors are caught and shown in a message box, so construction always returns. Any
    ''' command after the failing step stays Nothing.
    ''' </summary>
    Public Sub New(ByVal app As Mindjet.MindManager.Interop.Application)
        Try
            m_app = app

            Dim newRibbon As Mindjet.MindManager.Interop.ribbonTab
            Dim newGroup As Mindjet.MindManager.Interop.RibbonGroup

            'create a new  tab on the ribbon
            newRibbon = Ribbons.CreateRibbon(m_app, "DALVETO Management", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement")

            'create a new  Group in  the new ribbon tab
            newGroup = Ribbons.CreateGroupTab(newRibbon, "Berichtt", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement.Report")

            ' The command names must not collide with those registered by ribbonGroupRecord under
            ' the same "DALVETO.Connect" prefix.
            repEndStageCom = m_app.Commands.Add("DALVETO.Connect", "repEndStageCom")
            ' This command alone sets LargeImagePath; the other six set ImagePath.
            repEndStageCom.LargeImagePath = AppPath & "\menu icons\EndStage.ico"
            repEndStageCom.BasicCommand = true
            repEndStageCom.ToolTip = "Erzeugen Sie einen Phasenabschlussbericht" & vbLf & "Phasenabschlussbericht "
            repEndStageCom.Caption = "Phasenabschluss"
            ' The tooltip is two strings joined by a line feed, the same layout every command here
            ' and in ribbonGroupRecord uses.
            newGroup.GroupControls.AddButton(repEndStageCom,0)

            repCheckCom = m_app.Commands.Add("DALVETO.Connect", "repCheckCom")
            repCheckCom.ImagePath = AppPath & "\menu icons\CheckPoint.ico"
            repCheckCom.BasicCommand = true
            repCheckCom.ToolTip = "Erzeugen Sie einen Teamstatusbericht für das Projekt" & vbLf & "Meilensteinbericht "
            repCheckCom.Caption = "Meilenstein"
            newGroup.GroupControls.AddButton(repCheckCom,0)

            repHighCom = m_app.Commands.Add("DALVETO.Connect", "repHighCom")
            repHighCom.ImagePath = AppPath & "\menu icons\HighLight.ico"
            repHighCom.BasicCommand = true
            repHighCom.ToolTip = "Erzeugen Sie einen Projektstatusbericht für das Projekt" & vbLf & "Projektstatusbericht"
            repHighCom.Caption = "Projektstatus"
            newGroup.GroupControls.AddButton(repHighCom,0)

            repExcCom = m_app.Commands.Add("DALVETO.Connect", "repExcCom")
            repExcCom.ImagePath = AppPath & "\menu icons\Exception.ico"
            repExcCom.BasicCommand = true
            repExcCom.ToolTip = "Erzeugen Sie einen Ausnahmebericht für das Projekt" & vbLf & " Ausnahmebericht "
            repExcCom.Caption = "Ausnahme"
            newGroup.GroupControls.AddButton(repExcCom,0)

            repFollowCom = m_app.Commands.Add("DALVETO.Connect", "repFollowCom")
            repFollowCom.ImagePath = AppPath & "\menu icons\FollowOn.ico"
            repFollowCom.BasicCommand = true
            repFollowCom.ToolTip = "Erstellen Sie Empfehlungen für Folgeaktivitäten" & vbLf & "Empfehlungenbericht Folge Akt"
            repFollowCom.Caption = "Empfehlungen Folge Akt"
            newGroup.GroupControls.AddButton(repFollowCom,0)

            repOffSpecCom = m_app.Commands.Add("DALVETO.Connect", "repOffSpecCom")
            repOffSpecCom.ImagePath = AppPath & "\menu icons\OffSpec.ico"
            repOffSpecCom.BasicCommand = true
            repOffSpecCom.ToolTip = "Erzeugen Sie einen Bericht über  Spezifikationsabweichungen" & vbLf & "Spezifikationsabweichungbericht"
            repOffSpecCom.Caption = "Spezifikationsabweichung"
            newGroup.GroupControls.AddButton(repOffSpecCom,0)

            repEndProjCom = m_app.Commands.Add("DALVETO.Connect", "repEndProjCom")
            repEndProjCom.ImagePath = AppPath & "\menu icons\EndProject.ico"
            repEndProjCom.BasicCommand = true
            repEndProjCom.ToolTip = "Erzeugen Sie ein Projektabschlussbericht" & vbLf & "Projektabschlussbericht"
            repEndProjCom.Caption = "Projektabschluss."
            newGroup.GroupControls.AddButton(repEndProjCom,0)


        Catch ex As Exception
            MessageBox.Show(ex.Message & " " & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Used only by the UpdateState handlers; shows the labelled message and stack trace instead of
    ''' letting the exception reach the host.
    ''' </summary>
    Private Sub HandleError(ByVal ex As Exception)
        MessageBox.Show("Error: " & _
                ex.Message & ". " & _
                "Stack: " & ex.StackTrace)
    End Sub

    ''' <summary>
    ''' Answers the host's state query through the ByRef arguments: enabled and not checked in all
    ''' cases. The six handlers below do the same.
    ''' </summary>
    Public Sub repEndStageCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles repEndStageCom.UpdateState
        Try
            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repCheckCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles repCheckCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repHighCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles repHighCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repExcCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles repExcCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repFollowCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles repFollowCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repOffSpecCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
     Handles repOffSpecCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub repEndProjCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
     Handles repEndProjCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards Execute to a Shared Connect routine with no arguments. No exception is caught here,
    ''' so a failure in Connect leaves this handler unhandled.
    ''' </summary>
    Public Sub repEndStageCom_Click() _
    Handles repEndStageCom.Execute

        Connect.endStageReportCommand_Click()

    End Sub

    Public Sub repCheckCom_Click() _
    Handles repCheckCom.Execute

        Connect.checkpointReportCommand_Click()

    End Sub

    Public Sub repHighCom_Click() _
    Handles repHighCom.Execute

        Connect.highlightReportCommand_Click()

    End Sub

    Public Sub repExcCom_Click() _
    Handles repExcCom.Execute

        Connect.exceptionReportCommand_Click()

    End Sub

    Public Sub repFollowCom_Click() _
    Handles repFollowCom.Execute

        Connect.followupActionsReportCommand_Click()

    End Sub

    Public Sub repOffSpecCom_Click() _
    Handles repOffSpecCom.Execute

        Connect.offSpecReportCommand_Click()

    End Sub

    Public Sub repEndProjCom_Click() _
    Handles repEndProjCom.Execute

        Connect.endProjectReportCommand_Click()

    End Sub

    ''' <summary>
    ''' Releases the seven command wrappers in declaration order and then the application reference.
    ''' The tab and group from the constructor are not held in fields.
    ''' </summary>
    Public Sub Dispose() _
    Implements IDisposable.Dispose

        Marshal.ReleaseComObject(repEndStageCom)
        Marshal.ReleaseComObject(repCheckCom)
        Marshal.ReleaseComObject(repHighCom)
        Marshal.ReleaseComObject(repExcCom)
        Marshal.ReleaseComObject(repFollowCom)
        Marshal.ReleaseComObject(repOffSpecCom)
        Marshal.ReleaseComObject(repEndProjCom)
        ' Released last, after the commands that were registered through it.
        Marshal.ReleaseComObject(m_app)

    End Sub

    ''' <summary>
    ''' Returns the Resource folder under the path taken from the ProgramFiles environment variable,
    ''' with a trailing backslash; identical to ribbonGroupRecord.path.
    ''' </summary>
    Public Shared Function path() As String

        Dim ProjectFiles As String = Environ("ProgramFiles")
        Dim ourpath As String = ProjectFiles & "\FenviLin\Visual Project Maps Prince 2_MM8\Resource\"
        Dim returnString As String = ourpath
        Return returnString

    End Function

End Class
End Namespace
