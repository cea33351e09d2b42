''' <summary>
''' The tools a list page asks for through PageToolChanged.
''' </summary>
Public Enum PageToolConstants
    ptSearch
    ptNew
    ptShow
End Enum

Public Class PageToolsEventArgs
    Inherits System.EventArgs

    Private mintToolAction As PageToolConstants

    Public Sub New(ByVal intToolAction As PageToolConstants)
        mintToolAction = intToolAction
    End Sub

    Public ReadOnly Property ToolAction() As PageToolConstants
        Get
            Return mintToolAction
        End Get
    End Property
End Class

''' <summary>
''' Tool bar of the list pages: Search, New, and Show all / Show pages, which switches the grid's
''' paging off and on. PageSize is the grid's page size, set as an attribute in the markup.
''' </summary>
Public MustInherit Class PageTools
    Inherits System.Web.UI.UserControl

    Protected WithEvents lbSearch As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lbNew As System.Web.UI.WebControls.LinkButton
    Protected WithEvents lbShow As System.Web.UI.WebControls.LinkButton

    Public Event PageToolChanged(ByVal sender As Object, ByVal e As PageToolsEventArgs)

    Private Const CON_SHOW_ALL As String = "__Show_All"
    Private mintPageSize As Integer = 10

    Public Property PageSize() As Integer
        Get
            Return mintPageSize
        End Get
        Set(ByVal Value As Integer)
            mintPageSize = Value
        End Set
    End Property

    Public ReadOnly Property ShowAll() As Boolean
        Get
            Return CBool(ViewState(CON_SHOW_ALL))
        End Get
    End Property

    ''' <summary>
    ''' While the search panel is shown, only New stays on the bar.
    ''' </summary>
    Public Sub IsSearchMode(ByVal Value As Boolean)
        lbSearch.Visible = Not Value
        lbShow.Visible = Not Value
    End Sub

    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        If ShowAll Then
            lbShow.Text = "Show pages"
        Else
            lbShow.Text = "Show all"
        End If
    End Sub

    Private Sub lbSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSearch.Click
        RaiseEvent PageToolChanged(Me, New PageToolsEventArgs(PageToolConstants.ptSearch))
    End Sub

    Private Sub lbNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbNew.Click
        RaiseEvent PageToolChanged(Me, New PageToolsEventArgs(PageToolConstants.ptNew))
    End Sub

    Private Sub lbShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbShow.Click
        ViewState(CON_SHOW_ALL) = Not ShowAll
        RaiseEvent PageToolChanged(Me, New PageToolsEventArgs(PageToolConstants.ptShow))
    End Sub

End Class
