' Trial notice dialog whose buttons set the result its caller reads: OK to continue or after
' opening the purchase page, and Yes only when the license dialog also returns Yes.
Namespace DALVETO
Partial Public Class frmTrialCount

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar1.Click

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Passing a web address to Process.Start opens it in the system's default browser.
        Process.Start("http://www.vendor-shop.example/visual_project_maps_purchase.html")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim myLic As New frmLicense

        ' Any other result from the license dialog leaves this dialog open.
        If myLic.ShowDialog() = DialogResult.Yes Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If

    End Sub
End Class
End Namespace
