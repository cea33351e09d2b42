''' <summary>
''' Header shown at the top of each page with the page title and icon.
''' </summary>
Public MustInherit Class SiteHeader
    Inherits System.Web.UI.UserControl

    Protected WithEvents imgLogo As System.Web.UI.WebControls.Literal
    Protected WithEvents lblCaption As System.Web.UI.WebControls.Literal
    Public Property Caption() As String
        Get
            Return lblCaption.Text
        End Get
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' This holds complete img markup rather than a URL, and the Literal renders it as is. An empty
    ''' string shows no icon.
    ''' </summary>
    Public Property ImageURL() As String
        Get
            Return imgLogo.Text
        End Get
        Set(ByVal Value As String)
            imgLogo.Text = Value
        End Set
    End Property
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

End Class
