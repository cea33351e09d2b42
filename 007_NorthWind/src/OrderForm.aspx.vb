' Shows and edits one order. On first load the page reads an OrderID or an __Insert flag from the
' request, fills the header and the order fields from one filtered row, and lists the order's
' detail lines in a grid. The order key, the insert flag, the detail key being edited and the grid
' sort are kept in ViewState, so postback handlers work from there and not from the request. Every
' save builds an XML document with a root UpdateType attribute and one child per column holding a
' val attribute, then passes its text to a request object's Save. Grid commands set the edit index
' first and then call BindData, so the grid is redrawn in the new mode.
Imports System
Imports System.Xml
Imports System.Web.UI.WebControls
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Interfaces
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet
Imports VelreLor.ASPNet.WebControls

''' <summary>
''' ObjectName fixes this page to the Order entry of the layout file, and Proxy supplies the shared
''' proxy that the layout lookups and request objects come from.
''' </summary>
Public Class OrderForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Field controls follow the pattern Order___&lt;column&gt;X. BindData fills each one from the
    ''' column of the same name, and btnSave_Click writes it back as an element of that name.
    ''' </summary>
    Protected WithEvents Order___EmployeeIDX As VelreLor.ASPNet.WebControls.DropdownListEx
    Protected WithEvents dgOrderDetail As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Order___OrderDateX As CXCalendar
    Protected WithEvents Order___RequiredDateX As CXCalendar
    Protected WithEvents Order___ShipCityX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Order___ShipNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Order___ShipViaX As VelreLor.ASPNet.WebControls.DropdownListEx
    Protected WithEvents tabGrid As VelreLor.ASPNet.WebControls.CXTabControl
    ''' <summary>
    ''' Not WithEvents. Page_Load sets only its caption and image markup.
    ''' </summary>
    Protected Header As SiteHeader
    ''' <summary>
    ''' ShipRegion is shown in a Label, so it is display only and btnSave_Click does not send it.
    ''' </summary>
    Protected WithEvents Order___ShipRegionX As System.Web.UI.WebControls.Label
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Display only. The save identifies the order by ViewState("OrderID"), not by this label.
    ''' </summary>
    Protected WithEvents Order___OrderIDX As System.Web.UI.WebControls.Label
    Protected WithEvents Order___CustomerIDX As VelreLor.ASPNet.WebControls.DropdownListEx
    Protected WithEvents Order___ShippedDateX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Order___FreightX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Order___ShipPostalCodeX As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Order___ShipCountryX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Order___ShipAddressX As System.Web.UI.WebControls.TextBox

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
    ''' All setup runs on the first request only. Postbacks depend on the ViewState values stored
    ''' here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bInsert As Boolean

        'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            ' A bare request with neither query string nor form values, such as a typed URL, goes
            ' to the Order.aspx list instead.
            If Request.QueryString.Count + Request.Form.Count = 0 Then
                Server.Transfer("Order.aspx")
                Exit Sub
            End If

            dgOrderDetail.Visible = True

            ' Set Page Title
            PageTitle.Text = Proxy.LoadResString(CType(CType(Proxy.GetLayout, VelreLor.Common.UserInterface.CXLayoutFile).CXObjectLays(ObjectName), CXObjectLay).Caption)
            Header.Caption = PageTitle.Text & " Form  "
            ' The layout's object icon, if it has one, becomes a complete img tag and not just a
            ' URL. For example, an icon named order gives <img src="images\order.gif" />.
            If CType(Proxy.GetLayout, VelreLor.Common.UserInterface.CXLayoutFile).GetObjectIcon(CType(CType(Proxy.GetLayout, VelreLor.Common.UserInterface.CXLayoutFile).CXObjectLays(ObjectName), CXObjectLay)) <> "" Then
                Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout, VelreLor.Common.UserInterface.CXLayoutFile).GetObjectIcon(CType(CType(Proxy.GetLayout, VelreLor.Common.UserInterface.CXLayoutFile).CXObjectLays(ObjectName), CXObjectLay)) & ".gif"" />"
            Else
                Header.ImageURL = ""
            End If

            ' Insert
            Try
                ' Request.Params also searches form, cookie and server values. For example, "true"
                ' gives True. A missing key converts to False, and text such as "yes" throws and
                ' is caught as False.
                bInsert = CType(Request.Params("__Insert"), Boolean)
            Catch
                bInsert = False
            End Try

            If bInsert Then
                ' Stored because Page_Load skips this block on postback, and btnSave_Click must
                ' still know to insert. Hiding the grid and tabs means no detail commands can run
                ' for an order that does not exist yet.
                ViewState("__Insert") = bInsert
                dgOrderDetail.Visible = False
                tabGrid.Visible = False
            Else
                ' Kept so that BindData's filter and the saves still have the key after postbacks,
                ' which do not re-read the query string.
                ViewState("OrderID") = Request.Params("OrderID")
                ' Load Data
                BindData()
            End If
        End If

    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Order"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            ' Cache is application-wide, so one proxy built for this page's folder path is shared
            ' by all requests. If the entry is evicted, the next access rebuilds it.
            If Not (CType(Cache("MainProxy"), CXMainProxy) Is Nothing) Then
                Return CType(Cache("MainProxy"), CXMainProxy)
            Else
                Cache("MainProxy") = New CXMainProxy(MapPath(""))
                Return CType(Cache("MainProxy"), CXMainProxy)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reloads the order and its details for ViewState("OrderID") and redraws the grid. Every grid
    ''' command calls it again after changing EditItemIndex or saving.
    ''' </summary>
    Public Overrides Function BindData() As IRequestObject
        ' Initialize RequestObject
        Me.InitRequestObject()

        ' Restricts the base load to the single order whose Int32 OrderID equals the stored key.
        ' For example, "10248" matches only order 10248.
        Dim objFilter As New CXRangeFilter
        objFilter.ColumnName = "OrderID"
        objFilter.DataType = "System.Int32"
        objFilter.Operator = ConditionOperator.Equal
        objFilter.Value1 = CStr(ViewState("OrderID"))
        mobjReq.Filters.Add(objFilter)

        ' After this call the code reads mobjDS table 0 as the order row and the "OrderDetail"
        ' table as its detail lines.
        MyBase.BindData()

        ' With no row for the OrderID, the list is shown as for a request without one. Null columns
        ' are skipped, so their controls keep whatever they already show.
        If mobjDS.Tables(0).Rows.Count = 0 Then Server.Transfer("Order.aspx")
        If Not mobjDS.Tables(0).Rows(0).IsNull("EmployeeID") Then
            Order___EmployeeIDX.SelectedValue = mobjDS.Tables(0).DefaultView(0)("EmployeeID")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("OrderDate") Then
            Order___OrderDateX.SelectedDate = mobjDS.Tables(0).DefaultView(0)("OrderDate")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("RequiredDate") Then
            Order___RequiredDateX.SelectedDate = mobjDS.Tables(0).DefaultView(0)("RequiredDate")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipCity") Then
            Order___ShipCityX.Text = mobjDS.Tables(0).DefaultView(0)("ShipCity")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipName") Then
            Order___ShipNameX.Text = mobjDS.Tables(0).DefaultView(0)("ShipName")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipVia") Then
            Order___ShipViaX.SelectedValue = mobjDS.Tables(0).DefaultView(0)("ShipVia")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipRegion") Then
            Order___ShipRegionX.Text = mobjDS.Tables(0).DefaultView(0)("ShipRegion")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("OrderID") Then
            Order___OrderIDX.Text = mobjDS.Tables(0).DefaultView(0)("OrderID")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("CustomerID") Then
            Order___CustomerIDX.SelectedValue = mobjDS.Tables(0).DefaultView(0)("CustomerID")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShippedDate") Then
            Order___ShippedDateX.Text = mobjDS.Tables(0).DefaultView(0)("ShippedDate")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("Freight") Then
            Order___FreightX.Text = mobjDS.Tables(0).DefaultView(0)("Freight")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipPostalCode") Then
            Order___ShipPostalCodeX.Text = mobjDS.Tables(0).DefaultView(0)("ShipPostalCode")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipCountry") Then
            Order___ShipCountryX.Text = mobjDS.Tables(0).DefaultView(0)("ShipCountry")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ShipAddress") Then
            Order___ShipAddressX.Text = mobjDS.Tables(0).DefaultView(0)("ShipAddress")
        End If

        ' Paging is turned off, so every detail line is bound at once and ItemIndex matches the
        ' DataView row position used in dgOrderDetail_EditCommand.
        dgOrderDetail.AllowPaging = False
        ' Column layout for the grid comes from the OrderDetail_Order layout entry through the
        ' proxy.
        Call CXGridFormatter.FormatGrid(dgOrderDetail, "OrderDetail", Proxy, "OrderDetail_Order")

        ' Applies whatever sort is stored under _dgOrderDetail_SortExpression, so the order chosen
        ' earlier survives each rebind.
        mobjDS.Tables("OrderDetail").DefaultView.Sort = CType(ViewState("_dgOrderDetail_SortExpression"), String)
        dgOrderDetail.DataSource = mobjDS.Tables("OrderDetail").DefaultView
        dgOrderDetail.DataBind()
    End Function

    ''' <summary>
    ''' Sends the order fields as one save. The root UpdateType switches between insert and update
    ''' according to the flag Page_Load stored.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim objXMLDoc As New XmlDocument
        Dim objRoot, objNode As XmlElement
        Dim bInsert As Boolean

        objRoot = objXMLDoc.AppendChild(objXMLDoc.CreateElement("root"))

        Try
            ' Missing or unconvertible ViewState converts to, or is caught as, False. The save is
            ' then treated as an update.
            bInsert = CType(ViewState("__Insert"), Boolean)
        Catch
            bInsert = False
        End Try
        If bInsert Then
            objRoot.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
        Else
            objRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        End If

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("EmployeeID"))
        objNode.SetAttribute("val", Order___EmployeeIDX.SelectedValue)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OrderDate"))
        ' Concatenating with an empty string turns the calendar's selected date into text for the
        ' attribute.
        objNode.SetAttribute("val", "" & Order___OrderDateX.SelectedDate)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("RequiredDate"))
        objNode.SetAttribute("val", "" & Order___RequiredDateX.SelectedDate)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipCity"))
        objNode.SetAttribute("val", Order___ShipCityX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipName"))
        objNode.SetAttribute("val", Order___ShipNameX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipVia"))
        objNode.SetAttribute("val", Order___ShipViaX.SelectedValue)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("CustomerID"))
        objNode.SetAttribute("val", Order___CustomerIDX.SelectedValue)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShippedDate"))
        ' ShippedDate comes from a TextBox, so it is sent exactly as typed, unlike the two
        ' calendar dates.
        objNode.SetAttribute("val", Order___ShippedDateX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("Freight"))
        objNode.SetAttribute("val", Order___FreightX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipPostalCode"))
        objNode.SetAttribute("val", Order___ShipPostalCodeX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipCountry"))
        objNode.SetAttribute("val", Order___ShipCountryX.Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ShipAddress"))
        objNode.SetAttribute("val", Order___ShipAddressX.Text)

        ' The OLD___ prefix carries the key of the row being changed. OrderID itself is not sent
        ' as a new value.
        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___OrderID"))
        objNode.SetAttribute("val", CStr(ViewState("OrderID")))

        ' Initialize RequestObject
        Me.InitRequestObject()

        ' Save receives the XML as a string. The page is not rebound afterwards, so the fields
        ' keep what the user typed.
        mobjReq.Save(objXMLDoc.InnerXml)
    End Sub


    ''' <summary>
    ''' Builds an update for the detail line being edited from the edit-row controls, whose IDs end
    ''' in E.
    ''' </summary>
    Private Sub dgOrderDetail_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.UpdateCommand
        Dim objXMLDoc As New XmlDocument
        Dim objRoot, objNode As XmlElement

        objRoot = objXMLDoc.AppendChild(objXMLDoc.CreateElement("root"))
        objRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("Discount"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___DiscountE"), TextBox).Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OrderID"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___OrderIDE"), TextBox).Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("ProductID"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___ProductIDE"), DropdownListEx).SelectedValue)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("Quantity"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___QuantityE"), TextBox).Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("UnitPrice"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___UnitPriceE"), TextBox).Text)

        ' Both OLD___ keys come from ViewState, which dgOrderDetail_EditCommand set when the row
        ' entered edit mode. They identify the original row even if ProductID was changed in the
        ' dropdown.
        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___ProductID"))
        objNode.SetAttribute("val", CStr(ViewState("ProductID")))

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___OrderID"))
        objNode.SetAttribute("val", CStr(ViewState("OrderID")))

        ' Initialize RequestObject
        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetail")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(objXMLDoc.InnerXml)
        ' Resetting to -1 before BindData redraws every row in read mode.
        dgOrderDetail.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Setting the index before BindData makes the grid render that row with edit controls.
    ''' BindData also sets DataSource, which the next lines read.
    ''' </summary>
    Private Sub dgOrderDetail_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.EditCommand
        dgOrderDetail.EditItemIndex = e.Item.ItemIndex

        BindData()

        ' The edited row's keys are captured from the same DataView row position the grid used, so
        ' dgOrderDetail_UpdateCommand can name the original row. OrderID is the order's own key,
        ' since the details were filtered by it.
        ViewState("ProductID") = CType(dgOrderDetail.DataSource, DataView)(dgOrderDetail.EditItemIndex)("ProductID")
        ViewState("OrderID") = CType(dgOrderDetail.DataSource, DataView)(dgOrderDetail.EditItemIndex)("OrderID")
    End Sub
    Private Sub dgOrderDetail_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.CancelCommand
        dgOrderDetail.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Deletes one detail line. Its keys come from controls inside the clicked row, not from
    ''' ViewState, so no edit mode is needed first.
    ''' </summary>
    Private Sub dgOrderDetail_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetail.DeleteCommand
        Dim objXMLDoc As New XmlDocument
        Dim objRoot, objNode As XmlElement

        objRoot = objXMLDoc.AppendChild(objXMLDoc.CreateElement("root"))
        objRoot.SetAttribute("UpdateType", CXUpdateType.cxuDelete)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___ProductID"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___ProductID___"), TextBox).Text)

        objNode = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___OrderID"))
        objNode.SetAttribute("val", CType(e.Item.FindControl("OrderDetail___OrderID___"), TextBox).Text)

        ' Initialize RequestObject
        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetail")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(objXMLDoc.InnerXml)
        dgOrderDetail.EditItemIndex = -1
        BindData()
    End Sub


    ''' <summary>
    ''' ProcessSortExpression receives the clicked column's expression. BindData then applies the
    ''' stored sort when it rebinds.
    ''' </summary>
    Private Sub dgOrderDetail_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgOrderDetail.SortCommand
        Call Me.ProcessSortExpression(dgOrderDetail, e.SortExpression)
        BindData()
    End Sub
End Class
