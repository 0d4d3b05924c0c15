Namespace DALVETO
''' <summary>
''' Takes a licence code (from frmTrialCount and frmExpire). No licence code is known to this
''' add-in, so none is accepted: OK answers No and the form never answers Yes.
''' </summary>
Partial Public Class frmLicense

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
End Namespace
