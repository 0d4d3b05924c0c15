Namespace DALVETO
''' <summary>
''' Shown when the trial has run out (Connect.OnConnection). It answers Yes only when a licence
''' was entered through frmLicense; any other answer leaves the add-in unloaded.
''' </summary>
Partial Public Class frmExpire

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Process.Start("http://www.vendor-shop.example/visual_project_maps_purchase.html")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim myLic As New frmLicense

        If myLic.ShowDialog() = DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If

    End Sub
End Class
End Namespace
