Imports System.IO
Imports System.Xml.Serialization

Namespace DALVETO
''' <summary>
''' Removes a project from myProjects.xml and Properties.xml. The command has loaded and sorted
''' Connect.myProjects, which the list shows in that order. The project's folder stays on disk.
''' </summary>
Partial Public Class frmDeleteProject

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If Connect.myProjects IsNot Nothing AndAlso Connect.myProjects.P2DALVETOProject IsNot Nothing Then
            For Each item As P2DALVETOProject In Connect.myProjects.P2DALVETOProject
                lstProject.Items.Add(item.projectReference & " - " & item.projectName)
            Next
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If lstProject.SelectedIndex < 0 Then
            MsgBox("Bitte wählen Sie ein Projekt.", , "DALVETO Benachrichtigung")
            Return
        End If
        Try
            Dim singleProject As P2DALVETOProject = Connect.myProjects.P2DALVETOProject(lstProject.SelectedIndex)

            ' The properties entry is removed while the project is still in the list.
            If File.Exists(Connect.path() & "Properties.xml") Then
                Connect.loadProperties()
                Connect.propertiesCollection.deleteProject(Connect.propertiesCollection.findProjectFromP2DALVETO(singleProject, Connect.propertiesCollection.propertiesCollection), Connect.propertiesCollection.propertiesCollection)
                Connect.saveProperties()
            End If

            Connect.myProjects.deleteProject(lstProject.SelectedIndex, Connect.myProjects.P2DALVETOProject)
            Dim MyProjectsStreamW As New System.IO.StreamWriter(Connect.path() & "myProjects.xml")
            Dim serial As New XmlSerializer(Connect.myProjects.GetType())
            serial.Serialize(MyProjectsStreamW, Connect.myProjects)
            MyProjectsStreamW.Close()

            MsgBox(singleProject.projectReference & " - " & singleProject.projectName & " wurde aus der Liste 'Meine Projekte' entfernt." & vbCrLf & "Der Projektordner bleibt erhalten.", MsgBoxStyle.Information, "DALVETO")
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
End Class
End Namespace
