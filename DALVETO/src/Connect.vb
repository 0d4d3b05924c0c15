' Loads the add-in into the MindManager host through IDTExtensibility2, and loads it only if a
' trial-or-license check passes. OnConnection reads a first-run timestamp from the current user's
' registry and compares it against a 21-day window, then combines that with checkLicenseKey and,
' where needed, a reminder or expiry dialog. When loading is allowed, it keeps the host
' application in a shared field, builds the ribbon groups and creates the named commands. It then
' registers control strip types with icons, binds commands to them, and adds a hidden task pane.
' Most state is Shared, so forms and other classes can reach the host, commands, panes and project
' data without holding a Connect instance.
#Region "Imports"
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Design
Imports System.IO
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Imports System.Threading

Imports Mindjet.MindManager.Interop
#End Region

Namespace DALVETO
    <ProgId("DALVETO.Connect"), GuidAttribute("56BD579A-2F21-4879-B0CE-A1BD02BA554C")> _
    Partial Public Class Connect
        Implements Extensibility.IDTExtensibility2

#Region " Class-Level Variables "

        ''' <summary>
        ''' Ribbon group objects, each constructed from the host application object in OnConnection.
        ''' Holding them in fields keeps them referenced after OnConnection returns.
        ''' </summary>
        Dim rGfile As Mm6VisualProjectMapsPMI.ribbonGroupFile
        Dim rGauth As Mm6VisualProjectMapsPMI.ribbonGroupAuth
        Dim rGCreate As Mm6VisualProjectMapsPMI.ribbonGroupCreate
        Dim rGReport As Mm6VisualProjectMapsPMI.ribbonGroupReport
        Dim rGRecord As Mm6VisualProjectMapsPMI.ribbonGroupRecord
        Private thrdCopyFiles As System.Threading.Thread
        ''' <summary>
        ''' Created together with each Connect instance; WithEvents lets Handles clauses in this
        ''' class receive the events raised by CopyStuff.
        ''' </summary>
        Private WithEvents CopyStuff As New CopyFiles
        Private addInInstance As Object
        ''' <summary>
        ''' Set by Path() when the instance is constructed. The icon paths in OnConnection are built
        ''' by plain string concatenation, so this value must end with a directory separator for
        ''' them to resolve.
        ''' </summary>
        Private AppPath As String = Path()
        ''' <summary>
        ''' These host Control references are Shared, so any class can read them through Connect
        ''' without an instance; none of them is assigned in OnConnection.
        ''' </summary>
        Public Shared con As Mindjet.MindManager.Interop.Control
        Public Shared actionsControl As Mindjet.MindManager.Interop.Control
        Public Shared recordControl As Mindjet.MindManager.Interop.Control
        Public Shared authorisationsControl As Mindjet.MindManager.Interop.Control
        Public Shared reportsControl As Mindjet.MindManager.Interop.Control

        'For Form and license validation
        Private flag, key, dalvetoVer As Boolean
        ''' <summary>
        ''' regkey is opened read-only when the key already exists, and writable only in the branch
        ''' that creates it.
        ''' </summary>
        Public Shared regkey, license As Microsoft.Win32.RegistryKey
        Private currentDate, installDate As Date
        ''' <summary>
        ''' Holds the sign of the Date.Compare result in OnConnection: positive while still inside
        ''' the trial window, zero or negative once it has passed.
        ''' </summary>
        Private offSet As Integer
        Private state As Boolean
        Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
        Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog

        ''' <summary>
        ''' Shared initializers run once for the class, so every Connect instance and every other
        ''' class share these same form objects.
        ''' </summary>
        Public Shared newProjectForm As New frmProjectControl
        Public Shared taskForm As New frmTask
        Public Shared commPane As New frmCommunications

        'Control Strip and commands
        Private WithEvents dashNavCommand As Command
        Private WithEvents ogcHelpCommand As Command

        Private WithEvents addRiskCommand As Command

        'Control Strips
        Private WithEvents csJobDescriptionCommand As Command
        Private WithEvents csTaskCommand As Command
        Private WithEvents csTeamMemberCommand As Command
        Private WithEvents csAddComTopicCommand As Command
        Private WithEvents csComPaneCommand As Command

        Private WithEvents openProjectCommand As Command 'open project dialog
        Private WithEvents newProjectCommand As Command 'new project dialog
        Private WithEvents importProjectCommand As Command 'import project
        Private WithEvents deleteProjectCommand As Command 'delete project
        Private WithEvents closeProjectCommand As Command 'close project
        Private WithEvents archiveProjectCommand As Command 'Archive project
        ''' <summary>
        ''' Shared WithEvents commands can be read from any class. OnConnection reuses
        ''' createStageActionCommand for the stage control strip without assigning it itself.
        ''' </summary>
        Public Shared WithEvents addProjectMemberActionCommand As Command
        Public Shared WithEvents createPBSActionCommand As Command
        Public Shared WithEvents createProductDescriptionActionCommand As Command
        Public Shared WithEvents createStageActionCommand As Command
        Public Shared WithEvents createStagePlanActionCommand As Command
        Public Shared WithEvents createTaskActionCommand As Command
        Public Shared WithEvents createWorkPackageActionCommand As Command
        Public Shared WithEvents recordChangeRequestActionCommand As Command
        Public Shared WithEvents recordIssueActionCommand As Command
        Public Shared WithEvents p2command As Command
        Public Shared WithEvents recordLessonLearnedActionCommand As Command
        Public Shared WithEvents recordProductDetailsActionCommand As Command
        Public Shared WithEvents recordQualityItemActionCommand As Command
        Public Shared WithEvents recordRiskActionCommand As Command
        Public Shared WithEvents closureAuthorisationCommand As Command
        Public Shared WithEvents continuationAuthorisationCommand As Command
        Public Shared WithEvents exceptionAuthorisationCommand As Command
        Public Shared WithEvents inititationAuthorisationCommand As Command
        Public Shared WithEvents projectAuthorisationCommand As Command
        Public Shared WithEvents checkpointReportCommand As Command
        Public Shared WithEvents endStageReportCommand As Command
        Public Shared WithEvents exceptionReportCommand As Command
        Public Shared WithEvents followupActionsReportCommand As Command
        Public Shared WithEvents highlightReportCommand As Command
        Public Shared WithEvents offSpecReportCommand As Command
        Public Shared WithEvents RAGCommand As Command
        Public Shared WithEvents helpMenuCommand As Command
        Public Shared WithEvents aboutCommand As Command
        Public Shared WithEvents endProjectReportCommand As Command
        Public Shared WithEvents propertiesCommand As Command
        Dim actionsBar As CommandBar


        ''' <summary>
        ''' Created with each instance; expire is the dialog OnConnection shows when the trial
        ''' window has passed and no license key was found.
        ''' </summary>
        Dim expire As New frmExpire
        Dim myPane As New frmOgcPane
        Dim trialExpire As New frmTrialCount


        'Control Strips
        Public teamMemberForm As New frmTeamMember
        ''' <summary>
        ''' Shared control strip types, filled by RegisterControlStripType in OnConnection. Their
        ''' FriendlyName and Command are set only after registration.
        ''' </summary>
        Public Shared centralCS As ControlStripType
        Public Shared csJobDescription As ControlStripType
        Public Shared csTask As ControlStripType
        Public Shared csTeamMember As ControlStripType
        Public Shared csAddComTopic As ControlStripType
        Public Shared csComPane As ControlStripType
        Public Shared csAddStage As ControlStripType

        ''' <summary>
        ''' Shared task panes; only OGCPane is created in OnConnection.
        ''' </summary>
        Public Shared OGCPane, tpTeamMember, tpTask, tpComm As TaskPane
        Public Shared applicationObject As Mindjet.MindManager.Interop.Application
        ''' <summary>
        ''' Shared project state, kept in one place so forms can read the current project and its
        ''' properties without passing them around.
        ''' </summary>
        Public Shared projectLoaded As Boolean
        Public Shared myProjects As P2DALVETOProjects
        Public Shared myProject As P2DALVETOProject

        Public Shared projectProperties As ProjectProperties
        Public Shared propertiesCollection As ProjectsProperties
        Public Shared dashboardStep As Integer

