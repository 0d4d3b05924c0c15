' Builds, at construction, one ribbon tab in the host application with one group of five buttons.
' Each button's command is held in a WithEvents field, so its UpdateState and Execute events reach
' the handlers below. Every UpdateState handler reports its button as enabled and unchecked. Every
' Execute handler passes the click straight to a matching shared method on Connect. Dispose
' releases the five commands and then the application reference, and it expects the constructor to
' have assigned all six.
Option Strict Off
Option Explicit On

Imports Mindjet.MindManager.Interop


Namespace DALVETO.Mm6VisualProjectMapsPMI
    ''' <summary>
    ''' Adds the "DALVETO Management" tab with the "Freigeben" group and its five sign-off buttons. The
    ''' work for each click is done by the shared handlers in Connect.
    ''' </summary>
    Class ribbonGroupAuth
        Implements IDisposable
        ''' <summary>
        ''' Host application reference kept for the object's lifetime; every command is created
        ''' through it, and Dispose releases it last.
        ''' </summary>
        Private m_app As Mindjet.MindManager.Interop.Application
        ''' <summary>
        ''' Shared, so a single form is created when the class is first initialised and is seen by
        ''' every instance.
        ''' </summary>
        Public Shared newProjectForm As New frmProjectControl
        ''' <summary>
        ''' Shared flag, False until some code sets it, and common to every instance.
        ''' </summary>
        Public Shared projectLoaded As Boolean

        'Paths für die Menu Icons
        Dim AppPath As String = Connect.path()

        'Define all instances of every command
        Dim WithEvents authStartCom As Mindjet.MindManager.Interop.Command
        Dim WithEvents authInitCom As Mindjet.MindManager.Interop.Command
        Dim WithEvents authExcCom As Mindjet.MindManager.Interop.Command
        Dim WithEvents authContCom As Mindjet.MindManager.Interop.Command
        Dim WithEvents authCloseCom As Mindjet.MindManager.Interop.Command

        ''' <summary>
        ''' The whole setup sits in one Try, so a failure at any step shows the message and stack
        ''' trace, and the later buttons are never added and their fields stay Nothing.
        ''' </summary>
        Public Sub New(ByVal app As Mindjet.MindManager.Interop.Application)
            Try
                m_app = app

                'Create a new tab in the ribbon
                Dim connectTab As ribbonTab = Ribbons.CreateRibbon(m_app, "DALVETO Management", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement")
                'Create a new group in the tab
                Dim authorisationsGroup As Mindjet.MindManager.Interop.RibbonGroup = Ribbons.CreateGroupTab(connectTab, "Freigeben", _
                    "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement.Authorisations")

                'Define a new command for each button

                authStartCom = m_app.Commands.Add("DALVETO.Connect", "authStartCom")
                ' AppPath was filled from Connect.path by its field initialiser, which runs before
                ' this constructor body, so the icon paths can be built here.
                authStartCom.ImagePath = AppPath & "\menu icons\StartP.ico"
                authStartCom.BasicCommand = True
                ' vbLf puts the second phrase of the tooltip on its own line.
                authStartCom.ToolTip = "Freigabe Projektstart" & vbLf & "Bestätigen start"
                authStartCom.Caption = "Start"
                ' Buttons appear in the group in the order they are added, with Start first.
                authorisationsGroup.GroupControls.AddButton(authStartCom)


                ' Each command is added with the same "DALVETO.Connect" first argument and a
                ' second argument equal to its own field name.
                authInitCom = m_app.Commands.Add("DALVETO.Connect", "authInitCom")
                authInitCom.ImagePath = AppPath & "\menu icons\Initiate.ico"
                authInitCom.BasicCommand = True
                authInitCom.ToolTip = "Freigabe Projekt Initiierung Dokument (PID)" & vbLf & "Bestätigen PID"
                authInitCom.Caption = "Initiierung "
                authorisationsGroup.GroupControls.AddButton(authInitCom)

                authExcCom = m_app.Commands.Add("DALVETO.Connect", "authExcCom")
                authExcCom.ImagePath = AppPath & "\menu icons\Except.ico"
                authExcCom.BasicCommand = True
                authExcCom.ToolTip = "Freigabe Ausnahmeplan" & vbLf & "Bestätigen Ausnahme"
                authExcCom.Caption = "Ausnahme"
                authorisationsGroup.GroupControls.AddButton(authExcCom)

                authContCom = m_app.Commands.Add("DALVETO.Connect", "authContCom")
                authContCom.ImagePath = AppPath & "\menu icons\Continue.ico"
                authContCom.BasicCommand = True
                authContCom.ToolTip = "Freigabe Projektfortsetzung" & vbLf & "Bestätigen Fortsetzung"
                authContCom.Caption = "Fortsetzung"
                authorisationsGroup.GroupControls.AddButton(authContCom)


                authCloseCom = m_app.Commands.Add("DALVETO.Connect", "authCloseCom")
                authCloseCom.ImagePath = AppPath & "\menu icons\Close.ico"
                authCloseCom.BasicCommand = True
                authCloseCom.ToolTip = "Bestätigen Projektabschluss" & vbLf & "Bestätigen Abschluss"
                authCloseCom.Caption = "Bestätigen"
                authorisationsGroup.GroupControls.AddButton(authCloseCom)

            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message & " " & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the message and stack trace in a modal box, so an exception in an UpdateState
        ''' handler is not passed back to the host.
        ''' </summary>
        Private Sub HandleError(ByVal ex As Exception)
            System.Windows.Forms.MessageBox.Show("Error: " & ex.Message & ". Stack: " & ex.StackTrace)
        End Sub

        'define update state of every command
        Public Sub authStartCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles authStartCom.UpdateState

            Try
                ' The host reads the button state from these ByRef arguments. Because the values
                ' are fixed, the button is never greyed out or shown checked, whatever map is
                ' open.
                pChecked = False
                pEnabled = True
            Catch ex As Exception
                HandleError(ex)
            End Try

        End Sub

        Public Sub authInitCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles authInitCom.UpdateState

            Try
                ' Same fixed state as the Start button.
                pChecked = False
                pEnabled = True
            Catch ex As Exception
                HandleError(ex)
            End Try

        End Sub

        Public Sub authExcCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles authExcCom.UpdateState

            Try
                ' Same fixed state as the Start button.
                pChecked = False
                pEnabled = True
            Catch ex As Exception
                HandleError(ex)
            End Try

        End Sub


        Public Sub authContCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles authContCom.UpdateState

            Try
                ' Same fixed state as the Start button.
                pChecked = False
                pEnabled = True
            Catch ex As Exception
                HandleError(ex)
            End Try

        End Sub


        Public Sub authCloseCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles authCloseCom.UpdateState

            Try
                ' Same fixed state as the Start button.
                pChecked = False
                pEnabled = True
            Catch ex As Exception
                HandleError(ex)
            End Try

        End Sub

        'Do someting after a button has been clicked
        'use the functionality from Connect

        Public Sub authStartCom_Click() Handles authStartCom.Execute
            ' Click handlers hold no logic and catch nothing, so behaviour changes belong in
            ' Connect, and exceptions from Connect are not handled here.
            Connect.projectAuthorisationCommand_Click()
        End Sub

        Public Sub authInitCom_Click() Handles authInitCom.Execute
            Connect.inititationAuthorisationCommand_Click()
        End Sub

        Public Sub authExcCom_Click() Handles authExcCom.Execute
            Connect.exceptionAuthorisationCommand_Click()
        End Sub

        Public Sub authContCom_Click() Handles authContCom.Execute
            Connect.continuationAuthorisationCommand_Click()
        End Sub

        Public Sub authCloseCom_Click() Handles authCloseCom.Execute
            Connect.closureAuthorisationCommand_Click()

        End Sub

        ''' <summary>
        ''' The commands are released before the application they were created through, and each
        ''' release expects its field to have been set by the constructor.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            'Release all commands
            'Cleanup the ribbon code
            Marshal.ReleaseComObject(authStartCom)
            Marshal.ReleaseComObject(authInitCom)
            Marshal.ReleaseComObject(authExcCom)
            Marshal.ReleaseComObject(authContCom)
            Marshal.ReleaseComObject(authCloseCom)

            Marshal.ReleaseComObject(m_app)
        End Sub

        ''' <summary>
        ''' Builds a folder under the ProgramFiles environment variable, and the result ends with a
        ''' backslash. The constructor's icon paths come from Connect.path, not from this function.
        ''' </summary>
        Public Shared Function path() As String

            Dim sPath As String
            sPath = Environ$("ProgramFiles") + "\Northwind Mapping Tools\Visual Project Maps Prince 2_MM8\Resource\"

            path = sPath
        End Function
    End Class
End Namespace
