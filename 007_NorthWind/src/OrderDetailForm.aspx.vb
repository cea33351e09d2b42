' Shows one order-detail row, picked by its ProductID and OrderID, in edit fields with two child
' grids of serial numbers and colors, and writes changes back as small XML documents. On the first
' request Page_Load either enters insert mode from an __Insert parameter, or copies the keys from
' the request into ViewState and calls BindData. BindData filters on those keys, fills the fields
' and binds both grids. Every save, update or delete builds a root element with an UpdateType
' attribute, one element per new value and OLD___ elements holding the keys of the row as it was,
' then passes its InnerXml to a request object's Save. ViewState carries the insert flag, the row
' keys and the sort expressions between postbacks; the grids' Edit handlers write ProductID and
' OrderID into the same entries that BindData and btnSave_Click read.
Imports System.Xml
Imports System.Web.UI.WebControls
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.ASPNet.WebForm
Imports VelreLor.ASPNet.WebControls
Imports VelreLor.ASPNet
Imports VelreLor.Common.BusinessObject.BaseClass

Public Class OrderDetailForm
    Inherits CXWebFormBase

    Protected WithEvents btnSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents PageTitle As Global.System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Hidden in insert mode, together with both grids.
    ''' </summary>
    Protected WithEvents tabGrid As Global.VelreLor.ASPNet.WebControls.CXTabControl
    Protected WithEvents OrderDetail___DiscountX As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents OrderDetail___OrderIDX As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A dropdown, so ProductID is read and written through SelectedValue rather than Text.
    ''' </summary>
    Protected WithEvents OrderDetail___ProductIDX As Global.VelreLor.ASPNet.WebControls.DropdownListEx
    Protected WithEvents dgOrderDetailColor As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents OrderDetail___QuantityX As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents OrderDetail___UnitPriceX As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents dgOrderDetailSN As Global.System.Web.UI.WebControls.DataGrid
    ''' <summary>
    ''' Receives the caption and icon markup built in Page_Load.
    ''' </summary>
    Protected Header As SiteHeader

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
    ''' All setup happens on the first request only; on postbacks the controls get their state back
    ''' from ViewState and the event handlers below do the work.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If (Not Page.IsPostBack) Then
            ' A request with neither query string nor form fields has no keys to show, so the list
            ' page is served instead.
            If Request.QueryString.Count + Request.Form.Count = 0 Then
                Server.Transfer("OrderDetail.aspx")
                Return
            End If

            ' Default grid visibility for an existing row: serial numbers shown, colors hidden.
            dgOrderDetailSN.Visible = True
            dgOrderDetailColor.Visible = False

            'Header and title
            Dim objObjectLay As VelreLor.Common.UserInterface.CXObjectLay
            Dim objLayout As VelreLor.Common.UserInterface.CXLayoutFile
            ' The layout entry for this page is found under ObjectName ("OrderDetail"); its
            ' caption is a resource key that LoadResString turns into display text.
            objLayout = DirectCast(Proxy.GetLayout(), VelreLor.Common.UserInterface.CXLayoutFile)
            objObjectLay = CType(objLayout.CXObjectLays(ObjectName), VelreLor.Common.UserInterface.CXObjectLay)
            PageTitle.Text = Proxy.LoadResString(objObjectLay.Caption)
            ' A caption resolving to Order Details gives "Order Details Form  ", with two trailing
            ' spaces.
            Header.Caption = PageTitle.Text & " Form  "


            ' ImageURL is given a whole img tag, not a bare URL: an icon name of order becomes
            ' <img src="images\order.gif" />, and an empty icon name clears it.
            If objLayout.GetObjectIcon(objObjectLay) <> "" Then
                Header.ImageURL = "<img src=""images\" + objLayout.GetObjectIcon(objObjectLay) + ".gif"" />"
            Else
                Header.ImageURL = ""
            End If

            Dim bInsert As Boolean
            Try

                ' Request.Params covers query string, form fields, cookies and server variables.
                ' "True" or a nonzero number such as "1" means insert; a value CBool cannot
                ' convert, such as "abc", falls to the Catch and means edit mode.
                bInsert = CBool(Request.Params("__Insert"))

            Catch
                bInsert = False

            End Try
            If bInsert Then
                ' Kept in ViewState because btnSave_Click runs on a postback and reads the flag
                ' from there, not from the request.
                ViewState("__Insert") = bInsert
                dgOrderDetailSN.Visible = False
                dgOrderDetailColor.Visible = False
                ' Insert mode skips BindData, so the fields start empty and no keys are put in
                ' ViewState. The OLD___ elements of the first save then carry no values.
                tabGrid.Visible = False

            Else
                'key
                ViewState("ProductID") = Request.Params("ProductID")

                ' Both keys are kept as the request's strings; BindData uses them as filter values
                ' and btnSave_Click sends them as the OLD___ keys.
                ViewState("OrderID") = Request.Params("OrderID")


                BindData()


            End If

        End If

    End Sub

#Region " Class Method "

    ''' <summary>
    ''' Names this page's entry in the layout file read in Page_Load.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "OrderDetail"
        End Get
    End Property

    ''' <summary>
    ''' One CXMainProxy, built from the physical path of this page's directory (MapPath("")), is
    ''' kept in the application Cache under "MainProxy" and shared by every request that finds it
    ''' there; on a miss a new one is stored and then read back from the cache.
    ''' </summary>
    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim theProxy As CXMainProxy
            theProxy = CType(Me.Cache.Item("MainProxy"), CXMainProxy)
            If theProxy Is Nothing Then
                Me.Cache.Item("MainProxy") = New CXMainProxy(MapPath(""))
                theProxy = CType(Me.Cache.Item("MainProxy"), CXMainProxy)
            End If
            Return theProxy
        End Get
    End Property


    ''' <summary>
    ''' Loads the row whose ProductID and OrderID equal the ViewState keys, copies its non-null
    ''' columns into the fields and binds both grids from tables of the same result set. Each grid
    ''' handler calls it again after changing the edit index, the data or the sort, so the grids are
    ''' redrawn from fresh data after every grid event.
    ''' </summary>
    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject

        'Create request object
        InitRequestObject()

        'Add filters to mobjReq.Filters
        Dim objFilter As CXRangeFilter
        ' Each filter is an equality test on an Int32 column; Value1 is whatever ViewState holds:
        ' a string from the request on first load, or the value read from a grid row after an Edit
        ' command.
        objFilter = New CXRangeFilter
        objFilter.ColumnName = "ProductID"
        objFilter.DataType = "System.Int32"
        objFilter.Operator = VelreLor.Common.BusinessObject.Filters.ConditionOperator.Equal
        objFilter.Value1 = ViewState("ProductID")

        mobjReq.Filters.Add(objFilter)

        objFilter = New CXRangeFilter
        objFilter.ColumnName = "OrderID"
        objFilter.DataType = "System.Int32"
        objFilter.Operator = VelreLor.Common.BusinessObject.Filters.ConditionOperator.Equal
        objFilter.Value1 = ViewState("OrderID")

        mobjReq.Filters.Add(objFilter)

        ' After this call mobjDS is read: table 0 for the master row, and the tables OrderDetailSN
        ' and OrderDetailColor for the grids.
        MyBase.BindData()
        ' With no row for the keys, the list is shown as for a request without them.
        If mobjDS.Tables(0).Rows.Count = 0 Then Server.Transfer("OrderDetail.aspx")

        'Bind Master data
        If Not mobjDS.Tables(0).Rows(0).IsNull("Discount") Then
            ' A null column leaves the control as it was, so on a postback rebind it keeps its
            ' posted text. Non-null values are converted implicitly, e.g. a Discount of 0.15
            ' becomes "0.15" under the current culture.
            OrderDetail___DiscountX.Text = mobjDS.Tables(0).DefaultView(0)("Discount")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("OrderID") Then
            OrderDetail___OrderIDX.Text = mobjDS.Tables(0).DefaultView(0)("OrderID")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ProductID") Then
            OrderDetail___ProductIDX.SelectedValue = mobjDS.Tables(0).DefaultView(0)("ProductID")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("Quantity") Then
            OrderDetail___QuantityX.Text = mobjDS.Tables(0).DefaultView(0)("Quantity")
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("UnitPrice") Then
            OrderDetail___UnitPriceX.Text = mobjDS.Tables(0).DefaultView(0)("UnitPrice")
        End If

        'Bind details data
        'dgOrderDetailSN 
        dgOrderDetailSN.AllowPaging = False
        ' Paging is turned off just before this, which keeps a grid item's ItemIndex equal to its
        ' row position in the DefaultView; the Edit handlers rely on that.
        CXGridFormatter.FormatGrid(dgOrderDetailSN, "OrderDetailSN", Proxy, "OrderDetailSN_OrderDetail")
        ' The sort comes from this grid's ViewState entry; the Sort handlers pass the clicked
        ' expression to ProcessSortExpression and then rebind through here.
        mobjDS.Tables("OrderDetailSN").DefaultView.Sort = CType(ViewState("_dgOrderDetailSN_SortExpression"), String)
        ' The DataView itself is the DataSource, which the Edit handler casts back to read the
        ' edited row's keys.
        dgOrderDetailSN.DataSource = mobjDS.Tables("OrderDetailSN").DefaultView
        dgOrderDetailSN.DataBind()

        'dgOrderDetailColor 
        dgOrderDetailColor.AllowPaging = False
        CXGridFormatter.FormatGrid(dgOrderDetailColor, "OrderDetailColor", Proxy, "OrderDetailColor_OrderDetail")
        mobjDS.Tables("OrderDetailColor").DefaultView.Sort = CType(ViewState("_dgOrderDetailColor_SortExpression"), String)
        dgOrderDetailColor.DataSource = mobjDS.Tables("OrderDetailColor").DefaultView
        dgOrderDetailColor.DataBind()


    End Function

