Namespace DALVETO
''' <summary>Shows the add-in's name and version (Connect.aboutCommand_Click).</summary>
Partial Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Label1.Text = Label1.Text & vbCrLf & "Version " & GetType(frmAbout).Assembly.GetName().Version.ToString
    End Sub
End Class
End Namespace
