' Lists suppliers in a DataGrid with paging, sorting, inline edit, delete and a search panel, and
' saves changes as XML update documents. On the first request, Page_Load formats the grid and
' either opens the search panel or fills the grid. On postbacks it hides the panel first, and
' control events raised afterwards may show it again. Each grid event changes the page, edit or
' sort state and then calls BindData, which reapplies paging and the stored sort before binding.
' Edit stores the row's SupplierID in ViewState so the later update can name the original key.
Imports System.Web.UI.WebControls
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet.WebControls
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Public Class Supplier
    Inherits VelreLor.ASPNet.WebForm.CXWebGridForm

    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents cxsSearch As VelreLor.ASPNet.WebControls.CXSearch
    Protected Header As SiteHeader
    Protected WithEvents dgSupplier As System.Web.UI.WebControls.DataGrid
    Protected WithEvents PageTool As PageTools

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

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Supplier"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim myProxy As CXMainProxy
            myProxy = Cache("MainProxy")
            If myProxy Is Nothing Then
                Cache("MainProxy") = New CXMainProxy(MapPath(""))
                myProxy = Cache("MainProxy")
            End If
            Return myProxy
        End Get
    End Property

    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        MyBase.BindData()

        ' ShowAll turns paging off so every row shows; otherwise the page size is read from
        ' PageTool on each bind, so a new size takes effect at once.
        If PageTool.ShowAll = False Then
            dgSupplier.PageSize = PageTool.PageSize
            dgSupplier.AllowPaging = True
        Else
            dgSupplier.AllowPaging = False
        End If
        ' The sort expression kept under this ViewState key is applied to the view on every bind,
        ' so paging and editing keep the chosen order.
        mobjDS.Tables(0).DefaultView.Sort = ViewState("_dgSupplier_SortExpression")
        dgSupplier.DataSource = mobjDS.Tables(0).DefaultView
        dgSupplier.DataBind()

        Return mobjReq
    End Function

    Private Property SearchMode() As Boolean
        Get
            Return cxsSearch.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' The CSS classes are set on every assignment, whichever value is given, and the
            ' search panel and the grid are never visible together.
            cxsSearch.HeaderCSS = "ListHeader"
            cxsSearch.RowCSS = "ListItemOdd"
            cxsSearch.EvenRowCSS = "ListItemEven"

            cxsSearch.Visible = Value
            dgSupplier.Visible = Not (Value)

            PageTool.IsSearchMode(Value)
        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myLayout As CXObjectLay
        ' Handlers added with AddHandler do not last between requests, so this runs on every load,
        ' postbacks included.
        AddHandler dgSupplier.ItemCreated, AddressOf GridItemCreated
        If Not (Page.IsPostBack) Then
            ' The grid format and titles are set only on the first request; ColCaption gives the
            ' list caption, while the shipper form page uses Caption.
            CXGridFormatter.FormatGrid(dgSupplier, ObjectName, Proxy, "Supplier_List__")
            myLayout = Proxy.GetLayout.CXObjectLays(ObjectName)
            PageTitle.Text = Proxy.LoadResString(myLayout.ColCaption)
            Header.Caption = PageTitle.Text + " List  "
            If Proxy.GetLayout.GetObjectIcon(myLayout) <> "" Then
                Header.ImageURL = "<img src=""images\" + Proxy.GetLayout.GetObjectIcon(myLayout) + ".gif"" />"
            Else
                Header.ImageURL = ""
            End If

            ' Search startup opens the search panel without loading any rows. Otherwise the
            ' grid is filled at once.
            If myLayout.StartupMode = CXStartupMode.spmSearch Then
                InitRequestObject()
                SearchMode = True
            Else
                SearchMode = False
                BindData()
            End If
        Else
            ' Page_Load runs before postback control events, so a handler such as
            ' PageTool_PageToolChanged can still turn search mode back on later in the same
            ' request.
            SearchMode = False
        End If
    End Sub

    Private Sub dgSupplier_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles dgSupplier.PageIndexChanged
        dgSupplier.CurrentPageIndex = e.NewPageIndex
        BindData()
    End Sub

    Private Sub dgSupplier_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgSupplier.UpdateCommand
        Dim xmlUpdateData As System.Xml.XmlDocument = New System.Xml.XmlDocument()

        Dim root As System.Xml.XmlElement = xmlUpdateData.AppendChild(xmlUpdateData.CreateElement("root"))
        root.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        Dim xmlElement As System.Xml.XmlElement
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Address"))
        ' Each value comes from a TextBox in the edit template found by its ID; a missing control
        ' or one of another type makes the line throw.
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___AddressE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("City"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___CityE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("CompanyName"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___CompanyNameE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("ContactName"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___ContactNameE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("ContactTitle"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___ContactTitleE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Country"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___CountryE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Fax"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___FaxE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("HomePage"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___HomePageE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Phone"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___PhoneE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("PostalCode"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___PostalCodeE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Region"))
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___RegionE"), TextBox).Text)
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("OLD___SupplierID"))
        xmlElement.SetAttribute("val", ViewState("SupplierID"))
        InitRequestObject()
        mobjReq.Save(xmlUpdateData.InnerXml)
        ' Leaving edit mode before rebinding shows the saved row as plain text again.
        dgSupplier.EditItemIndex = -1
        BindData()
    End Sub

    Private Sub dgSupplier_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgSupplier.EditCommand
        dgSupplier.EditItemIndex = e.Item.ItemIndex
        ' BindData has to run first, because it sets the DataSource read below.
        BindData()
        ' EditItemIndex counts rows on the current page while the DataView holds all rows, so with
        ' paging the page offset is added: with PageSize 10 on page index 2, edit item 3 is view
        ' row 23.
        Dim rowIndex As Integer = dgSupplier.EditItemIndex
        If dgSupplier.AllowPaging Then
            rowIndex += dgSupplier.CurrentPageIndex * dgSupplier.PageSize
        End If
        Dim myRowView As System.Data.DataRowView = CType(dgSupplier.DataSource, System.Data.DataView).Item(rowIndex)
        ' The key is kept for dgSupplier_UpdateCommand, which sends it as OLD___SupplierID.
        ViewState("SupplierID") = myRowView("SupplierID")
    End Sub

    Private Sub dgSupplier_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgSupplier.CancelCommand
        dgSupplier.EditItemIndex = -1
        BindData()
    End Sub

    Private Sub dgSupplier_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgSupplier.DeleteCommand
        Dim xmlUpdateData As System.Xml.XmlDocument = New System.Xml.XmlDocument()

        Dim root As System.Xml.XmlElement = xmlUpdateData.AppendChild(xmlUpdateData.CreateElement("root"))
        root.SetAttribute("UpdateType", CXUpdateType.cxuDelete)
        Dim xmlElement As System.Xml.XmlElement
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("OLD___SupplierID"))
        ' The key is read from a TextBox in the clicked row rather than from ViewState, so delete
        ' does not depend on a prior edit.
        xmlElement.SetAttribute("val", DirectCast(e.Item.FindControl("Supplier___SupplierID___"), TextBox).Text)
        InitRequestObject()
        mobjReq.Save(xmlUpdateData.InnerXml)
        dgSupplier.EditItemIndex = -1
        ' With the only row of the last page deleted, the grid goes back a page.
        If dgSupplier.Items.Count = 1 And dgSupplier.CurrentPageIndex > 0 Then dgSupplier.CurrentPageIndex -= 1
        ' Items.Count is the row count of the page shown before the delete: with PageSize 10 and
        ' 21 rows, page index 2 holds one row, so deleting it moves to page index 1 before
        ' rebinding.
        BindData()
    End Sub

    Private Sub dgSupplier_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgSupplier.SortCommand
        Me.ProcessSortExpression(dgSupplier, e.SortExpression)
        BindData()
    End Sub

    Private Sub cxsSearch_FiltersChanged(ByVal objFilters As VelreLor.Common.BusinessObject.Filters.CXFilters) Handles cxsSearch.FiltersChanged
        InitRequestObject()
        ' The search panel's filters go onto a freshly initialised request object, and paging
        ' restarts at the first page since the filtered result may have fewer pages.
        mobjReq.Filters = objFilters
        dgSupplier.CurrentPageIndex = 0
        Me.BindData()
        ' Turning search mode off shows the grid holding the filtered rows.
        SearchMode = False
    End Sub

    Private Sub PageTool_PageToolChanged(ByVal sender As Object, ByVal e As PageToolsEventArgs) Handles PageTool.PageToolChanged
        Select Case e.ToolAction
            Case PageToolConstants.ptSearch
                SearchMode = True
            Case PageToolConstants.ptNew
                ' The transfer opens the supplier form in insert mode through the __insert query
                ' parameter.
                Server.Transfer("SupplierForm.aspx?__insert=True")
            Case PageToolConstants.ptShow
                ' When paging is back on, the index returns to 0 because the old one may lie
                ' beyond the pages at the current size, which the DataGrid rejects.
                If Not (PageTool.ShowAll) Then
                    dgSupplier.CurrentPageIndex = 0
                End If
                BindData()
        End Select
    End Sub
End Class
