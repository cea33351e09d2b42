' Lists orders in a data grid with paging, sorting, inline edit, update and delete, plus a search
' panel shown in place of the grid. Page_Load formats the grid from the object layout on first
' load, then either opens the search panel or binds the data. The edit handler keeps the row's
' OrderID in ViewState so the later update postback can name that row. Update and delete send an
' XML request to mobjReq, and every handler ends by rebinding through BindData. SearchMode
' switches which of the search panel and the grid is shown.
Imports VelreLor.ASPNet.WebForm
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet.WebControls
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters
Imports System.Web.UI.WebControls
Imports System.Xml

Public Class Order
    Inherits CXWebGridForm

#Region " Web Form Designer Generated Code "

    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents dgOrder As System.Web.UI.WebControls.DataGrid

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ObjectName = "Order"
        End Get
    End Property

    ''' <summary>
    ''' Builds one CXMainProxy on first use and keeps it in the application Cache under "MainProxy",
    ''' so later requests reuse it. The value is then read back from the cache.
    ''' </summary>
    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim objProxy As CXMainProxy = CType(Me.Cache("MainProxy"), CXMainProxy)
            If objProxy Is Nothing Then
                Me.Cache("MainProxy") = New CXMainProxy(Me.MapPath(""))
                objProxy = CType(Me.Cache("MainProxy"), CXMainProxy)
            End If
            Proxy = objProxy
        End Get
    End Property

    ''' <summary>
    ''' Called after every change to the grid state. Paging follows PageTool: in show-all mode
    ''' paging is off and every row is rendered on one page.
    ''' </summary>
    Public Overrides Function BindData() As IRequestObject
        MyBase.BindData()

        If Not PageTool.ShowAll Then
            dgOrder.PageSize = PageTool.PageSize
            dgOrder.AllowPaging = True
        Else
            dgOrder.AllowPaging = False
        End If

        ' Reapplies the saved sort on each bind, so paging, edits and deletes keep the user's
        ' chosen order.
        Me.mobjDS.Tables(0).DefaultView.Sort = CType(ViewState("_dgOrder_SortExpression"), String)
        dgOrder.DataSource = Me.mobjDS.Tables(0).DefaultView
        dgOrder.DataBind()

    End Function

    Protected Header As SiteHeader
    Protected WithEvents PageTool As PageTools
    Protected WithEvents cxsSearch As CXSearch

    ''' <summary>
    ''' Reading it reports whether the search panel is visible. Setting it shows exactly one of the
    ''' search panel and the grid, and tells PageTool which mode is active.
    ''' </summary>
    Private Property SearchMode() As Boolean
        Get
            SearchMode = cxsSearch.Visible
        End Get
        Set(ByVal Value As Boolean)
            cxsSearch.HeaderCSS = "ListHeader"
            cxsSearch.RowCSS = "ListItemOdd"
            cxsSearch.EvenRowCSS = "ListItemEven"
            cxsSearch.Visible = Value
            dgOrder.Visible = Not Value
            PageTool.IsSearchMode(Value)
        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objObjectLay As CXObjectLay

        ' Attached on every request, postbacks included, because handlers added with AddHandler
        ' are not kept between requests.
        AddHandler dgOrder.ItemCreated, AddressOf GridItemCreated

        ' On postback the search panel is hidden here. Event handlers run after Load, so one of
        ' them, such as the ptSearch action, can still turn it back on.
        If Not Page.IsPostBack Then

            CXGridFormatter.FormatGrid(dgOrder, ObjectName, Proxy, "Order_List__")

            objObjectLay = CType(CType(Proxy.GetLayout(), CXLayoutFile).CXObjectLays.Item(ObjectName), CXObjectLay)

            PageTitle.Text = Proxy.LoadResString(objObjectLay.ColCaption)
            Header.Caption = PageTitle.Text & " List  "

            If CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objObjectLay) <> "" Then
                ' Builds an img tag pointing to images\<icon>.gif. An empty icon name leaves the
                ' header with no image.
                Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objObjectLay) & ".gif"" />"
            Else
                Header.ImageURL = ""
            End If
            'bind cxsearch xml with CXFilters Object from StartUp Object Definition
            If objObjectLay.StartupMode = CXStartupMode.spmSearch Then
                ' Search startup mode prepares the request object and shows only the search panel.
                ' No data is bound until filters are chosen.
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

    ''' <summary>
    ''' The DataGrid does not move to the new page on its own, so the index is set here and the grid
    ''' is rebound.
    ''' </summary>
    Private Sub dgOrder_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles dgOrder.PageIndexChanged
        dgOrder.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    Private Sub dgOrder_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrder.UpdateCommand

        Dim X As New XmlDocument
        Dim xNode As XmlElement
        Dim xChild As XmlElement

        ' Builds <root UpdateType=...> with one child element per edited field, each holding its
        ' value in a val attribute. Dates are joined to "" so they become strings.
        xNode = CType(X.AppendChild(X.CreateElement("root")), XmlElement)
        xNode.SetAttribute("UpdateType", CType(CXUpdateType.cxuUpdate, String))
        xChild = CType(xNode.AppendChild(X.CreateElement("EmployeeID")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___EmployeeIDE"), DropdownListEx).SelectedValue)
        xChild = CType(xNode.AppendChild(X.CreateElement("OrderDate")), XmlElement)
        xChild.SetAttribute("val", "" & CType(e.Item.FindControl("Order___OrderDateE"), CXCalendar).SelectedDate)
        xChild = CType(xNode.AppendChild(X.CreateElement("RequiredDate")), XmlElement)
        xChild.SetAttribute("val", "" & CType(e.Item.FindControl("Order___RequiredDateE"), CXCalendar).SelectedDate)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipCity")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipCityE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipName")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipNameE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipVia")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipViaE"), DropdownListEx).SelectedValue)
        xChild = CType(xNode.AppendChild(X.CreateElement("CustomerID")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___CustomerIDE"), DropdownListEx).SelectedValue)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShippedDate")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShippedDateE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("Freight")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___FreightE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipPostalCode")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipPostalCodeE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipCountry")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipCountryE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("ShipAddress")), XmlElement)
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___ShipAddressE"), TextBox).Text)
        xChild = CType(xNode.AppendChild(X.CreateElement("OLD___OrderID")), XmlElement)
        ' The key saved by dgOrder_EditCommand identifies the row being updated.
        xChild.SetAttribute("val", CType(ViewState("OrderID"), String))

        'save xml data using request objects
        InitRequestObject()
        ' The whole document is passed to Save as one XML string.
        Me.mobjReq.Save(X.InnerXml)

        dgOrder.EditItemIndex = -1
        BindData()
    End Sub

    Private Sub dgOrder_EditCommand _
    (ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) _
     Handles dgOrder.EditCommand
        Dim rowView As DataRowView

        dgOrder.EditItemIndex = e.Item.ItemIndex
        BindData()

        ' EditItemIndex counts from the top of the current page, but the DataView index counts
        ' from the first row. With PageSize 10 on page index 2, edit row 3 maps to view row 3 + 20
        ' = 23. This lookup must follow BindData so the view is the sorted one the grid shows.
        rowView = CType(dgOrder.DataSource, DataView)(dgOrder.EditItemIndex + IIf(dgOrder.AllowPaging, dgOrder.CurrentPageIndex * dgOrder.PageSize, 0))

        ' Held in ViewState because the update arrives on a later postback.
        ViewState("OrderID") = rowView("OrderID")

    End Sub

    Private Sub dgOrder_CancelCommand _
    (ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) _
    Handles dgOrder.CancelCommand
        dgOrder.EditItemIndex = -1
        BindData()
    End Sub


    Private Sub dgOrder_DeleteCommand _
    (ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) _
    Handles dgOrder.DeleteCommand
        Dim X As New XmlDocument
        Dim xNode As XmlElement
        Dim xChild As XmlElement

        xNode = CType(X.AppendChild(X.CreateElement("root")), XmlElement)
        xNode.SetAttribute("UpdateType", CType(CXUpdateType.cxuDelete, String))
        xChild = CType(xNode.AppendChild(X.CreateElement("OLD___OrderID")), XmlElement)
        ' The key is read from a field in the clicked row itself, since a delete needs no prior
        ' edit step to store it.
        xChild.SetAttribute("val", CType(e.Item.FindControl("Order___OrderID___"), TextBox).Text)

        'save xml data using request objects
        InitRequestObject()
        Me.mobjReq.Save(X.InnerXml)

        dgOrder.EditItemIndex = -1
        ' With the only row of the last page deleted, the grid goes back a page.
        If dgOrder.Items.Count = 1 And dgOrder.CurrentPageIndex > 0 Then dgOrder.CurrentPageIndex -= 1
        BindData()

    End Sub

    Private Sub dgOrder_SortCommand _
    (ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) _
     Handles dgOrder.SortCommand

        ' The grid does not sort itself; the sort expression is processed and then the data is
        ' rebound.
        ProcessSortExpression(dgOrder, e.SortExpression)
        BindData()


    End Sub


    Private Sub cxsSearch_FiltersChanged(ByVal objFilters As CXFilters) Handles cxsSearch.FiltersChanged
        Me.InitRequestObject()
        Me.mobjReq.Filters = objFilters
        ' The filtered set may have fewer pages, so the grid goes back to the first page.
        dgOrder.CurrentPageIndex = 0

        BindData()

        ' Once the filtered data is bound, the grid replaces the search panel.
        SearchMode = False
    End Sub

    Private Sub PageTool_PageToolChanged(ByVal sender As Object, _
            ByVal e As PageToolsEventArgs) Handles PageTool.PageToolChanged
        Select Case e.ToolAction
            Case PageToolConstants.ptSearch
                SearchMode = True
            Case PageToolConstants.ptNew
                ' Server.Transfer hands this request to the form page in insert mode. The rest of
                ' this handler does not run.
                Me.Server.Transfer("OrderForm.aspx?__insert=True")
            Case PageToolConstants.ptShow
                If Not PageTool.ShowAll Then
                    ' Going back to paged display starts again at the first page.
                    dgOrder.CurrentPageIndex = 0
                End If
                BindData()
        End Select
    End Sub

End Class