#End Region

#Region " Add-in Event Handlers "
        '''<summary>Implements the OnBeginShutdown method of the IDTExtensibility2 interface.
        '''Receives notification that the host application is being unloaded.</summary>
        '''<param term='custom'>An array of parameters that are host application-specific.</param>
        '''<seealso class='IDTExtensibility2' topic='vsdidOnBeginShutdown'/>
        Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

        End Sub

        '''<summary>Implements the OnAddInsUpdate method of the IDTExtensibility2 interface.
        '''Receives notification that the collection of Add-ins has changed.</summary>
        '''<param term='custom'>An array of parameters that are host application-specific.</param>
        '''<seealso class='IDTExtensibility2' topic='vsdidOnAddInsUpdate'/>
        Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

        End Sub

        '''<summary>Implements the OnStartupComplete method of the IDTExtensibility2 interface.
        '''Receives notification that the host application has completed loading.</summary>
        '''<param term='custom'>An array of parameters that are host application-specific.</param>
        '''<seealso class='IDTExtensibility2' topic='vsdidOnStartupComplete'/>
        Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

        End Sub

        '''<summary>Implements the OnConnection method of the IDTExtensibility2 interface.
        '''Receives notification that the Add-in is being loaded.</summary>
        '''<param term='application'>Root object of the host application.</param>
        '''<param term='connectMode'>Describes how the Add-in is being loaded.</param>
        '''<param term='addInInst'>Object representing this Add-in.</param>
        '''<seealso class='IDTExtensibility2' topic='vsdidOnConnection'/>
        Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
            ' key ends up True only when a license is accepted. flag starts True and is cleared
            ' only on the path that actually loads the add-in.
            key = False : flag = True

            'Check if registry entry exists, otherwise create it with a new value
            Try
                ' The key is probed first, so an existing key is never recreated and its stored
                ' timestamp is never overwritten.
                If Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Talrira8") IsNot Nothing Then
                    regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Talrira8", False)
                Else
                    ' First run for this user: the key is created and stamped with the current
                    ' time. That timestamp is the start of the 21-day window checked below.
                    regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Talrira8")
                    regkey.SetValue("jetCheck", Date.Now)
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            ' The stored value is parsed back with CDate. A missing value falls back to the fixed
            ' past date, which puts the trial window long in the past.
            installDate = CDate(regkey.GetValue("jetCheck", "01/01/01"))
            currentDate = Date.Now
            ' Example: jetCheck of day 0, checked on day 10, gives day 21 later than now, so
            ' offSet is positive and the trial branch runs. Checked on day 25, day 21 is earlier,
            ' so offSet is negative. On the exact same moment offSet is 0, which counts as
            ' expired.
            offSet = Date.Compare(installDate.AddDays(21), currentDate)
            ' The license check runs on every connection, even during the trial, so a licensed
            ' user never sees the reminder or expiry dialog.
            key = checkLicenseKey()

            ' Inside the trial without a license, the reminder's result becomes key.
            If (offSet >= 1) And Not (key) Then
                key = showTrialReminder()
            ElseIf (offSet < 1) And Not (key) Then
                ' After the trial without a license, only a Yes from the expiry dialog sets key
                ' and lets the add-in load. Any other result leaves key False and leads to the
                ' Else branch.
                If expire.ShowDialog() = DialogResult.Yes Then
                    key = True
                    expire.Dispose()
                End If
            End If
            ' Loads when licensed or still inside the trial. The trial branch passes on offSet
            ' alone, so a False from showTrialReminder does not stop loading during the trial.
            If (key) Or (offSet >= 1) Then
                flag = False
                ' Stored in the Shared field so the ribbon groups, forms and other classes all use
                ' the same host object.
                applicationObject = CType(application, Mindjet.MindManager.Interop.Application)
                Me.addInInstance = addInInst

                ' Each ribbon group receives the host application object at construction, so the
                ' cast on the line above must come first.
                rGReport = New Mm6VisualProjectMapsPMI.ribbonGroupReport(applicationObject)
                rGfile = New Mm6VisualProjectMapsPMI.ribbonGroupFile(applicationObject)
                rGCreate = New Mm6VisualProjectMapsPMI.ribbonGroupCreate(applicationObject)
                rGauth = New Mm6VisualProjectMapsPMI.ribbonGroupAuth(applicationObject)
                rGRecord = New Mm6VisualProjectMapsPMI.ribbonGroupRecord(applicationObject)



                'Create Command
                openProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "openProjectCommand")
                ' Every command is registered under a name string; these names identify the
                ' commands in the host.
                newProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "newProjectCommand")
                importProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "importProjectCommand")
                archiveProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "archiveProjectCommand")
                closeProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "closeProjectCommand")
                deleteProjectCommand = applicationObject.Commands.Add("DALVETO.Connect", "deleteProjectCommand")

                ' Called after the project commands exist and before the control strips are bound.
                ' csAddStage.Command below takes whatever createStageActionCommand holds at that
                ' point.
                addProjectActions()


                'Register Control Strips by Icon file
                centralCS = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("centralTopic", AppPath + "Menu Icons\dashboard-nav.ico", False)
                ' Each strip type is registered with a name and an icon under AppPath's Menu Icons
                ' folder; the strips are unusable until a command is bound to them further down.
                ogcHelp = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("c:\", AppPath + "Menu Icons\ogc-guidance.ico", True)
                csJobDescription = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("jobDescription", AppPath + "Menu Icons\Job Description.ico", True)
                csTask = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("task", AppPath + "Menu Icons\task.ico", True)
                csTeamMember = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("teamMember", AppPath + "Menu Icons\Add Team Member.ico", True)
                csAddComTopic = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("addcomtopic", AppPath + "Menu Icons\Add Team Member.ico", True)
                csComPane = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("compane", AppPath + "Menu Icons\comm item.ico", True)
                csAddStage = applicationObject.ControlStripTypeRegistry.RegisterControlStripType("addStage", AppPath + "Menu Icons\stage.ico", True)


                'Create Control Strip friendly names
                centralCS.FriendlyName = "Dashboard Navigator"
                ' Friendly names are set only after registration, because the objects they go on
                ' come from RegisterControlStripType.
                ogcHelp.FriendlyName = "View OGC Guidance"
                csJobDescription.FriendlyName = "Create New Job Description"
                csTask.FriendlyName = "Create New Task"
                csTeamMember.FriendlyName = "Create New Team Member"
                csAddComTopic.FriendlyName = "Create New Communication Item"
                csComPane.FriendlyName = "Communication Pane"
                csAddStage.FriendlyName = "Create New Stage"

                'Create Command for control strip types
                dashNavCommand = applicationObject.Commands.Add("DALVETO.Connect", "dashNavCommand")
                ' Every command is added under the same "DALVETO.Connect" ProgId that is declared on
                ' this class.
                ogcHelpCommand = applicationObject.Commands.Add("DALVETO.Connect", "ogcHelpCommand")
                ' Commands for the control strips are created before the binding lines below,
                ' which assign them to the matching strip types.
                csJobDescriptionCommand = applicationObject.Commands.Add("DALVETO.Connect", "csJobDescriptionCommand")
                csTaskCommand = applicationObject.Commands.Add("DALVETO.Connect", "csTask")
                csTeamMemberCommand = applicationObject.Commands.Add("DALVETO.Connect", "csTeamMemberCommand")
                csAddComTopicCommand = applicationObject.Commands.Add("DALVETO.Connect", "csAddComTopicCommand")
                csComPaneCommand = applicationObject.Commands.Add("DALVETO.Connect", "csComPaneCommand")


                'Associate Commands with control strips
                centralCS.Command = dashNavCommand
                ' Binds the strip registered with the name "c:\" to ogcHelpCommand.
                ogcHelp.Command = ogcHelpCommand

                'Associate Commands with control strips
                csTeamMember.Command = csTeamMemberCommand
                ' Each strip type gets its own command, except csAddStage, which shares the
                ' stage-creation action command.
                csJobDescription.Command = csJobDescriptionCommand
                csTask.Command = csTaskCommand
                csAddComTopic.Command = csAddComTopicCommand
                csComPane.Command = csComPaneCommand
                csAddStage.Command = createStageActionCommand


                'create OGC Pane for functionality
                OGCPane = applicationObject.TaskPanes.Add(myPane.Handle.ToInt32, AppPath + "VTS Icon 32x32.ico", "Managing Successful Projects With Prince2", "MSP WIth Prince2")
                ' The pane above hosts myPane's window through its handle; reading Handle creates
                ' the form's window if it does not exist yet. With both the tab and the body
                ' hidden, the pane stays out of view until Visible is set to True.
                OGCPane.TabVisible = False
                OGCPane.Visible = False
            Else ' (offSet < 1) And Not (key)
                ' Load refused: the host and add-in references are dropped and no ribbon, command,
                ' strip or pane is created.
                applicationObject = Nothing
                Me.addInInstance = Nothing
                ' Forces a collection right after the references are cleared, so the released host
                ' objects can be reclaimed.
                GC.Collect()
            End If

        End Sub


#End Region

    End Class
End Namespace
