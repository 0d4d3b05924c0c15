' Implements the add-in's project commands: opening, creating, importing, deleting, archiving and
' moving DALVETO projects, closing the current one and opening its organisation map. Six of the
' eight commands refuse to run while the host has documents open. The commands that pick an
' existing project read the list from myProjects.xml and the per-project settings from
' Properties.xml under path(). They sort the list with P2DALVETOProjectProjectReferenceComparer
' and let the user choose in frmOpenProject, whose selected index is used on that sorted array.
' Opening a project fills the shared myProject, projectProperties and projectLoaded, which the
' close and organisation-map commands read later. Archiving and moving change folders on disk
' before rewriting both XML files, and leave the files untouched when that disk step throws.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports Mindjet.MindManager.Interop
Imports Microsoft.VisualBasic.FileIO.FileSystem

Namespace DALVETO
Partial Public Class Connect
    Implements Extensibility.IDTExtensibility2

    ''' <summary>
    ''' Ends silently while any document is open. Otherwise it loads and sorts the project list and
    ''' opens the selected project's management map. It then marks the project as loaded and, if
    ''' Properties.xml exists, picks that project's properties and passes them on to saveProperties.
    ''' </summary>
    Public Shared Sub openProjectCommand_Click() Handles openProjectCommand.Execute
        If applicationObject.Documents.Count > 0 Then Exit Sub
        Try
            ' Both XML files live in the folder returned by path(), and the file name is appended
            ' to it directly.
            If File.Exists(path() & "myProjects.xml") = True Then
                'deserialisiert myProjects.xml
                loadMyProjects()
                Try
                    ' The index selected in lstProject is used directly on
                    ' myProjects.P2DALVETOProject, so this array has to be in the same order the
                    ' dialog lists it.
                    Array.Sort(myProjects.P2DALVETOProject, New P2DALVETOProjectProjectReferenceComparer)
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try

                Try
                    If myProjects.P2DALVETOProject.Length < 0 Then
                        MsgBox("Es gibt keine Projekte in der Liste 'Meine Projekte'." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try

                Dim projectSelection As frmOpenProject
                Try
                    projectSelection = New frmOpenProject
                    If projectSelection.ShowDialog = DialogResult.OK And projectSelection.lstProject.SelectedIndex > -1 Then
                        ' The map name is mapPathPrefix plus a fixed suffix, so a prefix of
                        ' D:\Work\P01 - Alpha\P01 - Alpha opens D:\Work\P01 - Alpha\P01 - Alpha -
                        ' Projekt Management Schablone.mmap.
                        applicationObject.Documents.Open(myProjects.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).mapPathPrefix & " - " & "Projekt Management Schablone" & ".mmap", "", True)
                        applicationObject.ActiveDocument.Zoom(MmZoomOption.mmZoomEntireSheet)
                        ' myProject is taken from the same sorted index, and the properties lookup
                        ' further down uses it to find the matching entry.
                        myProject = myProjects.P2DALVETOProject(projectSelection.lstProject.SelectedIndex)
                    Else
                        ' A cancelled dialog or a missing selection ends the command here, before
                        ' projectLoaded or the properties are touched.
                        projectSelection.Dispose()
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try


                Try
                    projectLoaded = True
                    OGCPane.TabVisible = False
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            Else
                MsgBox(" gibt keine DALVETO PRINCE 2 Projekte, die erstellt worden")
            End If

            ' This block runs whether or not myProjects.xml existed, using whatever myProject
            ' holds at this point.
            If File.Exists(path() & "Properties.xml") = True Then
                Try
                    loadProperties()
                    Try
                        ' The sort happens before findProjectFromP2DALVETO is called, so the index
                        ' it returns refers to the sorted order of the same array it is then
                        ' applied to.
                        Array.Sort(propertiesCollection.propertiesCollection, New ProjectReferenceComparer)
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                    Try
                        If propertiesCollection.propertiesCollection.Length < 0 Then
                            MsgBox("In der Liste 'Meine Projekte' gibt es keine Eigenschaften." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try

                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try


                Try
                    If Not propertiesCollection.propertiesCollection Is Nothing Then
                        ' findProjectFromP2DALVETO returns an index into propertiesCollection, and
                        ' that index picks the current project's properties.
                        projectProperties = propertiesCollection.propertiesCollection(propertiesCollection.findProjectFromP2DALVETO(myProject, propertiesCollection.propertiesCollection))
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try

                Try
                    saveProperties()
                Catch ex As Exception
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses with a message while any document is open, as the import, delete, archive and move
    ''' commands also do.
    ''' </summary>
    Public Shared Sub newProjectCommand_Click() Handles newProjectCommand.Execute
        If applicationObject.Documents.Count > 0 Then
            MsgBox("Sie müssen alle offene Dokumente schließen, bevor Sie ein neuen Projektt öffnen" & vbLf & "Bitte versuchen Sie es erneut.", , "DALVETO Fehler")
            Exit Sub
        Else
            Dim newProject As frmProjectControl
            ' The form takes care of creation itself. This command only shows it modally, and
            ' disposes it here on the UI thread once its dialog returns.
            newProject = New frmProjectControl
            newProject.ShowDialog()
            newProject.Dispose()
        End If
    End Sub

    Public Shared Sub importProjectCommand_Click() Handles importProjectCommand.Execute
        If applicationObject.Documents.Count > 0 Then
            MsgBox("Sie müssen alle offene Dokumente schließen, bevor Sie ein neuen Projektt öffnen" & vbLf & "Bitte versuchen Sie es erneut.", , "DALVETO Fehler")
            Exit Sub
        Else
            Dim importForm As frmImportProject
            ' This command does nothing beyond showing the import form modally.
            importForm = New frmImportProject
            importForm.ShowDialog()
        End If
    End Sub

    Public Shared Sub deleteProjectCommand_Click() Handles deleteProjectCommand.Execute
        If applicationObject.Documents.Count > 0 Then
            MsgBox("Sie müssen alle offene Dokumente schließen, bevor Sie ein neuen Projektt öffnen" & vbLf & "Bitte versuchen Sie es erneut.", , "DALVETO Fehler")
            Exit Sub
        Else
            Try
                'deserialisiert myProjects.xml
                If File.Exists(path() & "myProjects.xml") = True Then
                    ' Reached only when myProjects.xml exists; without that file the command ends
                    ' without showing anything.
                    loadMyProjects()
                    'sortiert die myProjects-Liste
                    Try
                        Array.Sort(myProjects.P2DALVETOProject, New P2DALVETOProjectProjectReferenceComparer)
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try

                    Try
                        If myProjects.P2DALVETOProject.Length < 0 Then
                            MsgBox("Es gibt keine Projekte in der Liste 'Meine Projekte'." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                    End Try

                    Dim projectSelection As frmDeleteProject
                    projectSelection = New frmDeleteProject
                    ' The delete form is shown modally only after the list has been loaded and
                    ' sorted.
                    projectSelection.ShowDialog()
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen project's folder into a folder named after its reference and name under a
    ''' location the user picks, then removes the project from both myProjects.xml and
    ''' Properties.xml.
    ''' </summary>
    Public Sub archiveProjectCommand_Click() Handles archiveProjectCommand.Execute
        If applicationObject.Documents.Count <> 0 Then
            MsgBox("Bitte schließen Sie alle geöffneten Dateien vor der Archivierung Ihres Projekts", , "DALVETO")
            Exit Sub
        End If
        ' A new dialog is created for each run, and the field is cleared again at the end of the
        ' command.
        FolderBrowserDialog2 = New FolderBrowserDialog()
        FolderBrowserDialog2.Description = "Bitte wählen Sie den Speicherort für die archivierten Projekte."
        Try
            Try
                Try
                    If applicationObject.Documents.Count <> 0 Then
                        If MsgBox("Um fortzufahren, müssen Sie zuerst alle offenen Dateien schließen." & vbCrLf & "Klicken Sie 'OK'  zum Speichern und / oder Schliessen.", MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Ok Then newProjectForm.closeAllDocs() Else Exit Sub
                    End If
                Catch ex As IOException
                    'Windows cannot find the path/file specified:
                    Exit Sub
                End Try
                'deklariert MAPfile
                Dim projectsList As New P2DALVETOProjects
                Dim myProperties As New ProjectsProperties
                Dim serial As XmlSerializer
                Dim serial2 As XmlSerializer
                ' Both files are read directly with XmlSerializer, and the results are also stored
                ' in the shared myProjects and propertiesCollection.
                If File.Exists(path() & "myProjects.xml") = True Then
                    Dim MyProjectsFile As New System.IO.StreamReader(path() & "myProjects.xml")
                    serial = New XmlSerializer(projectsList.GetType())
                    projectsList = serial.Deserialize(MyProjectsFile)
                    myProjects = projectsList
                    MyProjectsFile.Close()

                    If File.Exists(path() & "Properties.xml") = True Then
                        Dim MyPropertiesFile As New System.IO.StreamReader(path() & "Properties.xml")
                        serial2 = New XmlSerializer(myProperties.GetType())
                        myProperties = serial2.Deserialize(MyPropertiesFile)
                        propertiesCollection = myProperties
                        MyPropertiesFile.Close()
                    End If
                    'sortiert die myProjects-Liste
                    Try
                        Array.Sort(projectsList.P2DALVETOProject, New P2DALVETOProjectProjectReferenceComparer)
                    Catch ex As Exception
                        MsgBox(ex.StackTrace & ex.Message)
                    End Try
                    Try
                        myProjects = projectsList
                    Catch ex As Exception
                        MsgBox("Es gibt keine Projekte in der Liste 'Meine Projekte'." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                        MsgBox(ex.StackTrace & ex.Message)
                    End Try
                End If
                ' frmOpenProject is reused with a different caption, and its selected index refers
                ' to projectsList after the sort above.
                Dim projectSelection As New frmOpenProject
                projectSelection.Text = "  Projekt auswählen"
                ' And and AndAlso group left to right, so the folder dialog appears only after the
                ' project dialog returned OK with a row selected.
                If (projectSelection.ShowDialog = DialogResult.OK) And (projectSelection.lstProject.SelectedIndex > -1) AndAlso (FolderBrowserDialog2.ShowDialog = DialogResult.OK) Then
                    ' Object.Equals compares the two strings exactly, so paths that differ only in
                    ' letter case or a trailing backslash are treated as different.
                    If Object.Equals(projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).getProjectPath, FolderBrowserDialog2.SelectedPath) Then
                        MsgBox("Quellen- und Bestimmungsort müssen unterschiedlich sein.." & vbCrLf & "Bitte wählen Sie einen anderen Ordner.")
                    Else
                        '' Position der P2DALVETOProjekt-Liste ermitteln
                        Dim splitProjectPath() As String = projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).getProjectPath.Split("\"c)

                        Try
                            Dim fs As New Scripting.FileSystemObject

                            ' The archive folder is named reference - name under the chosen
                            ' location, so D:\Archive with reference P01 and name Alpha gives
                            ' D:\Archive\P01 - Alpha.
                            Dim destinationFolder = System.IO.Path.Combine(FolderBrowserDialog2.SelectedPath, projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).projectReference & " - " & projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).projectName)
                            Dim sourceFolder = projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).getProjectPath
                            MsgBox(destinationFolder & vbCrLf & sourceFolder)
                            Try
                                ' A missing source folder is created, so the copy then runs on an
                                ' empty folder rather than on a path that does not exist.
                                If Directory.Exists(sourceFolder) = False Then
                                    Directory.CreateDirectory(sourceFolder)
                                End If

                                ' An existing archive folder of the same name is deleted with all
                                ' its contents before copying, so the archive holds only this
                                ' copy.
                                If Directory.Exists(destinationFolder) = True Then
                                    Directory.Delete(destinationFolder, True)
                                End If

                            Catch ex As Exception
                                MsgBox(ex.StackTrace & vbCrLf & ex.Message)
                            End Try

                            ' The project's folder is copied to the destination on the copy
                            ' thread. A failed copy ends the command before the lists change.
                            CopyStuff.sourcePath = sourceFolder
                            CopyStuff.destinationPath = destinationFolder
                            ' Start followed at once by Join blocks the calling thread until
                            ' CopyFolder returns, so the copy is effectively synchronous and
                            ' copyError is only read after the thread has finished.
                            thrdCopyFiles = New System.Threading.Thread(AddressOf CopyStuff.CopyFolder)
                            thrdCopyFiles.Start()
                            thrdCopyFiles.Join()
                            ' An IOException from the copy goes to the handler below, and any
                            ' other exception goes to the outer handler; either way the XML files
                            ' stay as they were.
                            If CopyStuff.copyError IsNot Nothing Then Throw CopyStuff.copyError

                        Catch ex As IOException
                            MsgBox(ex.StackTrace & ex.Message)
                            MsgBox("Quellen und Bestimmungsort müssen unterschiedlich sein." & vbCrLf & "Bitte wählen Sie einen anderen Ordner.")
                            Exit Sub
                        End Try
                        ' i counts positions while walking the freshly read list; as a Short it
                        ' cannot index beyond 32767 entries.
                        Dim i As Short
                        i = 0
                        'entfernt das Projekt in der Projektliste'
                        Dim singleProject As New P2DALVETOProject
                        Dim singleProjectProperty As New ProjectProperties

                        ' Both files are read again here, so the deletion works on the order
                        ' stored in the files rather than on the sorted projectsList, and i
                        ' matches positions in that stored array.
                        Dim MAPFileR As New System.IO.StreamReader(path() & "\myProjects.xml")
                        Dim serial0 As New XmlSerializer(projectsList.GetType())
                        projectsList = serial0.Deserialize(MAPFileR)
                        MAPFileR.Close()

                        Dim MAPFileR2 As New System.IO.StreamReader(path() & "\Properties.xml")
                        Dim serial02 As New XmlSerializer(myProperties.GetType())
                        myProperties = serial02.Deserialize(MAPFileR2)
                        MAPFileR2.Close()

                        For Each singleProject In projectsList.P2DALVETOProject
                            ' A project is matched by comparing reference - name with the
                            ' second-to-last path segment. For D:\Work\P01 - Alpha\ the split
                            ' gives D:, Work, P01 - Alpha and an empty last entry, so P01 - Alpha
                            ' is compared, and only the first match is removed.
                            If (singleProject.projectReference & " - " & singleProject.projectName).Equals(splitProjectPath(splitProjectPath.Length - 2)) Then
                                ' The properties entry is located by findProjectFromP2DALVETO from
                                ' the matched project and removed together with the project at
                                ' position i.
                                myProperties.deleteProject(myProperties.findProjectFromP2DALVETO(singleProject, myProperties.propertiesCollection), myProperties.propertiesCollection)
                                projectsList.deleteProject(i, projectsList.P2DALVETOProject)
                                Exit For
                            End If
                            i = i + 1
                        Next singleProject
                        ' myProject is cleared whether or not a matching entry was found.
                        myProject = Nothing
                        MsgBox("Die Dateien wurden nun in den ausgewählten Ordner verschoben", MsgBoxStyle.Information, "DALVETO")
                        ' Both lists are written back even when nothing matched, in which case the
                        ' files keep the same entries they were read with.
                        Dim MyProjectsStreamW As New System.IO.StreamWriter(path() & "myProjects.xml")
                        serial0.Serialize(MyProjectsStreamW, projectsList)
                        MyProjectsStreamW.Close()
                        projectsList = Nothing
                        serial0 = Nothing

                        Dim MyPropertiesStreamW As New System.IO.StreamWriter(path() & "Properties.xml")
                        serial02.Serialize(MyPropertiesStreamW, myProperties)
                        MyPropertiesStreamW.Close()
                        MyPropertiesStreamW = Nothing
                        myProperties = Nothing
                        serial02 = Nothing
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.StackTrace & ex.Message)
                MsgBox("Quellen und Bestimmungsort müssen unterschiedlich sein." & vbCrLf & "Bitte wählen Sie einen anderen Ordner.")
            End Try
        Catch ex As Exception
        End Try
        FolderBrowserDialog2 = Nothing
    End Sub

    ''' <summary>
    ''' Moves the chosen project's folder under a location the user picks, records the new
    ''' saveLocation both in the project list and in its properties entry, then rewrites both XML
    ''' files.
    ''' </summary>
    Public Sub moveProjectCommand_Click()
        If applicationObject.Documents.Count <> 0 Then
            MsgBox("Bitte schließen Sie alle geöffneten Dateien, bevor Sie Ihr Projekt verschieben", , "DALVETO")
            Exit Sub
        End If

        FolderBrowserDialog1 = New FolderBrowserDialog()
        FolderBrowserDialog1.Description = " " & ControlChars.Quote & "Wählen Sie den Zielordner für Ihr Projekt." & ControlChars.Quote

        Try
            Try
                If applicationObject.Documents.Count <> 0 Then
                    If MsgBox("Um fortzufahren, müssen Sie zuerst alle offenen Dateien schließen." & vbCrLf & "Klicken Sie 'OK'  zum Speichern und / oder Schliessen.", MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Ok Then newProjectForm.closeAllDocs() Else Exit Sub
                End If
            Catch ex As IOException
                'Windows cannot find the path/file specified:
                Exit Sub
            End Try

            If File.Exists(path() & "myProjects.xml") = True Then
                'Declare MAPfile
                Dim projectsList As New P2DALVETOProjects
                Dim MAPFileR As New System.IO.StreamReader(path() & "\myProjects.xml")
                Dim serial As New XmlSerializer(projectsList.GetType())
                projectsList = serial.Deserialize(MAPFileR)
                myProjects = projectsList
                MAPFileR.Close()


                'Declare properties
                Dim myProperties As New ProjectsProperties
                ' serial2 is created even when Properties.xml is missing, because the file is
                ' written with it unconditionally at the end.
                Dim serial2 As New XmlSerializer(myProperties.GetType())
                If File.Exists(path() & "Properties.xml") = True Then
                    MAPFileR = New System.IO.StreamReader(path() & "\Properties.xml")
                    myProperties = serial2.Deserialize(MAPFileR)
                    propertiesCollection = myProperties
                    MAPFileR.Close()
                End If


                Try
                    ' After this sort the frmOpenProject index refers to this array, and the array
                    ' is written back to myProjects.xml in this order.
                    Array.Sort(projectsList.P2DALVETOProject, New P2DALVETOProjectProjectReferenceComparer)
                Catch ex As Exception
                    MsgBox(ex.StackTrace & vbCrLf & ex.Message)
                End Try

                Try
                    myProjects = projectsList
                Catch ex As Exception
                    MsgBox("Es gibt keine Projekte in der Liste 'Meine Projekte'." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
                End Try
                Dim projectSelection As New frmOpenProject
                If (projectSelection.ShowDialog = DialogResult.OK) And (projectSelection.lstProject.SelectedIndex > -1) Then

                    FolderBrowserDialog1.Description = " " & ControlChars.Quote & "Wählen Sie den Zielordner für Ihr Projekt." & ControlChars.Quote
                    If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then

                        Dim projectFolderName As String
                        ' The folder keeps its reference - name, for example P01 - Alpha, and only
                        ' its parent folder changes.
                        projectFolderName = projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).projectReference & " - " & projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).projectName

                        Try
                            ' Directory.Move throws if the target folder already exists or lies on
                            ' another volume. The exception is shown and the command ends, so
                            ' neither list changes.
                            Directory.Move(projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).getProjectPath, FolderBrowserDialog1.SelectedPath & "\" & projectFolderName)
                        Catch ex As Exception
                            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
                            Exit Sub
                        End Try

                        'if Path.selectedPath is a root folder i.e C:\ then only \ must be add
                        If FolderBrowserDialog1.SelectedPath.Length = 3 Then
                            'Set properties path
                            myProperties.propertiesCollection(myProperties.findProjectFromP2DALVETO(projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex), myProperties.propertiesCollection)).saveLocation = FolderBrowserDialog1.SelectedPath
                            ' A three-character path is a drive root such as C:\, which already
                            ' ends in a backslash, so the properties entry above and the project
                            ' both get it unchanged.
                            projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).saveLocation = FolderBrowserDialog1.SelectedPath
                        Else

                            'Set to value of the destination directory
                            myProperties.propertiesCollection(myProperties.findProjectFromP2DALVETO(projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex), myProperties.propertiesCollection)).saveLocation = FolderBrowserDialog1.SelectedPath & "\"
                            ' Any other folder gets a trailing backslash, so D:\Work is stored as
                            ' D:\Work\ in both lists, and saveLocation has the same form as for a
                            ' drive root.
                            projectsList.P2DALVETOProject(projectSelection.lstProject.SelectedIndex).saveLocation = FolderBrowserDialog1.SelectedPath & "\"

                        End If

                        MsgBox("Ihr Projekt wurde erfolgreich verschoben." & vbCrLf & "Wenn Sie dieses Projekt öffnen, aktualisieren Sie nicht die Hyperlinks", , "DALVETO")


                    End If
                End If
                ' Also reached when either dialog was cancelled. In that case the list is written
                ' back in its sorted order, and Properties.xml gets what was read, or a new
                ' ProjectsProperties if the file did not exist.
                Dim MyProjectsStreamW2 As New System.IO.StreamWriter(path() & "myProjects.xml")
                serial.Serialize(MyProjectsStreamW2, projectsList)
                MyProjectsStreamW2.Close()
                MyProjectsStreamW2 = Nothing
                projectsList = Nothing
                Dim MyPropertiesStreamW As New System.IO.StreamWriter(path() & "Properties.xml")
                serial2.Serialize(MyPropertiesStreamW, myProperties)
                MyPropertiesStreamW.Close()
                MyPropertiesStreamW = Nothing
                myProperties = Nothing
                serial2 = Nothing
            Else
                MsgBox("Es gibt keine Projekte in der Liste 'Meine Projekte'." & vbCrLf & "Bitte erstellen oder importieren Sie ein Projekt")
            End If

        Catch ex As Exception
            MsgBox(ex.StackTrace & vbCrLf & ex.Message)
        End Try

        FolderBrowserDialog1 = Nothing

    End Sub

    ''' <summary>
    ''' projectLoaded is cleared first, then newProjectForm.closeAllDocs closes the open documents,
    ''' while myProject itself is left as it was.
    ''' </summary>
    Public Sub closeProjectCommand_Click() Handles closeProjectCommand.Execute
        projectLoaded = False
        newProjectForm.closeAllDocs()
    End Sub

    ''' <summary>
    ''' Opens the organisation map of the loaded project, built from myProject. For saveLocation
    ''' D:\Work, reference P01 and name Alpha, the path is D:\Work\P01 - Alpha\P01 - Alpha - Projekt
    ''' Organisationsstruktur Schablone.mmap.
    ''' </summary>
    Public Shared Sub addProjectMemberActionCommand_Click()
        If projectLoaded = True Then
            Try
                applicationObject.Documents.Open(myProject.saveLocation & "\" & myProject.projectReference & " - " & myProject.projectName & "\" & myProject.projectReference & " - " & myProject.projectName & " - " & "Projekt Organisationsstruktur Schablone" & ".mmap", "", True)
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information, "DALVETO Benachrichtigung")
        End If
    End Sub

End Class
End Namespace
