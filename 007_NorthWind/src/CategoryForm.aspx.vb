Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.ASPNet.WebControls
Imports VelreLor.ASPNet.WebForm

Imports System.Web.UI.WebControls.DataGrid
Imports System.Xml

''' <summary>
''' Edit form for one Category record, with that category's products shown in a grid below.
''' </summary>
Public Class CategoryForm
	Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

	Protected Header As SiteHeader
	Protected WithEvents Category___CategoryIDX As System.Web.UI.WebControls.Label
	Protected WithEvents Category___DescriptionX As System.Web.UI.WebControls.TextBox
	Protected WithEvents Category___CategoryNameX As System.Web.UI.WebControls.TextBox
	Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
	Protected WithEvents Category___Picture_X As System.Web.UI.WebControls.TextBox
	Protected WithEvents tabGrid As CXTabControl
	Protected WithEvents btnSave As System.Web.UI.WebControls.Button
	Protected WithEvents dgProduct As System.Web.UI.WebControls.DataGrid

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

	'*************************************************************
	'
	' Page_Load ,update a datagrid
	'
	' Purpose: Load when page is first time instantiated
	'
	' Inputs:  sender   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here	   
		If Not Page.IsPostBack Then

			'Redirect To the List page if no ID sent from the list
			If Me.Request.Params.Count = 0 Then
				Server.Transfer("Category.aspx")
				Exit Sub
			End If

			dgProduct.Visible = True
			Dim objMainProxy As IMainProxy
			Dim objObjectLay As CXObjectLay
			objMainProxy = Proxy
			' The layout entry is looked up by ObjectName, so its caption and icon belong to
			' "Category".
			objObjectLay = CType(CType(Proxy.GetLayout(), CXLayoutFile).CXObjectLays(ObjectName), CXObjectLay)

			PageTitle.Text = objMainProxy.LoadResString(objObjectLay.Caption)

			'handle standard form header
			Header.Caption = PageTitle.Text & " Form  "
			If CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objObjectLay) <> "" Then
				' The icon name is turned into a .gif file under the images folder, for example
				' "cat" gives images\cat.gif.
				Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objObjectLay) & ".gif"" />"
			Else
				Header.ImageURL = ""
			End If

			'if we come here from "new" link on the header,show form for insert new object
			Dim bInsert As Boolean
			Try
				' A missing parameter converts to False. A value that is not a boolean string
				' throws and is treated as False.
				bInsert = CType(Me.Request.Params("__Insert"), Boolean)
			Catch
				bInsert = False
			End Try

			If bInsert Then
				' btnSave_Click reads the insert flag from ViewState, so it is kept here for the
				' later postback.
				Me.ViewState("__Insert") = bInsert
				'If insert new record then hide all grid controls
				dgProduct.Visible = False
				' A new category has no products yet, so the product grid and its tabs are hidden.
				tabGrid.Visible = False
			Else
				'Save the argument
				'Save the query string in the ViewState to use it in BindData
				'                   and btnSave_Click
				Me.ViewState("CategoryID") = Me.Request.Params("CategoryID")

				BindData()
			End If
		End If
	End Sub

	Public Overrides ReadOnly Property ObjectName() As String
		Get
			Return "Category"
		End Get
	End Property

	Public Overrides ReadOnly Property Proxy() As IMainProxy
		Get
			Dim objProxy As CXMainProxy
			' One proxy is kept in the application cache and shared by all requests. It is built
			' from the site's physical path the first time it is needed.
			objProxy = CType(Me.Cache("MainProxy"), CXMainProxy)
			If objProxy Is Nothing Then
				Me.Cache("MainProxy") = New CXMainProxy(MapPath(""))
				' The proxy is read back from the cache so that the returned object is the cached
				' one.
				objProxy = CType(Me.Cache("MainProxy"), CXMainProxy)
			End If
			Return objProxy
		End Get
	End Property

	'*************************************************************
	'
	' BindData ,update a datagrid
	'
	' Purpose: Bind data to the datagrid
	'
	' Returns: None
	'
	'*************************************************************
	Public Overrides Function BindData() As IRequestObject

		'*** Object Properties ***
		InitRequestObject()
		'Create filter CategoryID
		Dim objRangeFilter1 As New CXRangeFilter
		objRangeFilter1.ColumnName = "CategoryID"
		objRangeFilter1.DataType = "System.Int32"
		objRangeFilter1.Operator = ConditionOperator.EQUAL
		' The filter matches one category by equality, with the key compared as Int32.
		objRangeFilter1.Value1 = Me.ViewState("CategoryID")
		' Add filter to the filter collection of this request
		mobjReq.Filters.Add(objRangeFilter1)

		MyBase.BindData()
		' Only the first row is read, and the query must return at least one row or Rows(0)
		' throws. A null column leaves its text box as it was.
		If mobjDS.Tables(0).Rows(0).IsNull("CategoryID") = False Then
			Category___CategoryIDX.Text = mobjDS.Tables(0).DefaultView(0)("CategoryID")
		End If
		If mobjDS.Tables(0).Rows(0).IsNull("Description") = False Then
			Category___DescriptionX.Text = mobjDS.Tables(0).DefaultView(0)("Description")
		End If
		If mobjDS.Tables(0).Rows(0).IsNull("CategoryName") = False Then
			Category___CategoryNameX.Text = mobjDS.Tables(0).DefaultView(0)("CategoryName")
		End If
		If mobjDS.Tables(0).Rows(0).IsNull("Picture") = False Then
			Category___Picture_X.Text = mobjDS.Tables(0).DefaultView(0)("Picture")
		End If

		'*** Down level datagrid ***
		dgProduct.AllowPaging = False
		'Format datagrid
		CXGridFormatter.FormatGrid(dgProduct, "Product", Proxy, "Product_Category")
		mobjDS.Tables("Product").DefaultView.Sort = CType(ViewState("_dgProduct_SortExpression"), String)
		dgProduct.DataSource = mobjDS.Tables("Product").DefaultView
		dgProduct.DataBind()

	End Function

	''' <summary>
	''' Builds one root element with an UpdateType attribute and one child per field, each holding
	''' its value in a "val" attribute, and passes the XML to the data layer.
	''' </summary>
	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

		'*** Handle saving master table data to database ***
		Dim objXml As New XmlDocument
		Dim objNode, objElement As XmlElement

		objNode = objXml.AppendChild(objXml.CreateElement("root"))
		Dim bInsert As Boolean
		Try
			bInsert = CType(Me.ViewState("__Insert"), Boolean)
		Catch
			bInsert = False
		End Try

		'insert
		If bInsert Then
			' The UpdateType codes used on this page are 0 for insert, 1 for update and 2 for
			' delete.
			objNode.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
		Else
			objNode.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)

		End If

		objElement = objNode.AppendChild(objXml.CreateElement("Description"))
		objElement.SetAttribute("val", Category___DescriptionX.Text)

		objElement = objNode.AppendChild(objXml.CreateElement("CategoryName"))
		objElement.SetAttribute("val", Category___CategoryNameX.Text)

		objElement = objNode.AppendChild(objXml.CreateElement("Picture_"))
		objElement.SetAttribute("val", Category___Picture_X.Text)

		' OLD___ names the key of the row to change. On insert no CategoryID was stored, so this
		' value is empty.
		objElement = objNode.AppendChild(objXml.CreateElement("OLD___CategoryID"))
		objElement.SetAttribute("val", Me.ViewState("CategoryID"))

		InitRequestObject()
		mobjReq.Save(objXml.InnerXml)

	End Sub

	'*************************************************************
	'
	' dgProduct_UpdateCommand ,update a datagrid
	'
	' Purpose: Update a row of detail table
	'
	' Inputs:  source   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub dgProduct_UpdateCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles dgProduct.UpdateCommand
		Dim objXml As New XmlDocument
		Dim objNode, objElement As XmlElement

		' Append the <root> element to be the root element for the document
		objNode = objXml.AppendChild(objXml.CreateElement("root"))
		objNode.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
		'CategoryID
		objElement = objNode.AppendChild(objXml.CreateElement("CategoryID"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___CategoryIDE"), VelreLor.ASPNet.WebControls.DropdownListEx).SelectedValue)

		'Discontinued
		objElement = objNode.AppendChild(objXml.CreateElement("Discontinued"))
		' Checked is written as the text "True" or "False".
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___DiscontinuedE"), System.Web.UI.WebControls.CheckBox).Checked)

		'ProductName
		objElement = objNode.AppendChild(objXml.CreateElement("ProductName"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___ProductNameE"), System.Web.UI.WebControls.TextBox).Text)

		'QuantityPerUnit
		objElement = objNode.AppendChild(objXml.CreateElement("QuantityPerUnit"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___QuantityPerUnitE"), System.Web.UI.WebControls.TextBox).Text)

		'ReorderLevel
		objElement = objNode.AppendChild(objXml.CreateElement("ReorderLevel"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___ReorderLevelE"), System.Web.UI.WebControls.TextBox).Text)

		'SupplierID
		objElement = objNode.AppendChild(objXml.CreateElement("SupplierID"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___SupplierIDE"), VelreLor.ASPNet.WebControls.DropdownListEx).SelectedValue)

		'UnitPrice
		objElement = objNode.AppendChild(objXml.CreateElement("UnitPrice"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___UnitPriceE"), System.Web.UI.WebControls.TextBox).Text)

		'UnitsInStock
		objElement = objNode.AppendChild(objXml.CreateElement("UnitsInStock"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___UnitsInStockE"), System.Web.UI.WebControls.TextBox).Text)

		'UnitsOnOrder
		objElement = objNode.AppendChild(objXml.CreateElement("UnitsOnOrder"))
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___UnitsOnOrderE"), System.Web.UI.WebControls.TextBox).Text)

		'Pass the key of grid
		objElement = objNode.AppendChild(objXml.CreateElement("OLD___ProductID"))
		objElement.SetAttribute("val", Me.ViewState("ProductID"))

		'Save to the database
		Dim objReq As IRequestObject = Proxy.CreateObjectEx("Product")
		objReq.ConnectString = Proxy.ConnectString
		objReq.Save(objXml.InnerXml)

		' The edit index is reset before rebinding so that the grid leaves edit mode after saving.
		dgProduct.EditItemIndex = -1
		BindData()

	End Sub

	'*************************************************************
	'
	' dgProduct_EditCommand ,update a datagrid
	'
	' Purpose: Switch the datagrid to Edit mode
	'
	' Inputs:  source   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub dgProduct_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProduct.EditCommand
		dgProduct.EditItemIndex = e.Item.ItemIndex
		' BindData must run first, because DataSource is not kept across postbacks and is read on
		' the next lines.
		BindData()

		Dim dvRow As System.Data.DataRowView
		' The grid's edit index can be used as a row number in this view only because BindData
		' turns paging off. The grid and the view then list the same rows in the same sorted
		' order.
		dvRow = CType(dgProduct.DataSource, System.Data.DataView)(dgProduct.EditItemIndex)

		'Save the key of record to edit
		Me.ViewState("ProductID") = dvRow("ProductID")

	End Sub

	'*************************************************************
	'
	' dgProduct_CancelCommand ,update a datagrid
	'
	' Purpose: Switch the datagrid off Edit mode
	'
	' Inputs:  source   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub dgProduct_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgProduct.CancelCommand
		dgProduct.EditItemIndex = -1
		BindData()
	End Sub

	'*************************************************************
	'
	' dgProduct_DeleteCommand ,update a datagrid
	'
	' Purpose:  deletes a record
	'
	' Inputs:  source   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub dgProduct_DeleteCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles dgProduct.DeleteCommand
		'*** Delete record for Product
		Dim objXml As New XmlDocument
		Dim objNode, objElement As XmlElement

		' Append the <root> element to be the root element for the document
		objNode = objXml.AppendChild(objXml.CreateElement("root"))
		objNode.SetAttribute("UpdateType", CXUpdateType.cxuDelete)

		' Identifier
		objElement = objNode.AppendChild(objXml.CreateElement("OLD___ProductID"))
		' Delete takes the key from the row's own hidden text box, not from ViewState, so a row
		' can be deleted without first being put in edit mode.
		objElement.SetAttribute("val", CType(e.Item.FindControl("Product___ProductID___"), System.Web.UI.WebControls.TextBox).Text)

		' Inititialize Request Class
		Dim objReq As IRequestObject = Proxy.CreateObjectEx("Product")
		objReq.ConnectString = Proxy.ConnectString
		objReq.Save(objXml.InnerXml)

		' The deleted row may be the one in edit mode, so edit mode is cleared before rebinding.
		dgProduct.EditItemIndex = -1
		BindData()

	End Sub

	'*************************************************************
	'
	' dgProduct_SortCommand ,update a datagrid
	'
	' Purpose:  Sort datagrid
	'
	' Inputs:  source   The object which sent this event call
	'          e        The argument of call
	'
	' Returns: None
	'
	'*************************************************************
	Private Sub dgProduct_SortCommand(ByVal source As Object, ByVal e As DataGridSortCommandEventArgs) Handles dgProduct.SortCommand
		' The sort expression is applied before rebinding so that the new order is shown.
		ProcessSortExpression(dgProduct, e.SortExpression)
		BindData()
	End Sub

End Class
