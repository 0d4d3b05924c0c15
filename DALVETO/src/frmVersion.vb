Imports System.IO

Namespace DALVETO
''' <summary>
''' Tells that newer guidance is present (Connect.dispVerFrm, shown when Connect.checkVersion
''' finds it) and shows the available version.
''' </summary>
Partial Public Class frmVersion

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Label1.Text = Label1.Text & vbCrLf & "Version " & File.ReadAllText(Connect.path() & "HTML Guidance Files\version.txt").Trim()
    End Sub
End Class
End Namespace