#End Region

#Region " OrderDetail Handlers "

    ''' <summary>
    ''' Saves the master fields. UpdateType is insert or update according to the ViewState flag, and
    ''' the five new values go as elements with a val attribute. OLD___ProductID and OLD___OrderID
    ''' carry the keys the row was loaded with, so a changed key still finds the stored row. The
    ''' form is not rebound afterwards, so the fields keep their posted text.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim x As XmlDocument
        Dim elmRoot As XmlElement
        Dim elmFieldX, elmFieldXOld As XmlElement

        x = New XmlDocument
        elmRoot = x.AppendChild(x.CreateElement("root"))
        Dim bInsert As Boolean
        Try

            ' A missing flag comes back as Nothing, which CType turns into False, so only a value
            ' that cannot be converted reaches the Catch.
            bInsert = CType(ViewState("__Insert"), Boolean)

        Catch
            bInsert = False

        End Try
        If bInsert Then
            ' The enum value is converted to its numeric text for the attribute.
            elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
        Else
            elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        End If

        elmFieldX = elmRoot.AppendChild(x.CreateElement("Discount"))
        elmFieldX.SetAttribute("val", OrderDetail___DiscountX.Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("OrderID"))
        elmFieldX.SetAttribute("val", OrderDetail___OrderIDX.Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("ProductID"))
        elmFieldX.SetAttribute("val", OrderDetail___ProductIDX.SelectedValue)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("Quantity"))
        elmFieldX.SetAttribute("val", OrderDetail___QuantityX.Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("UnitPrice"))
        elmFieldX.SetAttribute("val", OrderDetail___UnitPriceX.Text)

        'originals 
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___ProductID"))
        ' These OLD___ values come from ViewState, which a grid Edit command also overwrites with
        ' the edited child row's keys.
        elmFieldXOld.SetAttribute("val", ViewState("ProductID"))
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___OrderID"))
        elmFieldXOld.SetAttribute("val", ViewState("OrderID"))


        ' Page_Load does not call BindData on a postback, so the request object for this save is
        ' created here.
        InitRequestObject()

        mobjReq.Save(x.InnerXml)
        ' A later save updates the row just saved, found by the keys it was saved with.
        ViewState("__Insert") = False
        ViewState("ProductID") = OrderDetail___ProductIDX.SelectedValue
        ViewState("OrderID") = OrderDetail___OrderIDX.Text

    End Sub

#End Region

#Region " dgOrderDetailSN Handlers "
    ''' <summary>
    ''' Saves one edited serial-number row through its own request object. New values come from the
    ''' edit template's ...E text boxes, and the OLD___ keys from the entries stored by
    ''' dgOrderDetailSN_EditCommand. The grid then leaves edit mode before rebinding.
    ''' </summary>
    Private Sub dgOrderDetailSN_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.UpdateCommand
        Dim x As XmlDocument
        Dim elmRoot As XmlElement
        Dim elmFieldX, elmFieldXOld As XmlElement

        x = New XmlDocument
        elmRoot = x.AppendChild(x.CreateElement("root"))
        elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)

        'Save OrderDetailSN data
        elmFieldX = elmRoot.AppendChild(x.CreateElement("SerialNumber"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailSN___SerialNumberE"), TextBox)).Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("ProductID"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailSN___ProductIDE"), TextBox)).Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("OrderID"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailSN___OrderIDE"), TextBox)).Text)

        'originals 
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___SerialNumber"))
        ' SerialNumber is set only by dgOrderDetailSN_EditCommand, which puts the row into edit
        ' mode, so these entries hold that row's keys.
        elmFieldXOld.SetAttribute("val", ViewState("SerialNumber"))
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___ProductID"))
        elmFieldXOld.SetAttribute("val", ViewState("ProductID"))
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___OrderID"))
        elmFieldXOld.SetAttribute("val", ViewState("OrderID"))


        ' A separate request object for the child table, not mobjReq, with the proxy's connection
        ' string set before Save.
        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetailSN")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(x.InnerXml)

        ' -1 leaves edit mode; BindData then redraws the grid with the saved data.
        dgOrderDetailSN.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Puts the clicked row into edit mode and binds so the DataSource view exists, then stores the
    ''' row's keys for the Update handler. ItemIndex 2 reads row 2 of the DefaultView; this matches
    ''' only because paging is off and the view is rebuilt with the same sort.
    ''' </summary>
    Private Sub dgOrderDetailSN_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.EditCommand
        dgOrderDetailSN.EditItemIndex = e.Item.ItemIndex
        BindData()

        'save the current editing keys in viewstate
        Dim drv1 As System.Data.DataRowView
        drv1 = CType(dgOrderDetailSN.DataSource, System.Data.DataView).Item(dgOrderDetailSN.EditItemIndex)
        ViewState("SerialNumber") = drv1.Item("SerialNumber")
        ' ProductID and OrderID share the ViewState entries that hold the master keys. From here
        ' on, BindData filters with this child row's values, and btnSave_Click sends them as
        ' OLD___ keys.
        ViewState("ProductID") = drv1.Item("ProductID")
        ViewState("OrderID") = drv1.Item("OrderID")

    End Sub

    Private Sub dgOrderDetailSN_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.CancelCommand
        dgOrderDetailSN.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Delete needs no prior Edit: the keys come from the ...___ text boxes in the clicked item
    ''' itself, and only OLD___ elements are sent, with UpdateType delete.
    ''' </summary>
    Private Sub dgOrderDetailSN_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailSN.DeleteCommand
        Dim x As XmlDocument
        Dim elmRoot As XmlElement
        Dim elmFieldXOld As XmlElement

        x = New XmlDocument
        elmRoot = x.AppendChild(x.CreateElement("root"))
        elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuDelete)

        'originals 
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___SerialNumber"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___SerialNumber___"), TextBox).Text)
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___ProductID"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___ProductID___"), TextBox).Text)
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___OrderID"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailSN___OrderID___"), TextBox).Text)


        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetailSN")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(x.InnerXml)

        dgOrderDetailSN.EditItemIndex = -1
        BindData()

    End Sub

    ''' <summary>
    ''' ProcessSortExpression is handed the clicked expression; BindData then applies the grid's
    ''' sort from ViewState.
    ''' </summary>
    Private Sub dgOrderDetailSN_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgOrderDetailSN.SortCommand
        ProcessSortExpression(dgOrderDetailSN, e.SortExpression)
        BindData()
    End Sub
#End Region

#Region " dgOrderDetailColor Handlers "
    ''' <summary>
    ''' Same flow as the serial-number update, for color rows keyed by LineID, ProductID and
    ''' OrderID; the color comes from a dropdown's SelectedValue. LineID is sent only as an OLD___
    ''' key, so this update never changes it.
    ''' </summary>
    Private Sub dgOrderDetailColor_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailColor.UpdateCommand
        Dim x As XmlDocument
        Dim elmRoot As XmlElement
        Dim elmFieldX, elmFieldXOld As XmlElement

        x = New XmlDocument
        elmRoot = x.AppendChild(x.CreateElement("root"))
        elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)

        'Save OrderDetailColor data
        elmFieldX = elmRoot.AppendChild(x.CreateElement("Color"))
        elmFieldX.SetAttribute("val", CType(e.Item.FindControl("OrderDetailColor___ColorE"), VelreLor.ASPNet.WebControls.DropdownListEx).SelectedValue)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("OrderID"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailColor___OrderIDE"), TextBox)).Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("ProductID"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailColor___ProductIDE"), TextBox)).Text)
        elmFieldX = elmRoot.AppendChild(x.CreateElement("Qty"))
        elmFieldX.SetAttribute("val", (CType(e.Item.FindControl("OrderDetailColor___QtyE"), TextBox)).Text)

        'originals 
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___LineID"))
        elmFieldXOld.SetAttribute("val", ViewState("LineID"))
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___ProductID"))
        elmFieldXOld.SetAttribute("val", ViewState("ProductID"))
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___OrderID"))
        elmFieldXOld.SetAttribute("val", ViewState("OrderID"))


        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetailColor")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(x.InnerXml)

        dgOrderDetailColor.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Stores LineID together with the shared ProductID and OrderID entries described for the
    ''' serial-number grid.
    ''' </summary>
    Private Sub dgOrderDetailColor_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailColor.EditCommand
        dgOrderDetailColor.EditItemIndex = e.Item.ItemIndex
        BindData()

        'save the current editing keys in viewstate
        Dim drv1 As System.Data.DataRowView
        drv1 = CType(dgOrderDetailColor.DataSource, System.Data.DataView).Item(dgOrderDetailColor.EditItemIndex)
        ViewState("LineID") = drv1.Item("LineID")
        ViewState("ProductID") = drv1.Item("ProductID")
        ViewState("OrderID") = drv1.Item("OrderID")

    End Sub

    Private Sub dgOrderDetailColor_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailColor.CancelCommand
        dgOrderDetailColor.EditItemIndex = -1
        BindData()
    End Sub

    ''' <summary>
    ''' Keys are read from the clicked item's ...___ text boxes, so no edit step or ViewState entry
    ''' is needed.
    ''' </summary>
    Private Sub dgOrderDetailColor_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgOrderDetailColor.DeleteCommand
        Dim x As XmlDocument
        Dim elmRoot As XmlElement
        Dim elmFieldXOld As XmlElement

        x = New XmlDocument
        elmRoot = x.AppendChild(x.CreateElement("root"))
        elmRoot.SetAttribute("UpdateType", CXUpdateType.cxuDelete)

        'originals 
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___LineID"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailColor___LineID___"), TextBox).Text)
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___ProductID"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailColor___ProductID___"), TextBox).Text)
        elmFieldXOld = elmRoot.AppendChild(x.CreateElement("OLD___OrderID"))
        elmFieldXOld.SetAttribute("val", CType(e.Item.FindControl("OrderDetailColor___OrderID___"), TextBox).Text)


        Dim objReq As IRequestObject = Proxy.CreateObjectEx("OrderDetailColor")
        objReq.ConnectString = Proxy.ConnectString

        objReq.Save(x.InnerXml)

        dgOrderDetailColor.EditItemIndex = -1
        BindData()

    End Sub

    Private Sub dgOrderDetailColor_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgOrderDetailColor.SortCommand
        ProcessSortExpression(dgOrderDetailColor, e.SortExpression)
        BindData()
    End Sub
#End Region


End Class
