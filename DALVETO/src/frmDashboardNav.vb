Namespace DALVETO
''' <summary>
''' Asks before the Dashboard Navigator (Connect.dashNavCommand_Click) opens the project's next
''' dashboard; OK opens it.
''' </summary>
Partial Public Class frmDashboardNav

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
End Namespace
