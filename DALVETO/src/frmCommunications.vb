Imports Mindjet.MindManager.Interop

Namespace DALVETO
''' <summary>
''' Communications Plan form (Connect.csComPaneCommand_Click): lists the communication items of
''' the project's communication map in the active document, each stakeholder with its items.
''' </summary>
Partial Public Class frmCommunications

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmCommunications_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim stakeholder, item As Topic
        TreeView1.Nodes.Clear()
        For Each stakeholder In Connect.applicationObject.ActiveDocument.CentralTopic.SubTopics
            Dim node As TreeNode = TreeView1.Nodes.Add(stakeholder.Text)
            For Each item In stakeholder.SubTopics
                node.Nodes.Add(item.Text)
            Next
        Next
        TreeView1.ExpandAll()
    End Sub
End Class
End Namespace
