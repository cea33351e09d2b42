Option Explicit On 
Option Strict Off

Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.ASPNet.WebForm
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports VelreLor.ASPNet.WebControls

Public Class OrderDetail
	Inherits CXWebGridForm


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
	
	''' <summary>
	''' ObjectName is the key used to look up this page's entry in the layout file and to format the
	''' grid.
	''' </summary>
	Public Overrides ReadOnly Property ObjectName() As String
		Get
			ObjectName = "OrderDetail"
		End Get
	End Property
	
	''' <summary>
	''' The proxy is kept in the application-wide Cache under "MainProxy", so requests share one
	''' instance. It is created from the page's physical folder only when the cache has none.
	''' </summary>
	Public Overrides ReadOnly Property Proxy() As IMainProxy
		Get
			Proxy = CType(Cache("MainProxy"), CXMainProxy)
			If Proxy Is Nothing Then
				Cache("MainProxy") = New CXMainProxy(MapPath(""))
				Proxy = CType(Cache("MainProxy"), CXMainProxy)
			End If
		End Get
	End Property
	
	
	''' <summary>
	''' Binds table 0 of mobjDS after the base BindData call. Paging follows PageTool: it uses
	''' PageTool's page size unless ShowAll is set, in which case every row is shown on one page.
	''' </summary>
	Public Overrides Function BindData() As IRequestObject
		MyBase.BindData()
		
		If Not PageTool.ShowAll Then
			dgOrderDetail.PageSize = PageTool.PageSize
			dgOrderDetail.AllowPaging = True
		Else
			dgOrderDetail.AllowPaging = False
		End If
		' Sorting is applied to the DefaultView that the grid binds to. As a result, grid row
		' positions follow the sorted order, and EditCommand relies on that.
		mobjDS.Tables(0).DefaultView.Sort = CType(ViewState("_dgOrderDetail_SortExpression"), String)
		dgOrderDetail.DataSource = mobjDS.Tables(0).DefaultView
		dgOrderDetail.DataBind()
	End Function
	
#Region " Search Mode "
	
	''' <summary>
	''' Reading SearchMode returns whether the filter control is visible. Setting it shows either
	''' the filters or the grid, never both, and tells PageTool which mode is active.
	''' </summary>
	Private Property SearchMode() As Boolean
		Get
			SearchMode = cxsSearch.Visible
		End Get
		Set(ByVal Value As Boolean)
			' Set the style for search filters control
			cxsSearch.HeaderCSS = "ListHeader"
			cxsSearch.RowCSS = "ListItemOdd"
			cxsSearch.EvenRowCSS = "ListItemEven"
			' Turn On/Off Search Mode
			cxsSearch.Visible = Value
			dgOrderDetail.Visible = Not Value
			PageTool.IsSearchMode(Value)
		End Set
	End Property
	
