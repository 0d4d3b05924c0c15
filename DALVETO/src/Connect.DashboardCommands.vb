Imports Extensibility
Imports System.Xml.Serialization
Imports System.IO

Namespace DALVETO
Partial Public Class Connect 
    Implements IDTExtensibility2

    ' Declare global variables
    'DALVETO variables
    'for the use of management variables - use the forms themselves to store access to the variables:
    ' management forms have their own internal stores of project objects to allow:
    ' A - more than one project to be open at a time
    ' B - prevents the need to save and reload the project after each operation
    ' this design also allows for access to some of the variables of a project object in other contexts that project

#Region "DALVETO Methods"

    ''' <summary>
    ''' This command opens the risk protocol document of the current project
    ''' </summary>
    Public Shared Sub recordRiskActionCommand_Click()
        ' Every project command first checks projectLoaded, because the paths below are built from
        ' myProject.
        If projectLoaded Then
            Try
                ' The spreadsheet risk log is preferred. Its path is saveLocation\reference -
                ' name\Project File\reference - name - Risikoprotokoll.xls.
                If File.Exists(myProject.saveLocation & "\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & "\Project File\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & " - Risikoprotokoll.xls") Then
                    Process.Start(myProject.saveLocation & "\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & "\Project File\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & " - Risikoprotokoll.xls")
                Else
                    ' The document form is opened without an existence check, so if neither file
                    ' exists Process.Start throws and the Catch below shows the message.
                    Process.Start(myProject.saveLocation & "\" & _
                                            myProject.projectReference & " - " & _
                                            myProject.projectName & "\Project File\" & _
                                            myProject.projectReference & " - " & _
                                            myProject.projectName & " - Risikoprotokoll.doc")
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Project Closure Guidance Form - Project Board Authority To Close Project has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub closureAuthorisationCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmReportMap(frmReportMap.reportEnum.closureAuthorisation)
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' on both branches; the result itself is not used further.
                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Update Business Planning Document - for more Detail - See Product Delivery Description has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub continuationAuthorisationCommand_Click()
        If projectLoaded Then
            Try
                ' The stage picker receives the kind of report through the enum value, and the
                ' same form serves all stage-based commands.
                Dim thisEnvelope As New frmStagePicker(frmStagePicker.stageEnum.continuationAuthorisation)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Finalized Project Management Plan has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub exceptionAuthorisationCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmStagePicker(frmStagePicker.stageEnum.exceptionAuthorisation)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Project Initiation Guidance Form - Project Board Authority to Begin Initiation has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub inititationAuthorisationCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmReportMap(frmReportMap.reportEnum.initiationAuthorisation)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Initial Business Planning Document - for more Detail - See Product Delivery Description has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub projectAuthorisationCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmReportMap(frmReportMap.reportEnum.projectAuthorisation)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the checkpoint report has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub checkpointReportCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmStagePicker(frmStagePicker.stageEnum.checkpoint)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the end stage report has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub endStageReportCommand_Click()
        If projectLoaded Then
            Try
                Dim thisenvelope As New frmStagePicker(frmStagePicker.stageEnum.endStage)

                If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisenvelope.Dispose()
                Else
                    thisenvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the exception report has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub exceptionReportCommand_Click() 'frmStagePicker
        If projectLoaded Then
            Try
                Dim thisenvelope As New frmStagePicker(frmStagePicker.stageEnum.exception)

                If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisenvelope.Dispose()
                Else
                    thisenvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Follow-up Actions Report has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub followupActionsReportCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmReportMap(frmReportMap.reportEnum.followUpActionsReport)
                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the Highlight reports have been open 
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub highlightReportCommand_Click()
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmStagePicker(frmStagePicker.stageEnum.highlight)

                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Properties - this opens the current project properites - hower previous properties file format will NOT be compatible 
    ''' with the properties collection file format
    ''' </summary>
    ''' <remarks>saving edited properties alters the informaion visible in reports generated by the plugin</remarks>
    Public Shared Sub propertiesCommand_Click() 'frmProjectProperties
        If projectLoaded Then
            ' The form is built before the file check so that the Dispose calls further down
            ' release it on every path that reaches them.
            Dim thisEnvelope As New frmProjectProperties(projectProperties) 'Ive created a new form generator to pass the specific project properites for use
            Try
                ' Without Properties.xml nothing is loaded, shown or saved, and no message
                ' appears.
                If File.Exists(path() & "Properties.xml") Then             'two possibly legacy functions
                    Try
                        loadProperties()                                       'checks the properties from file 1) to the current plugin version
                        ' The array is sorted before the lookup below, so the index found when
                        ' writing back refers to the sorted order, and that sorted order is what
                        ' saveProperties writes.
                        Array.Sort(propertiesCollection.propertiesCollection, New ProjectReferenceComparer)
                        ' An empty list stops here with a message before the dialog is shown. If
                        ' loading left the array as Nothing, the Sort throws and the Catch below
                        ' reports it, and the IsNot Nothing check further down then skips the
                        ' dialog.
                        If propertiesCollection.propertiesCollection.Length = 0 Then
                            MsgBox("In der Liste 'Meine Projekte' gibt es keine Eigenschaften." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                            thisEnvelope.Dispose()
                            Exit Sub
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                    Try
                        If propertiesCollection.propertiesCollection IsNot Nothing Then
                            If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' Only an OK result writes the edited properties back; the entry
                                ' is replaced in place at the index returned by
                                ' findProjectFromProperties.
                                propertiesCollection.propertiesCollection(propertiesCollection.findProjectFromProperties(thisEnvelope.thisProperties, propertiesCollection.propertiesCollection)) = thisEnvelope.thisProperties
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                    ' Saving runs whatever the dialog result. Its own Try keeps a save error
                    ' separate from load or edit errors.
                    Try
                        saveProperties()
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            ' This is reached after every Try above, whether they succeed or fail.
            thisEnvelope.Dispose()

        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' This command is the event that the RAG Status Form has been open
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RAGCommand_Click() 'frmRAG
        Try
            ' This command does not check projectLoaded; it needs only the properties file under
            ' path().
            If File.Exists(path() & "Properties.xml") Then
                ' Errors from loading, the RAG dialog or saving are reported by the inner
                ' Catch. Only failures outside this block reach the message below.
                Try
                    'loads the properties to a module level collection
                    ' for use with the RAG form facility
                    loadProperties()
                    Dim thisEnvelope As New frmRAG()
                    If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                        thisEnvelope.Dispose()
                    Else
                        thisEnvelope.Dispose()
                    End If
                    saveProperties()
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            Else
                MsgBox("Es sind keine Eigenschaften vorhanden")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' PRINCE2 Main Menu - this opens the official PRINCE2 - main menu for PRINCE2 within the mindmap application
    ''' The HTML files are soecific to the verion of PRINCE2 so there is the option to change to the most recent version
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub P2Command_Click() 'frmSelectP2Version
        Try
            ' A False result from checkVersion opens the guidance index directly. Any other result
            ' shows the version form instead.
            If checkVersion() = False Then              'Checks that the current version is the most recent
                If File.Exists(path() & "\HTML Guidance Files\index.htm") Then
                    Process.Start(path() & "\HTML Guidance Files\index.htm")
                Else
                    MsgBox("PRINCE2 HTML Index-Datei kann nicht gefunden werden", MsgBoxStyle.Information, "DALVETO Benachrichtigung")
                End If
            Else                                        'If not the most recent version - shows the available version
                dispVerFrm()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Role Planning Shcablone - role map type, it creates the document and does hyperlinking from the project level mind map to the
    ''' sub map
    ''' </summary>
    ''' <remarks></remarks>
    Sub csJobDescriptionCommand_Click() Handles csJobDescriptionCommand.Execute
        Dim myMMap As Mindjet.MindManager.Interop.Document
        Try
            Dim theTopic As Mindjet.MindManager.Interop.Topic
            'Declared as the Mindjet.MindManager.Interop.Topic the top level variable for the created objected to be fired in the application
            theTopic = applicationObject.ActiveDocument.Selection.PrimaryTopic
            ' Substring(5) drops the first five characters of the selected topic's text, so
            ' "ABCDEFGH" becomes "FGH" and a five-character text gives an empty role name. Text
            ' shorter than five characters throws ArgumentOutOfRangeException, which the Catch
            ' below reports, and no map is created.
            Dim rollenName As String = applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Substring(5) 'The particular role that is selected can is stored for future use with that topic
            ' AppPath is joined with no separator, so it must already end with a backslash for the
            ' template path to resolve.
            myMMap = applicationObject.Documents.Open(AppPath & "Map Templates\Job Description (Template).mmap", "", True) 'The template set up at post installation is used

            ' The new map's central topic becomes the role name and the map type, separated by a
            ' line break.
            myMMap.CentralTopic.Text = rollenName & vbCrLf & "Rollenbeschreibung" 'and the central topic is modified for the role and type of map 
            ' The saved name follows the project folder layout used across this class, e.g.
            ' saveLocation "C:\P", reference "R1", name "Alpha" and role "Lead" give "C:\P\R1 -
            ' Alpha\Project File\R1 - Alpha - Rollenbeschreibung - Lead.mmap".
            myMMap.SaveAs(myProject.saveLocation & "\" & _
                  myProject.projectReference & " - " & _
                  myProject.projectName & "\Project File\" & _
                  myProject.projectReference & " - " & _
                  myProject.projectName & " - " & "Rollenbeschreibung - " & rollenName & ".mmap", False)

            myMMap.Save() 'this then is saved as the outputted file as the role name with type same to that of the map type currently used
            ' The hyperlink is a relative path built from the same parts as the SaveAs name above,
            ' minus the save location and project folder. If one file name changes without the
            ' other, the topic links to a file that does not exist.
            theTopic.CreateHyperlink("\Project File\" & _
                  myProject.projectReference & " - " & _
                  myProject.projectName & " - " & "Rollenbeschreibung - " & rollenName & ".mmap")
            'the topic in the original mind map has the hyperink attached to the new document to further develop the work

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' About command - updated
    ''' </summary>
    ''' <remarks>activates plugin version dialogue box</remarks>
    Public Shared Sub aboutCommand_Click()
        Try
            Dim thisenvelope As New frmAbout
            If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                thisenvelope.Dispose()
            Else
                thisenvelope.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' This event launches the form for the end project report document
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub endProjectReportCommand_Click()
        If projectLoaded Then
            Try
                ' A mind-map end project report opens inside the host application. Otherwise the
                ' .doc is passed to the shell without an existence check, and a missing file ends
                ' in the Catch below.
                If File.Exists(myProject.saveLocation & "\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & "\Project File\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & " - Projektabschlussbericht.mmap") Then
                    applicationObject.Documents.Open(myProject.saveLocation & "\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & "\Project File\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & " - Projektabschlussbericht.mmap", "", True)
                Else
                    Process.Start(myProject.saveLocation & "\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & "\Project File\" & _
                                             myProject.projectReference & " - " & _
                                             myProject.projectName & " - Projektabschlussbericht.doc")
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
               MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Help menu - opens the open help file which comes with the plugin 
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub helpMenuCommand_Click()
        ' This method has no handler of its own, so a missing help file raises an exception to the
        ' caller. path() must end with a separator for the file name to join.
        Process.Start(path() & "VPMp2 Help\VPMp2-Help.chm")
    End Sub
    ''' <summary>
    ''' Project Control Navigator - set of templates for the different topics of management of the projects, open all six documents
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub dashNavCommand_Click() Handles dashNavCommand.Execute 'frmDashboardNav
        Dim thisenvelope As New frmDashboardNav
        If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The counter is Shared and is incremented before the Select, so the first OK opens
            ' case 1 and each later OK moves to the next case. Values above 7 match no case, so
            ' nothing opens.
            dashboardStep += 1
            Select Case dashboardStep
                Case 1
                    ' Both the spreadsheet and the document form of the budget template open if
                    ' both exist; if neither exists nothing happens.
                    If File.Exists(myProject.mapPathPrefix & " - Projektbudget Schablone.xls") Then
                        Process.Start(myProject.mapPathPrefix & " - Projektbudget Schablone.xls")
                    End If
                    If File.Exists(myProject.mapPathPrefix & " - Projektbudget Schablone.doc") Then
                        Process.Start(myProject.mapPathPrefix & " - Projektbudget Schablone.doc")
                    End If
                Case 2
                    ' Each map template is opened in the host application; the path is
                    ' mapPathPrefix followed by the template's suffix.
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Kommunikation Schablone.mmap", "", True)
                Case 3
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", "", True)
                Case 4
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Management Schablone.mmap", "", True)
                Case 5
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Organisationsstruktur Schablone.mmap", "", True)
                Case 6
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Ausführung Schablone.mmap", "", True)
                Case 7
                    applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekttagebuch.mmap", "", True) 'changes to primary project document
            End Select
        End If

        thisenvelope.Dispose()
    End Sub
    ''' <summary>
    ''' Team member log.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub csTeamMemberCommand_Click() Handles csTeamMemberCommand.Execute
        If projectLoaded Then
            Try
                Dim thisenvelope As New frmTeamMember
                If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisenvelope.Dispose()
                Else
                    thisenvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Project Task Command.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub csTaskCommand_Click() Handles csTaskCommand.Execute
        If projectLoaded Then
            Try
                Dim thisenvelope As New frmTask
                If thisenvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisenvelope.Dispose()
                Else
                    thisenvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Communications Plan form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub csComPaneCommand_Click() Handles csComPaneCommand.Execute
        If projectLoaded Then
            Try
                Dim thisEnvelope As New frmCommunications
                If thisEnvelope.ShowDialog = Windows.Forms.DialogResult.OK Then
                    thisEnvelope.Dispose()
                Else
                    thisEnvelope.Dispose()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", _
                MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' New communication item: the next "Interessent" under the selected topic, made as the
    ''' communication map makes its first four.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub csAddComTopicCommand_Click() Handles csAddComTopicCommand.Execute
        Try
            Dim theTopic As Mindjet.MindManager.Interop.Topic = applicationObject.ActiveDocument.Selection.PrimaryTopic
            theTopic = theTopic.AddSubTopic("Interessent " & (theTopic.SubTopics.Count + 1))
            Call showComPane(theTopic)
            theTopic.FillColor.SetARGB(255, 239, 65, 56)
            theTopic.Shape.SetTypes(6, 1, 1)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region
  
End Class
End Namespace
