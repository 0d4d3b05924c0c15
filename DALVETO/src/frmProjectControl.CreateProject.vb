' Validates a create-project form, optionally closes open MindManager documents, then records the
' project in myProjects.xml and Properties.xml under Connect.path() and builds its folder tree on
' disk. The click handler builds project and property objects from the text boxes and reads both
' XML files if they exist. Depending on the result of overwriteFile, it either replaces the
' matching property entry or appends new entries, and then writes both files back. CreateProject
' copies the form values into the shared prj fields and clears the controls, so anything taken
' from the controls must be read before it runs. Generate_Project_Structure then uses those shared
' fields to create the directories.
Imports System.Xml
Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in a fixed order, and the first failing one shows its message and returns
    ''' before any file or folder is touched; wordFlag is set even when validation later fails.
    ''' </summary>
    Private Sub btnCreateProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateProject.Click
        If (RadioButton1.Checked) Then
            wordFlag = True
        Else
            wordFlag = False
        End If

        ' InStr gives the 1-based position or 0, and the Or treats any nonzero position as true,
        ' so the placeholder "Erforderlich" anywhere in the text, for example the value restored
        ' after a successful run, counts as empty.
        If InStr(Me.txtProjectNumber.Text, "Erforderlich") Or Me.txtProjectNumber.Text = "" Then
            MsgBox("Bitte geben Sie ein Referenz-Projekt an!", , "DALVETO Benachrichtigung")
            Me.txtProjectNumber.Focus()

            Return
        End If

        ' " - " is the separator that Generate_Project_Structure places between reference and name
        ' in the folder name, and a reference containing it is rejected here.
        If InStr(Me.txtProjectNumber.Text, " - ") Then
            MsgBox("Sie haben in Ihrem " & "Porojekt-Verweis keine Berechtigung")

            Return
        End If

        If InStr(Me.txtProjectName.Text, "Erforderlich") Or Me.txtProjectName.Text = "" Then
            MsgBox("Bitte geben Sie den Name des Projekts", , "DALVETO Benachrichtigung")
            Me.txtProjectName.Focus()
            Return
        End If

        ' Text is never Nothing for a TextBox, so Length <= 0 is the same as the empty-string test
        ' used for the other fields.
        If InStr(Me.txtAuthor.Text, "Erforderlich") Or Me.txtAuthor.Text.Length <= 0 Then
            MsgBox("Bitte geben Sie den Namen des Autors an!", , "DALVETO Benachrichtigung")
            Me.txtAuthor.Focus()

            Return
        End If

        If InStr(Me.txtSaveLocation.Text, "Erforderlich") Or Me.txtSaveLocation.Text.Length <= 0 Then
            MsgBox("Bitte wählen Sie einen Speicherort für das Projekt zu speichern", , "DALVETO Projekt speichern")
            Me.btnBrowse.Focus()

            Return
        End If


        ' This only asks when at least one document is open; choosing Cancel leaves everything as
        ' it was and creates nothing.
        If (Connect.applicationObject.Documents.Count > 0) Then
            If (MsgBox("Alle Karten werden geschlossen und gesichert werden beim Erzeugen eine neuen Projekt." & Chr(13) & "Möchten Sie weiter?", MsgBoxStyle.OkCancel, "DALVETO Hilfe") = MsgBoxResult.Ok) Then
                Me.closeAllDocs()
            Else
                Return
            End If

        End If

        ' A result of 1 stops here, 2 replaces the stored properties entry of an existing project,
        ' 3 appends a new project to both lists, and any other value does nothing.
        Select Case overwriteFile(Me.txtSaveLocation.Text)
            Case 1
                Return

            Case 2
                Try

                    Dim refText, nameText As String
                    ' The form is hidden before the work starts and is only shown again by code
                    ' outside this handler.
                    Me.Visible = False

                    prjRef = Me.txtProjectNumber.Text
                    prjName = Me.txtProjectName.Text

                    prjSave = Me.txtSaveLocation.Text

                    refText = Me.txtProjectNumber.Text
                    nameText = Me.txtProjectName.Text


                    Dim projectProperty As ProjectProperties
                    Dim propertyProjects As ProjectsProperties


                    Dim meinProjekt As New P2DALVETOProject(refText, nameText, Me.txtSaveLocation.Text)
                    Dim meineProjekts As New P2DALVETOProjects()
                    ' These objects must be built before CreateProject, because CreateProject
                    ' clears txtProjectNumber, txtProjectName and txtSaveLocation.
                    projectProperty = New ProjectProperties(Me.txtProjectNumber.Text, Me.txtProjectName.Text, Me.txtSaveLocation.Text, Me.txtAuthor.Text)
                    propertyProjects = New ProjectsProperties()

                    ' In this branch CreateProject runs before the XML files are read, so the
                    ' folders exist even if the file handling below throws.
                    CreateProject()

                    Dim writer As System.IO.StreamWriter
                    Dim serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(meineProjekts.GetType)

                    Dim serializerForProperties As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(propertyProjects.GetType)

                    ' Without an existing file the freshly built empty collection is kept, and it
                    ' is still written out below.
                    If (File.Exists(Connect.path() & "myProjects.xml")) Then
                        Dim readerr As New System.IO.StreamReader(Connect.path() & "myProjects.xml")
                        meineProjekts = CType(serializer.Deserialize(readerr), P2DALVETOProjects)
                        readerr.Close()
                    End If

                    If (File.Exists(Connect.path() & "Properties.xml")) Then
                        Dim readerr As New System.IO.StreamReader(Connect.path() & "Properties.xml")
                        propertyProjects = CType(serializerForProperties.Deserialize(readerr), ProjectsProperties)
                        readerr.Close()
                    End If

                    ' These shared values tell the rest of the add-in which project is current.
                    Connect.myProject = meinProjekt
                    Connect.projectProperties = projectProperty
                    Connect.propertiesCollection = propertyProjects

                    ' Connect.propertiesCollection and propertyProjects are the same object, so
                    ' the element replaced at the index from findProjectFromProperties, for
                    ' example index 2, is what Properties.xml receives below.
                    Connect.propertiesCollection.propertiesCollection(Connect.propertiesCollection.findProjectFromProperties(projectProperty, propertyProjects.propertiesCollection)) = projectProperty

                    ' The StreamWriter constructor truncates the file, so this rewrite replaces
                    ' the whole list; in this branch meineProjekts is written exactly as it was
                    ' read.
                    writer = New StreamWriter(Connect.path() & "myProjects.xml")
                    serializer.Serialize(writer, meineProjekts)
                    writer.Close()
                    writer = Nothing
                    meineProjekts = Nothing

                    writer = New StreamWriter(Connect.path() & "Properties.xml")
                    serializerForProperties.Serialize(writer, propertyProjects)
                    writer.Close()
                    writer = Nothing
                    propertyProjects = Nothing

                    Connect.projectLoaded = True


                    ' These placeholders make the validation above reject the form until the user
                    ' enters new values.
                    Me.txtProjectNumber.Text = "Erforderlich"
                    Me.txtProjectName.Text = "Erforderlich"
                    Me.txtAuthor.Text = "Erforderlich"
                    Me.txtSaveLocation.Text = ""


                    MsgBox(" Ihr Projekt wurde erfolgreich erstellt" & Chr(13) & "Bitte klicken Sie auf die Taste ‘Öffnen’, um Ihr Projekt zu sehen.", MsgBoxStyle.Information, "DALVETO   -   Erzeugen Projekt")
                    ' Setting DialogResult passes OK back to whatever code opened the form.
                    DialogResult = Windows.Forms.DialogResult.OK


                Catch ex As Exception

                    ' Any failure during file or folder work ends here, after only some of the
                    ' steps may have finished.
                    MsgBox(ex.StackTrace & ex.Message)

                End Try

            Case 3
                Try

                    Dim refText, nameText As String
                    Me.Visible = False

                    prjRef = Me.txtProjectNumber.Text
                    prjName = Me.txtProjectName.Text

                    prjSave = Me.txtSaveLocation.Text

                    refText = Me.txtProjectNumber.Text
                    nameText = Me.txtProjectName.Text


                    Dim projectProperty As ProjectProperties
                    Dim propertyProjects As ProjectsProperties


                    Dim meinProjekt As New P2DALVETOProject(refText, nameText, Me.txtSaveLocation.Text)
                    ' All objects are built while the text boxes still hold the user's input,
                    ' because CreateProject later clears them.
                    projectProperty = New ProjectProperties(Me.txtProjectNumber.Text, Me.txtProjectName.Text, Me.txtSaveLocation.Text, Me.txtAuthor.Text)

                    Dim meineProjekts As New P2DALVETOProjects()
                    propertyProjects = New ProjectsProperties()


                    Dim writer As System.IO.StreamWriter
                    Dim serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(meineProjekts.GetType)

                    Dim serializerForProperties As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(propertyProjects.GetType)

                    If (File.Exists(Connect.path() & "myProjects.xml")) Then
                        Dim readerr As New System.IO.StreamReader(Connect.path() & "myProjects.xml")
                        meineProjekts = CType(serializer.Deserialize(readerr), P2DALVETOProjects)
                        readerr.Close()
                    End If

                    If (File.Exists(Connect.path() & "Properties.xml")) Then
                        Dim readerr As New System.IO.StreamReader(Connect.path() & "Properties.xml")
                        propertyProjects = CType(serializerForProperties.Deserialize(readerr), ProjectsProperties)
                        readerr.Close()
                    End If

                    ' addProject receives both the new item and the collection's own list.
                    meineProjekts.addProject(meinProjekt, meineProjekts.P2DALVETOProject)
                    propertyProjects.addProject(projectProperty, propertyProjects.propertiesCollection)
                    Connect.myProject = meinProjekt
                    Connect.projectProperties = projectProperty

                    writer = New StreamWriter(Connect.path() & "myProjects.xml")
                    serializer.Serialize(writer, meineProjekts)
                    writer.Close()
                    writer = Nothing
                    meineProjekts = Nothing

                    writer = New StreamWriter(Connect.path() & "Properties.xml")
                    serializerForProperties.Serialize(writer, propertyProjects)
                    writer.Close()
                    writer = Nothing
                    propertyProjects = Nothing


                    ' Here CreateProject runs only after both XML files are written, the reverse
                    ' of the replace branch.
                    CreateProject()

                    Connect.projectLoaded = True


                    Me.txtProjectNumber.Text = "Erforderlich"
                    Me.txtProjectName.Text = "Erforderlich"
                    Me.txtAuthor.Text = "Erforderlich"
                    Me.txtSaveLocation.Text = ""

                    MsgBox("Ihr Projekt wurde erfolgreich erstellt" & Chr(13) & "Bitte klicken Sie auf die Taste ‘Öffnen’, um Ihr Projekt zu sehen.", MsgBoxStyle.Information, "DALVETO   -   Erzeugen Projekt")
                    DialogResult = Windows.Forms.DialogResult.OK


                Catch ex As Exception

                    MsgBox(ex.StackTrace & ex.Message)

                End Try


        End Select
    End Sub

    Sub closeAllDocs()


        Dim myDoc As Document, msgText As String, answer As Integer
        ' Unmodified documents close without saving until a message box answer is stored.
        answer = MsgBoxResult.No '-- Set answer for error-checking.
        ' With Resume Next, a failing Save or Close moves on to the next statement, so the loop
        ' goes on to the remaining documents.
        On Error Resume Next       '-- Turn on error-handling.
        For Each myDoc In Connect.applicationObject.Documents       '-- Check all Documents.
            If myDoc.IsModified Then
                msgText = myDoc.Name & " geändert worden ist. Wollen Sie "
                msgText = msgText & "die Änderungen speichern? " & Chr(13) + Chr(10)
                msgText = msgText & "(Klicken Sie auf Abbrechen für Beenden Schließen von Dokumenten)"
                ' The answer is kept for later iterations, so it also applies to documents
                ' that are not modified.
                answer = MsgBox(msgText, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                If answer = MsgBoxResult.Yes Then myDoc.Save()    '-- If Yes button; save the Document.
            End If
            ' On Cancel the current document and all later ones stay open.
            If answer = MsgBoxResult.Cancel Then Exit For  '-- On Cancel; exit.
            myDoc.Close()      '-- Close the Document.
        Next myDoc       '-- Get the next open Document.
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The dialog result is not checked. On Cancel, SelectedPath keeps its earlier value, and
        ' that value is written to txtSaveLocation.
        ProjectSaveLocationDialog1.ShowDialog()
        ' prjSave is set here as well, but CreateProject overwrites it again from txtSaveLocation.
        prjSave = ProjectSaveLocationDialog1.SelectedPath
        Me.txtSaveLocation.Text = prjSave

    End Sub

    ''' <summary>
    ''' The values are copied into the shared fields before the controls are cleared, because
    ''' Generate_Project_Structure and Create_Default_Dashboards read the fields, not the controls.
    ''' </summary>
    Sub CreateProject()

        prjRef = Me.txtProjectNumber.Text
        prjName = Me.txtProjectName.Text
        prjOver = Me.txtOverview.Text
        ' The creation date picker is reset to the current time after its value is kept.
        prjDate = Me.creationDate.Value

        prjSave = Me.txtSaveLocation.Text


        Me.txtProjectNumber.Text = ""
        Me.txtProjectName.Text = ""
        Me.txtOverview.Text = ""
        Me.creationDate.Value = Now()
        Me.txtSaveLocation.Text = ""


        Call Me.Generate_Project_Structure()

        Call Me.Create_Default_Dashboards()

        ' GC.Collect forces a full garbage collection once both steps have finished.
        GC.Collect()
    End Sub

    Private Sub Generate_Project_Structure()

        ' A new progress form is created and shown on every call, starting at 0.
        progBar1 = New frmProgress()

        progBar1.Show()

        progBar1.Text = "Erzeugen von Projekt-Verzeichnissen"
        progBar1.ProgressBar1.Value = 0

        ' Create new Directory.
        Directory.CreateDirectory(prjSave & "\" & prjRef & " - " & prjName)
        ' CreateDirectory also builds any missing parent folders and does nothing if the folder
        ' exists, so with prjSave "C:\P", prjRef "42" and prjName "Bau" this gives "C:\P\42 -
        ' Bau\Project File".
        Directory.CreateDirectory(prjSave & "\" & prjRef & " - " & prjName & "\Project File")
        Directory.CreateDirectory(prjSave & "\" & prjRef & " - " & prjName & "\Stage File")
        Directory.CreateDirectory(prjSave & "\" & prjRef & " - " & prjName & "\Quality File")

        ' The project documents are created only after all four folders exist.
        createProjectDocuments()

    End Sub

End Class
End Namespace
