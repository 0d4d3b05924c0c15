Namespace DALVETO
''' <summary>Asks for the name of a new stage (Connect.createStageActionCommand_Click).</summary>
Partial Public Class frmAddStage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The name becomes the stage's folder name, so an empty one is refused.
        If TextBox1.Text.Trim() = "" Then
            MsgBox("Bitte geben Sie den Namen der Phase an!", , "DALVETO Benachrichtigung")
            TextBox1.Focus()
            Return
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
