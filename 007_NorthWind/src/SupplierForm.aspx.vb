' Shows one supplier record in an edit form and saves the edits as an XML change document. On the
' first request, Page_Load sends a request with no parameters to the supplier list page. Otherwise
' it sets the title and header icon from the layout entry for ObjectName, then either notes insert
' mode in view state or stores the requested id and fills the boxes through BindData. BindData
' filters mobjReq on that id and copies the first row of mobjDS into the controls. On postback,
' btnSave_Click turns the boxes and the stored id into XML for mobjReq.Save.
Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.DBCommand
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.Utilities
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet.WebForm

Public Class SupplierForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

    Protected Header As SiteHeader
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents Supplier___AddressX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___CityX As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A label, so the id is display-only; saving identifies the row by the id kept in view state,
    ''' not by this text.
    ''' </summary>
    Protected WithEvents Supplier___SupplierIDX As System.Web.UI.WebControls.Label
    Protected WithEvents Supplier___CompanyNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___ContactNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___ContactTitleX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___RegionX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___CountryX As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Supplier___FaxX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___PostalCodeX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___HomePageX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Supplier___PhoneX As System.Web.UI.WebControls.TextBox

#Region "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Boxes are filled only on the first request, so on a postback the posted edits are not
        ' overwritten before btnSave_Click reads them.
        If Not Page.IsPostBack Then
            'Load Form Data
            If Request.QueryString.Count + Request.Form.Count = 0 Then
                Server.Transfer("Supplier.aspx")
            Else
                ' The layout entry is looked up by ObjectName, "Supplier", and gives both the
                ' resource key for the caption and the icon.
                Dim pobjLayObject As VelreLor.Common.UserInterface.CXObjectLay = CType(Proxy.GetLayout, CXLayoutFile).CXObjectLays(ObjectName)

                Me.PageTitle.Text = Proxy.LoadResString(pobjLayObject.Caption)
                Me.Header.Caption = Me.PageTitle.Text & " Form  "
                If CType(Proxy.GetLayout, CXLayoutFile).GetObjectIcon(pobjLayObject) <> "" Then
                    ' ImageURL receives a whole img tag, not a URL; an icon name of "sup" gives
                    ' <img src="images\sup.gif" />.
                    Me.Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout, CXLayoutFile).GetObjectIcon(pobjLayObject) & ".gif"" />"
                Else
                    Me.Header.ImageURL = ""
                End If

                Dim pblnInsert As Boolean
                Try
                    ' CBool accepts "True", "False" or a number, so "__Insert=1" means insert; a
                    ' value it cannot convert, such as "abc", lands in the Catch and counts as
                    ' edit.
                    pblnInsert = CBool(Request.Params("__Insert"))
                Catch
                    pblnInsert = False
                End Try

                If pblnInsert = True Then
                    ' Insert mode keeps no id and binds nothing, so the form starts blank and the
                    ' saved document carries no old id.
                    Me.ViewState("__Insert") = pblnInsert
                Else
                    ' The id is kept in view state because the save postback has no query string
                    ' of its own.
                    Me.ViewState("SupplierID") = Request.Params("SupplierID")
                    BindData()
                End If
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Supplier"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy

        Get
            Dim pobjProxy As CXMainProxy
            ' The proxy is shared through the application Cache under "MainProxy", so one instance
            ' serves every request until the entry is gone. It is built from the physical path
            ' that MapPath("") returns for the page's folder.
            pobjProxy = Me.Cache("MainProxy")
            If pobjProxy Is Nothing Then
                Me.Cache("MainProxy") = New CXMainProxy(MapPath(""))
                pobjProxy = Me.Cache("MainProxy")
            End If
            Return pobjProxy
        End Get
    End Property

    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        InitRequestObject()

        ' The id travels as text with DataType "System.Int32"; SupplierID=7 gives the condition
        ' SupplierID = 7.
        Dim pobjRange As New VelreLor.Common.BusinessObject.Filters.CXRangeFilter
        pobjRange.ColumnName = "SupplierID"
        pobjRange.DataType = "System.Int32"
        pobjRange.Operator = VelreLor.Common.BusinessObject.Filters.ConditionOperator.Equal
        pobjRange.Value1 = CType(Me.ViewState("SupplierID"), String)

        mobjReq.Filters.Add(pobjRange)

        ' The base BindData runs after the filter is added; the lines below read its result from
        ' the first table of mobjDS.
        MyBase.BindData()
        ' With no row for this id, the list is shown as for a request without one. Null columns
        ' leave their box empty.
        If mobjDS.Tables(0).Rows.Count = 0 Then Server.Transfer("Supplier.aspx")
        ' The null test uses Rows(0) while the value comes from item 0 of the DefaultView; both
        ' name the same row only while that view keeps table order.
        If Not mobjDS.Tables(0).Rows(0).IsNull("Address") Then Me.Supplier___AddressX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("Address"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("City") Then Me.Supplier___CityX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("City"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("CompanyName") Then Me.Supplier___CompanyNameX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("CompanyName"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("ContactName") Then Me.Supplier___ContactNameX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("ContactName"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("ContactTitle") Then Me.Supplier___ContactTitleX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("ContactTitle"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("Country") Then Me.Supplier___CountryX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("Country"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("Fax") Then Me.Supplier___FaxX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("Fax"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("HomePage") Then Me.Supplier___HomePageX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("HomePage"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("Phone") Then Me.Supplier___PhoneX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("Phone"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("PostalCode") Then Me.Supplier___PostalCodeX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("PostalCode"))
        If Not mobjDS.Tables(0).Rows(0).IsNull("Region") Then Me.Supplier___RegionX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("Region"))
        ' SupplierID is numeric, so CStr turns it into text for the label.
        If Not mobjDS.Tables(0).Rows(0).IsNull("SupplierID") Then Me.Supplier___SupplierIDX.Text = CStr(mobjDS.Tables(0).DefaultView.Item(0).Item("SupplierID"))
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim pxmlDoc As New System.Xml.XmlDocument
        Dim pxmlEle As System.Xml.XmlElement
        Dim pxmlInner As System.Xml.XmlElement

        pxmlEle = pxmlDoc.AppendChild(pxmlDoc.CreateElement("root"))

        Dim pblnInsert As Boolean
        Try
            ' On the edit path "__Insert" was never set, and CType of Nothing to Boolean gives
            ' False, so update is chosen; the Catch handles only an entry that cannot be
            ' converted.
            pblnInsert = CType(Me.ViewState("__Insert"), System.Boolean)
        Catch
            pblnInsert = False
        End Try

        If pblnInsert = True Then
            pxmlEle.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
        Else
            pxmlEle.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        End If

        ' Every box is sent, empty ones as val="", so a column that was null and left untouched
        ' goes back as an empty string rather than null.
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("Address"))
        pxmlInner.SetAttribute("val", Me.Supplier___AddressX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("City"))
        pxmlInner.SetAttribute("val", Me.Supplier___CityX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("CompanyName"))
        pxmlInner.SetAttribute("val", Me.Supplier___CompanyNameX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("ContactName"))
        pxmlInner.SetAttribute("val", Me.Supplier___ContactNameX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("ContactTitle"))
        pxmlInner.SetAttribute("val", Me.Supplier___ContactTitleX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("Country"))
        pxmlInner.SetAttribute("val", Me.Supplier___CountryX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("Fax"))
        pxmlInner.SetAttribute("val", Me.Supplier___FaxX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("HomePage"))
        pxmlInner.SetAttribute("val", Me.Supplier___HomePageX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("Phone"))
        pxmlInner.SetAttribute("val", Me.Supplier___PhoneX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("PostalCode"))
        pxmlInner.SetAttribute("val", Me.Supplier___PostalCodeX.Text)
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("Region"))
        pxmlInner.SetAttribute("val", Me.Supplier___RegionX.Text)

        ' The OLD___ element holds the id loaded on the first request, giving the key of the row
        ' to change; in insert mode it holds no id.
        pxmlInner = pxmlEle.AppendChild(pxmlDoc.CreateElement("OLD___SupplierID"))
        pxmlInner.SetAttribute("val", CType(Me.ViewState("SupplierID"), String))

        ' A postback gets a new page instance, so the request object is set up again here before
        ' Save receives the XML as text, shaped as <root UpdateType=...><Address
        ' val="..."/>...<OLD___SupplierID val="7"/></root>.
        InitRequestObject()
        mobjReq.Save(pxmlDoc.InnerXml)
    End Sub
End Class
