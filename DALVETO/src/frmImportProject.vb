Imports System.IO
Imports System.Xml.Serialization

Namespace DALVETO
''' <summary>
''' Imports an existing project folder made by Create into myProjects.xml and Properties.xml, the
''' way Create adds a new project. A project already in the list is refused.
''' </summary>
Partial Public Class frmImportProject

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Create names the folder "<reference> - <name>" inside the save location and refuses a
        ' reference holding " - ", so the first " - " of the folder name ends the reference.
        Dim folder As String = TextBox1.Text.TrimEnd("\"c, "/"c)
        Dim cut As Integer = folder.LastIndexOfAny(New Char() {"\"c, "/"c})
        Dim folderName As String = folder.Substring(cut + 1)
        Dim sep As Integer = folderName.IndexOf(" - ")
        If cut < 0 Or sep < 1 Then
            MsgBox("Bitte wählen Sie einen Projektordner (Referenz - Name).", , "DALVETO Benachrichtigung")
            Return
        End If

        Dim meinProjekt As New P2DALVETOProject(folderName.Substring(0, sep), folderName.Substring(sep + 3), folder.Substring(0, cut))
        ' The management map, which Open opens, marks a folder made by Create.
        If Not File.Exists(meinProjekt.mapPathPrefix & " - Projekt Management Schablone.mmap") Then
            MsgBox(folderName & " ist kein DALVETO Projekt.", , "DALVETO Benachrichtigung")
            Return
        End If

        Try
            Dim meineProjekts As New P2DALVETOProjects()
            Dim propertyProjects As New ProjectsProperties()
            Dim writer As System.IO.StreamWriter
            Dim serializer As New XmlSerializer(meineProjekts.GetType)
            Dim serializerForProperties As New XmlSerializer(propertyProjects.GetType)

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

            If meineProjekts.P2DALVETOProject IsNot Nothing AndAlso meineProjekts.findProject(meinProjekt, meineProjekts) >= 0 Then
                MsgBox(folderName & " ist bereits in der Liste 'Meine Projekte'.", , "DALVETO Benachrichtigung")
                Return
            End If

            meineProjekts.addProject(meinProjekt, meineProjekts.P2DALVETOProject)
            propertyProjects.addProject(New ProjectProperties(meinProjekt.projectReference, meinProjekt.projectName, meinProjekt.saveLocation, ""), propertyProjects.propertiesCollection)

            writer = New StreamWriter(Connect.path() & "myProjects.xml")
            serializer.Serialize(writer, meineProjekts)
            writer.Close()

            writer = New StreamWriter(Connect.path() & "Properties.xml")
            serializerForProperties.Serialize(writer, propertyProjects)
            writer.Close()

            MsgBox("Ihr Projekt wurde erfolgreich importiert" & Chr(13) & "Bitte klicken Sie auf die Taste ‘Öffnen’, um Ihr Projekt zu sehen.", MsgBoxStyle.Information, "DALVETO   -   Importieren Projekt")
            DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MsgBox(ex.StackTrace & ex.Message)
        End Try
    End Sub
End Class
End Namespace
