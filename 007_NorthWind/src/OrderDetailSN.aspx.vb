' Shows OrderDetailSN records in a DataGrid that pages, sorts and edits rows in place, with a
' search control on the same page that replaces the grid while it is shown. Each handler changes
' grid or request state and then calls BindData. BindData reapplies paging from PageTool and the
' sort kept in ViewState, then binds the first table of mobjDS. Updates and deletes go to
' mobjReq.Save as a small XML document whose OLD___ elements carry the key values that identify
' the row. EditCommand must run before UpdateCommand, because it stores those original keys in
' ViewState.
Imports VelreLor
Imports VelreLor.Common
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet
Imports System.Web.UI.WebControls

Public Class OrderDetailSN
    Inherits VelreLor.ASPNet.WebForm.CXWebGridForm
#Region " Web Form Designer Generated Code "

    Protected WithEvents PageTool As Global.NorthWind.PageTools
    Protected WithEvents PageTitle As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents cxsSearch As Global.VelreLor.ASPNet.WebControls.CXSearch
    Protected Header As Global.NorthWind.SiteHeader
    Protected WithEvents dgOrderDetailSN As Global.System.Web.UI.WebControls.DataGrid

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' This key selects the page's entry in the layout and its grid format; the form page returns
    ''' the same value, so both read one layout entry.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "OrderDetailSN"
        End Get
    End Property

    ''' <summary>
    ''' One CXMainProxy is kept in the application cache under "MainProxy" and shared by every
    ''' request and by the form page, which uses the same key. It is built from the site's physical
    ''' path on the first miss, or again after the cache has dropped it.
    ''' </summary>
    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim objProxy As CXMainProxy = CType(Cache.Item("MainProxy"), CXMainProxy)
            If objProxy Is Nothing Then
                Cache.Item("MainProxy") = New CXMainProxy(Me.MapPath(""))
                objProxy = CType(Cache.Item("MainProxy"), CXMainProxy)
            End If
            Return objProxy
        End Get
    End Property

    ''' <summary>
    ''' With ShowAll off, the grid pages by the PageTool size; otherwise every row appears on one
    ''' page. The view is sorted by the expression kept in ViewState, so an earlier sort survives
    ''' paging, editing and deleting, which all rebind through here.
    ''' </summary>
    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        MyBase.BindData()
        If PageTool.ShowAll = False Then
            dgOrderDetailSN.PageSize = PageTool.PageSize
            dgOrderDetailSN.AllowPaging = True
        Else
            dgOrderDetailSN.AllowPaging = False
        End If
        mobjDS.Tables(0).DefaultView.Sort = CType(ViewState("_dgOrderDetailSN_SortExpression"), String)

        dgOrderDetailSN.DataSource = mobjDS.Tables(0).DefaultView
        dgOrderDetailSN.DataBind()
    End Function

    'Indicate wether the Search is displayed or the Grid 
    Private Property SearchMode() As Boolean
        Get
            Return cxsSearch.Visible
        End Get
        Set(ByVal Value As Boolean)
            'Initialize the Search Control Look
            cxsSearch.HeaderCSS = "ListHeader"
            cxsSearch.RowCSS = "ListItemOdd"
            cxsSearch.EvenRowCSS = "ListItemEven"

            ' The search control and the grid are shown one at a time, and PageTool is told which
            ' one is showing.
            cxsSearch.Visible = Value
            dgOrderDetailSN.Visible = Not Value
            PageTool.IsSearchMode(Value)
        End Set
    End Property

    ''' <summary>
    ''' On the first request, the layout entry for ObjectName supplies the grid format, title and
    ''' icon, and its startup mode chooses between an empty search form and a bound grid. On a
    ''' postback the search control is hidden here; a handler that runs after Load, such as the
    ''' PageTool search action, can show it again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objClass As CXObjectLay
        ' Handlers added with AddHandler do not persist between requests, so this one is attached
        ' on every load, postbacks included.
        AddHandler dgOrderDetailSN.ItemCreated, AddressOf GridItemCreated
        If Page.IsPostBack = False Then
            CXGridFormatter.FormatGrid(dgOrderDetailSN, ObjectName, Proxy, "OrderDetailSN_List__")

            objClass = CType(Proxy.GetLayout(), CXLayoutFile).CXObjectLays.Item(Me.ObjectName)
            PageTitle.Text = Proxy.LoadResString(objClass.ColCaption)
            Header.Caption = PageTitle.Text & " List  "
            If CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objClass) <> "" Then
                ' ImageURL receives a whole img tag, not a URL: an icon name X becomes
                ' images\X.gif.
                Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objClass) & ".gif"" />"
            Else
                Header.ImageURL = ""
            End If


            If objClass.StartupMode = CXStartupMode.spmSearch Then
                'Initialize the Request Object: Filters can be used to restrict the query
                InitRequestObject()
                SearchMode = True
            Else
                SearchMode = False
                BindData()
            End If
        Else
            SearchMode = False
        End If

    End Sub

    Private Sub dgOrderDetailSN_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles dgOrderDetailSN.PageIndexChanged
        ' The DataGrid only records the new page index; the rebind is what shows that page.
        dgOrderDetailSN.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    ''' <summary>
    ''' New key values come from the edit row's text boxes, whose IDs end in E. The OLD___ values
    ''' come from the keys EditCommand stored, so a row whose key fields were edited is still found
    ''' by its former keys.
    ''' </summary>
    Private Sub dgOrderDetailSN_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.UpdateCommand
        Dim objDoc As New System.Xml.XmlDocument
        Dim objValue As System.Xml.XmlElement
        Dim objRoot As System.Xml.XmlElement

        'Create the update xml  
        objRoot = CType(objDoc.AppendChild(objDoc.CreateElement("root")), System.Xml.XmlElement)
        objRoot.SetAttribute("UpdateType", CType(CXUpdateType.cxuUpdate, String))

        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("SerialNumber")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___SerialNumberE"), TextBox).Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("ProductID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___ProductIDE"), TextBox).Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OrderID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___OrderIDE"), TextBox).Text)

        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___SerialNumber")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("SerialNumber"), String))
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___ProductID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("ProductID"), String))
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___OrderID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("OrderID"), String))

        InitRequestObject()
        mobjReq.Save(objDoc.InnerXml)
        ' Leaving edit mode before the rebind shows the row as plain text again.
        dgOrderDetailSN.EditItemIndex = -1
        BindData()
    End Sub

    Private Sub dgOrderDetailSN_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.EditCommand
        dgOrderDetailSN.EditItemIndex = e.Item.ItemIndex
        BindData()
        ' The item index counts from the top of the current page, while the view holds every row,
        ' so the page offset is added when paging is on. With PageSize 10, editing item 3 on page
        ' index 2 reads view row 3 + 2 × 10 = 23. This is the view BindData has just sorted, so
        ' its positions match the grid.
        Dim objRowView As System.Data.DataRowView = CType(dgOrderDetailSN.DataSource, System.Data.DataView).Item(dgOrderDetailSN.EditItemIndex + IIf(dgOrderDetailSN.AllowPaging, dgOrderDetailSN.CurrentPageIndex * dgOrderDetailSN.PageSize, 0))
        ' These original keys are what UpdateCommand later sends as OLD___ values.
        ViewState("SerialNumber") = objRowView.Item("SerialNumber")
        ViewState("ProductID") = objRowView.Item("ProductID")
        ViewState("OrderID") = objRowView.Item("OrderID")
    End Sub

    Private Sub dgOrderDetailSN_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.CancelCommand
        dgOrderDetailSN.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' A delete sends only the row's keys as OLD___ values, read from the displayed item's
    ''' controls, whose IDs end in ___.
    ''' </summary>
    Private Sub dgOrderDetailSN_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.DeleteCommand
        Dim objDoc As New System.Xml.XmlDocument
        Dim objValue As System.Xml.XmlElement
        Dim objRoot As System.Xml.XmlElement

        'Create the update xml  
        objRoot = CType(objDoc.AppendChild(objDoc.CreateElement("root")), System.Xml.XmlElement)
        objRoot.SetAttribute("UpdateType", CType(CXUpdateType.cxuDelete, String))

        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___SerialNumber")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___SerialNumber___"), TextBox).Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___ProductID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___ProductID___"), TextBox).Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___OrderID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___OrderID___"), TextBox).Text)

        InitRequestObject()
        mobjReq.Save(objDoc.InnerXml)
        dgOrderDetailSN.EditItemIndex = -1
        ' With the only row of the last page deleted, the grid goes back a page.
        If dgOrderDetailSN.Items.Count = 1 And dgOrderDetailSN.CurrentPageIndex > 0 Then dgOrderDetailSN.CurrentPageIndex -= 1
        BindData()
    End Sub

    Private Sub dgOrderDetailSN_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgOrderDetailSN.SortCommand
        ' After ProcessSortExpression has the grid and the clicked column's expression, BindData
        ' applies the sort kept in ViewState.
        ProcessSortExpression(dgOrderDetailSN, e.SortExpression)
        BindData()
    End Sub

    Private Sub cxsSearch_FiltersChanged(ByVal objFilters As Common.BusinessObject.Filters.CXFilters) Handles cxsSearch.FiltersChanged
        ' A fresh request object takes the new filters. The page index goes back to 0 because the
        ' filtered set may have fewer pages than the current index.
        InitRequestObject()
        mobjReq.Filters = objFilters
        dgOrderDetailSN.CurrentPageIndex = 0
        BindData()
        SearchMode = False
    End Sub

    Private Sub PageTool_PageToolChanged(ByVal sender As Object, ByVal e As PageToolsEventArgs) Handles PageTool.PageToolChanged
        Select Case e.ToolAction
            Case PageToolConstants.ptSearch
                SearchMode = True
            Case PageToolConstants.ptNew
                ' Opens the form page in insert mode; the form reads __insert through
                ' Request.Params, whose lookup ignores case.
                Server.Transfer("OrderDetailSNForm.aspx?__insert=True")
            Case PageToolConstants.ptShow
                ' Returning to paged view starts at the first page, since the old index may not
                ' fit the paged row count.
                If PageTool.ShowAll = False Then
                    dgOrderDetailSN.CurrentPageIndex = 0
                End If
                BindData()
        End Select
    End Sub

End Class
