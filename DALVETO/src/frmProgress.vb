Namespace DALVETO
''' <summary>
''' Shows the progress of project creation (frmProjectControl): the caller sets the title and
''' ProgressBar1's value step by step, and hides the form at the end.
''' </summary>
Partial Public Class frmProgress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
End Namespace
