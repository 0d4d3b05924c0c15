Namespace DALVETO
''' <summary>
''' Lists the projects of Connect.myProjects. The callers use the selected index directly on
''' myProjects.P2DALVETOProject, so the list keeps the array's order.
''' </summary>
Partial Public Class frmOpenProject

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
End Class
End Namespace