#End Region
	
	''' <summary>
	''' Runs on every request, so the ItemCreated handler is re-attached on postbacks too, because
	''' AddHandler wiring is not kept between requests. Layout, title and startup mode are set up
	''' only on the first request; on a postback the grid is made visible again before any control
	''' events run.
	''' </summary>
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here
		AddHandler dgOrderDetail.ItemCreated, AddressOf GridItemCreated
		'You will need to setup the layout of the Grid: The width and the order of displayed columns in the grid
		
		If Not Page.IsPostBack Then
			Dim o As CXObjectLay
			Dim objLayout As CXLayoutFile = CType(Proxy.GetLayout, CXLayoutFile)
			
			' The grid's columns and widths come from the layout that the proxy holds for
			' ObjectName. The layout entry read next supplies the caption resource, the icon and
			' the startup mode.
			CXGridFormatter.FormatGrid(dgOrderDetail, ObjectName, Proxy, "OrderDetail_List__")
			o = CType(objLayout.CXObjectLays(ObjectName), CXObjectLay)
			PageTitle.Text = Proxy.LoadResString(o.ColCaption)
			Header.Caption = PageTitle.Text & " List  "
			' When the layout names an icon, an img tag is built from it under the images folder
			' with a .gif extension. For example, icon "order" gives <img src="images\order.gif"
			' />.
			If objLayout.GetObjectIcon(o) <> "" Then
				Header.ImageURL = "<img src=""images\" & objLayout.GetObjectIcon(o) & ".gif"" />"
			Else
				Header.ImageURL = ""
			End If
			
			' Set page to search mode
			If o.StartupMode = CXStartupMode.spmSearch Then
				' Clear object persistence
				InitRequestObject()
                   ' Search startup shows only the filter control and never binds the grid. Data
                   ' is first loaded when cxsSearch raises FiltersChanged.
                   SearchMode = True
			Else
				' Determine if paging tools are shown
				SearchMode = False
				BindData()
			End If
		Else
               SearchMode = False
		End If
	End Sub
	
	Private Sub dgOrderDetail_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles dgOrderDetail.PageIndexChanged
		dgOrderDetail.CurrentPageIndex = e.NewPageIndex
		BindData()
	End Sub
	
	''' <summary>
	''' Sends one XML request to save the edited row. Each field becomes a child element holding its
	''' value in a val attribute, under a root whose UpdateType attribute marks an update.
	''' </summary>
	Private Sub dgOrderDetail_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.UpdateCommand
		Dim xDoc As New System.Xml.XmlDocument
		Dim xRoot As System.Xml.XmlElement
		Dim xElem As System.Xml.XmlElement


		xRoot = CType(xDoc.AppendChild(xDoc.CreateElement("root")), System.Xml.XmlElement)
           xRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("Discount")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___DiscountE"), TextBox).Text)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("OrderID")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___OrderIDE"), TextBox).Text)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("ProductID")), System.Xml.XmlElement)
           ' ProductID is taken from the dropdown's selected value rather than typed text.
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___ProductIDE"), DropDownListEx).SelectedValue)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("Quantity")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___QuantityE"), TextBox).Text)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("UnitPrice")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___UnitPriceE"), TextBox).Text)

		
           ' Setting old Key for each Field
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("OLD___ProductID")), System.Xml.XmlElement)
           ' The old keys come from ViewState values stored by EditCommand. They identify the
           ' original row even if OrderID or ProductID was changed in the editor.
           xElem.SetAttribute("val", CType(ViewState("ProductID"), String))
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("OLD___OrderID")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(ViewState("OrderID"), String))

		
           ' A fresh request object is prepared before Save. Edit mode is then cleared so the
           ' rebind shows the row read-only.
           InitRequestObject()
           mobjReq.Save(xDoc.InnerXml)

           dgOrderDetail.EditItemIndex = -1
           BindData()
	End Sub
	
       Private Sub dgOrderDetail_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.EditCommand
           dgOrderDetail.EditItemIndex = e.Item.ItemIndex
           BindData()

           ' EditItemIndex counts rows on the current page only, so the page offset is added when
           ' paging is on. For example, with PageSize 10 and CurrentPageIndex 2, edit row 3 maps
           ' to view item 23.
           Dim Row As DataRowView = CType(dgOrderDetail.DataSource, DataView).Item(dgOrderDetail.EditItemIndex + IIf(dgOrderDetail.AllowPaging, dgOrderDetail.CurrentPageIndex * dgOrderDetail.PageSize, 0))
           ViewState("ProductID") = Row("ProductID")
           ViewState("OrderID") = Row("OrderID")
       End Sub
	
	
	Private Sub dgOrderDetail_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.CancelCommand
		dgOrderDetail.EditItemIndex = -1
		BindData()
	End Sub
	
	''' <summary>
	''' A delete only needs the row's keys. They are read from the read-only key controls of the
	''' clicked row, and UpdateType marks a delete.
	''' </summary>
	Private Sub dgOrderDetail_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.DeleteCommand
		Dim xDoc As New System.Xml.XmlDocument
		Dim xRoot As System.Xml.XmlElement
		Dim xElem As System.Xml.XmlElement

		xRoot = CType(xDoc.AppendChild(xDoc.CreateElement("root")), System.Xml.XmlElement)
           xRoot.SetAttribute("UpdateType", CXUpdateType.cxuDelete)

           ' Setting old Key for each Field
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("OLD___ProductID")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___ProductID___"), System.Web.UI.WebControls.TextBox).Text)
           xElem = CType(xRoot.AppendChild(xDoc.CreateElement("OLD___OrderID")), System.Xml.XmlElement)
           xElem.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___OrderID___"), System.Web.UI.WebControls.TextBox).Text)
		
		InitRequestObject()
		mobjReq.Save(xDoc.InnerXml)
		dgOrderDetail.EditItemIndex = -1
		' With the only row of the last page deleted, the grid goes back a page.
		If dgOrderDetail.Items.Count = 1 And dgOrderDetail.CurrentPageIndex > 0 Then dgOrderDetail.CurrentPageIndex -= 1
		BindData()
	End Sub
	
	Private Sub dgOrderDetail_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgOrderDetail.SortCommand
		ProcessSortExpression(dgOrderDetail, e.SortExpression)
		BindData()
	End Sub
	
	''' <summary>
	''' New filters change the result set, so they go on a fresh request object. The grid then
	''' restarts at page 0, is rebound, and replaces the filter control.
	''' </summary>
	Private Sub cxsSearch_FiltersChanged(ByVal objFilters As CXFilters) Handles cxsSearch.FiltersChanged
		InitRequestObject()
		mobjReq.Filters = objFilters
		dgOrderDetail.CurrentPageIndex = 0
		BindData()
           SearchMode = False
	End Sub
	
       ''' <summary>
       ''' Search switches to the filter view. New hands the request to the detail form in insert
       ''' mode. Show rebinds with the changed paging settings.
       ''' </summary>
       Private Sub PageTool_PageToolChanged(ByVal sender As Object, ByVal e As PageToolsEventArgs) Handles PageTool.PageToolChanged
           Select Case e.ToolAction
               Case PageToolConstants.ptSearch
                   SearchMode = True
               Case PageToolConstants.ptNew
                   ' Server.Transfer runs the form page within this same request, so the browser's
                   ' address stays on this page.
                   Server.Transfer("OrderDetailForm.aspx?__insert=True")
               Case PageToolConstants.ptShow
                   If Not PageTool.ShowAll Then
                       ' Once paging is on, the grid returns to the first page, because the
                       ' previous page index may be beyond the new page count.
                       dgOrderDetail.CurrentPageIndex = 0
                   End If
                   BindData()
           End Select
       End Sub
	
	''' <summary>
	''' These fields are the page's declared controls. WithEvents lets the Handles clauses above
	''' attach to their events.
	''' </summary>
	Protected WithEvents PageTool As PageTools
	Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
	Protected WithEvents cxsSearch As VelreLor.ASPNet.WebControls.CXSearch
	Protected Header As SiteHeader
	Protected WithEvents dgOrderDetail As System.Web.UI.WebControls.DataGrid
	
End Class
