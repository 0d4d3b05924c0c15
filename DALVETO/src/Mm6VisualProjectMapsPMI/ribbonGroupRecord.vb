' Registers six host commands under the "DALVETO.Connect" prefix, gives each an icon, tooltip and
' caption, and places them as buttons in a group obtained through Ribbons. Ribbons reuses the tab
' when its URI already exists, so this class and ribbonGroupReport share one tab. The host then
' drives each command through two events: UpdateState, which this class answers by keeping every
' button enabled and unchecked, and Execute, which is passed straight to a Shared Connect routine.
' The WithEvents fields keep the handlers attached for the object's lifetime, and Dispose releases
' them together with the application reference.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Imports System
Imports System.IO
Imports Mindjet.MindManager.Interop


Namespace DALVETO.Mm6VisualProjectMapsPMI
''' <summary>
''' Builds the "Datensatz" group on the shared DALVETO Management tab and hands each button's Execute to
''' Connect.
''' </summary>
Friend Class ribbonGroupRecord : Implements IDisposable

    ''' <summary>
    ''' Host application passed in by the caller, used to register the commands and released in
    ''' Dispose. Marshal.ReleaseComObject acts on the runtime callable wrapper, so this release also
    ''' affects any other holder of the same wrapper.
    ''' </summary>
    Private m_app As Mindjet.MindManager.Interop.Application
    Private WithEvents recChangeCom As Command
    Private WithEvents recIssueCom As Command
    Private WithEvents recLessonCom As Command
    Private WithEvents recProdCom As Command
    Private WithEvents recQualityCom As Command
    Private WithEvents recRiskCom As Command

    ''' <summary>
    ''' Field initializers run before the constructor body, so this Resource folder path is already
    ''' set when the constructor builds the icon paths.
    ''' </summary>
    Dim AppPath As String = Path()

    ''' <summary>
    ''' Any exception while creating the tab, the group or a command stops the rest of the setup and
    ''' is shown in a message box instead of propagating, so the object is still returned, possibly
    ''' with later command fields left as Nothing.
    ''' </summary>
    Public Sub New(ByVal app As Mindjet.MindManager.Interop.Application)
        Try
            m_app = app

            Dim newRibbon As Mindjet.MindManager.Interop.ribbonTab
            Dim newGroup As Mindjet.MindManager.Interop.RibbonGroup

            'create a new  tab on the ribbon
            newRibbon = Ribbons.CreateRibbon(m_app, "DALVETO Management", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement")

            'create a new  Group in  the new ribbon tab
            newGroup = Ribbons.CreateGroupTab(newRibbon, "Datensatz", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement.Record")

            ' Every command follows the same sequence: register it by name, set its icon from the
            ' Resource folder, mark it basic, set a tooltip of two strings joined by a line feed,
            ' set the caption, then add it to the group. Assigning to the WithEvents field is what
            ' connects the Handles clauses below to this command object.
            recRiskCom = m_app.Commands.Add("DALVETO.Connect", "recRiskCom")
            recRiskCom.ImagePath = AppPath & "\menu icons\Risk.ico"
            recRiskCom.BasicCommand = True
            recRiskCom.ToolTip = "Aufnehmen eines neu identifizierten Projektrisikos" & vbLf & "Aufnehmen Risiken"

            recRiskCom.Caption = "Risiken"
            newGroup.GroupControls.AddButton(recRiskCom,0)

            recChangeCom = m_app.Commands.Add("DALVETO.Connect", "recChangeCom")
            recChangeCom.ImagePath = AppPath & "\menu icons\ChangeReq.ico"
            recChangeCom.BasicCommand = True
            recChangeCom.ToolTip = "Aufnehmen eines neuen Änderungsantrags" & vbLf & "Aufnehmen Änderungsantrag"
            recChangeCom.Caption = " Änderungsantrag"
            newGroup.GroupControls.AddButton(recChangeCom,0)

            recIssueCom = m_app.Commands.Add("DALVETO.Connect", "recIssueCom")
            recIssueCom.ImagePath = AppPath & "\menu icons\RecIssue.ico"
            recIssueCom.BasicCommand = True
            recIssueCom.ToolTip = "Aufnehmen eines neu identifizierten Offenen Punkts" & vbLf & "Aufnehmen Offener Punkt"
            recIssueCom.Caption = "Offener Punkt"
            newGroup.GroupControls.AddButton(recIssueCom,0)

            recLessonCom = m_app.Commands.Add("DALVETO.Connect", "recLessonCom")
            recLessonCom.ImagePath = AppPath & "\menu icons\LessLearn.ico"
            recLessonCom.BasicCommand = True
            recLessonCom.ToolTip = "Aufnehmen neuer Erfahrungen aus diesem Projekt" & vbLf & "Aufnehmen Erfahrungen "
            recLessonCom.Caption = "Erfahrungen"
            newGroup.GroupControls.AddButton(recLessonCom,0)

            recProdCom = m_app.Commands.Add("DALVETO.Connect", "recProdCom")
            recProdCom.ImagePath = AppPath & "\menu icons\Index.ico"
            recProdCom.BasicCommand = True
            recProdCom.ToolTip = "Aufnehmen der Einzelheiten eines neuen Projektprodukts" & vbLf & "Aufnehmen Produkt"
            recProdCom.Caption = "Prod. Details"
            newGroup.GroupControls.AddButton(recProdCom,0)

            recQualityCom = m_app.Commands.Add("DALVETO.Connect", "recQualityCom")
            recQualityCom.ImagePath = AppPath & "\menu icons\QAItem.ico"
            recQualityCom.BasicCommand = True
            recQualityCom.ToolTip = "Aufnehmen eines neuen Projektsqualitätskrtieriums und / oder -prüfmethode" & vbLf & "Aufnehmen Statusanfrage"
            recQualityCom.Caption = "Statusanfrage"
            newGroup.GroupControls.AddButton(recQualityCom,0)

        Catch ex As Exception
            ' Shows the message and stack trace without the labels that HandleError adds.
            MessageBox.Show(ex.Message & " " & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Used by the UpdateState handlers so that an exception is shown in a message box rather than
    ''' returned to the host.
    ''' </summary>
    Private Sub HandleError(ByVal ex As Exception)
        MessageBox.Show("Error: " & _
                ex.Message & ". " & _
                "Stack: " & ex.StackTrace)
    End Sub

    ''' <summary>
    ''' The host calls this to ask for the button state, and the ByRef arguments carry the answer
    ''' back. It always reports enabled and not checked, independent of any map or project state.
    ''' The five handlers below do the same.
    ''' </summary>
    Public Sub recChangeCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recChangeCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub


    Public Sub recIssueCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recIssueCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub recLessonCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recLessonCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub recProdCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recProdCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub recQualityCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recQualityCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    Public Sub recRiskCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) _
    Handles recRiskCom.UpdateState
        Try

            pChecked = False
            pEnabled = True
        Catch ex As Exception
            HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Execute handlers keep no state of their own: each calls one Shared routine on Connect.
    ''' Unlike UpdateState they have no Try block, so an exception from Connect is not caught here.
    ''' </summary>
    Public Sub recChangeCom_Click() _
    Handles recChangeCom.Execute

        Connect.recordChangeRequestActionCommand_Click()

    End Sub

    Public Sub recIssueCom_Click() _
    Handles recIssueCom.Execute

        Connect.recordIssueActionCommand_Click()

    End Sub

    Public Sub recLessonCom_Click() _
    Handles recLessonCom.Execute

        Connect.recordLessonLearnedActionCommand_Click()

    End Sub

    Public Sub recProdCom_Click() _
    Handles recProdCom.Execute

        Connect.recordProductDetailsActionCommand_Click()

    End Sub

    Public Sub recQualityCom_Click() _
    Handles recQualityCom.Execute

        Connect.recordQualityItemActionCommand_Click()

    End Sub

    Public Sub recRiskCom_Click() _
    Handles recRiskCom.Execute

        Connect.recordRiskActionCommand_Click()

    End Sub

    ''' <summary>
    ''' Releases the six command wrappers and then the application reference. The ribbon tab and
    ''' group from the constructor were only locals and are not kept here.
    ''' </summary>
    Public Sub Dispose() _
    Implements IDisposable.Dispose

        Marshal.ReleaseComObject(recChangeCom)
        Marshal.ReleaseComObject(recIssueCom)
        Marshal.ReleaseComObject(recLessonCom)
        Marshal.ReleaseComObject(recProdCom)
        Marshal.ReleaseComObject(recQualityCom)
        Marshal.ReleaseComObject(recRiskCom)
        Marshal.ReleaseComObject(m_app)

    End Sub

    ''' <summary>
    ''' Builds a fixed Resource folder path under the folder named by the ProgramFiles environment
    ''' variable, ending in a backslash. For example, "C:\Program Files" becomes that folder plus
    ''' the fixed subfolders and "\Resource\". ribbonGroupReport has an identical function.
    ''' </summary>
    Public Shared Function path() As String

        Dim ProjectFiles As String = Environ("ProgramFiles")

        Dim ourpath As String = ProjectFiles & "\FenviLin\Visual Project Maps Prince 2_MM8\Resource\"

        Dim returnString As String = ourpath
        Return returnString

    End Function

End Class
End Namespace
