Namespace DALVETO
''' <summary>
''' The guidance task pane (Connect.OGCPane is added from its Handle): it shows one guidance page.
''' </summary>
Partial Public Class frmOgcPane

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>The guidance .htm file to show in the pane.</summary>
    Public WriteOnly Property browser() As String
        Set(ByVal value As String)
            AxWebBrowser1.Navigate(value)
        End Set
    End Property
End Class
End Namespace
