' Shows one Customer record for editing or inserting, and saves it back. On the first request,
' Page_Load sets the title and header icon from the layout it gets through Proxy. It then either
' records insert mode or stores the requested CustomerID in ViewState and calls BindData, which
' filters the request object on that key, lets the base class fill mobjDS and copies each non-null
' column into its text box. btnSave_Click turns the text boxes into an XML document carrying the
' update type and the previous key, and passes it to mobjReq.Save. ViewState carries the insert
' flag and the key between postbacks.
Imports VelreLor.Common
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.ASPNet.WebForm

Public Class CustomerForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

#Region " Web Form Designer Generated Code "

    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    ''' <summary>
    ''' Page_Load sets Caption and ImageURL, and ImageURL receives a whole img tag or an empty
    ''' string rather than a bare URL.
    ''' </summary>
    Protected Header As SiteHeader
    ''' <summary>
    ''' Each Customer___...X box is tied to one column: BindData fills it from that column (spelled
    ''' with spaces for Phone 2, Fax 2, Cell Phone and Cell Phone 2) and btnSave_Click writes it
    ''' under an element named for the column without spaces.
    ''' </summary>
    Protected WithEvents Customer___AddressX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CityX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CompanyNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___ContactNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___ContactTitleX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CountryX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CustomerIDX As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Customer___FaxX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___PhoneX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___PostalCodeX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___RegionX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___Phone2X As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___Fax2X As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CellPhoneX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Customer___CellPhone2X As System.Web.UI.WebControls.TextBox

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
        ' Setup runs only on the first request; on postbacks the mode and key come from ViewState
        ' and the boxes keep their posted text, so BindData is not rerun over the user's edits.
        If Not Page.IsPostBack Then
            Dim bInsert As Boolean
            Dim objObjectLay As CXObjectLay

            'Customer Form
            If Request.Params.Count = 0 Then
                ' With an empty Request.Params there is neither a key nor an insert flag to act
                ' on, so the page hands the request over to Customer.aspx.
                Server.Transfer("Customer.aspx")
                Exit Sub
            End If

            'Page Title
            objObjectLay = Proxy.GetLayout.CXObjectLays(Me.ObjectName)
            PageTitle.Text = Proxy.LoadResString(objObjectLay.Caption)
            ' For example, a caption resolving to "Customer" gives the header text "Customer Form
            ' ".
            Header.Caption = PageTitle.Text & " Form  "
            If Proxy.GetLayout.GetObjectIcon(objObjectLay) <> "" Then
                ' An icon name such as "cust" gives <img src="images\cust.gif" />; an empty name
                ' leaves the header without an image.
                Header.ImageURL = "<img src=""images\" & Proxy.GetLayout.GetObjectIcon(objObjectLay) & ".gif"" />"
            Else
                Header.ImageURL = ""
            End If

            Try
                ' Uses VB string-to-Boolean conversion: "True" or "1" gives insert mode, a missing
                ' parameter converts to False, and text such as "yes" throws and falls to the
                ' Catch, which also gives False.
                bInsert = CType(Request.Params("__Insert"), Boolean)
            Catch
                bInsert = False
            End Try

            'Sets Insert/Edit Mode
            If bInsert = True Then
                ' Only the flag is kept in insert mode; no key is stored and no data is bound, so
                ' the boxes start empty.
                ViewState("__Insert") = bInsert
            Else
                'gets the PrimaryKey
                ViewState("CustomerID") = Request.Params("CustomerID")
                'Binds Data on textboxes
                BindData()
            End If
        End If
    End Sub

    ' Property To Set Resource Names
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ' The layout lookup in Page_Load uses this value as its key.
            ObjectName = "Customer"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim objMainProxy As CXMainProxy

            ' A single CXMainProxy is kept in the application Cache under "MainProxy" and shared
            ' by all requests; it is built only when the cache has none, using MapPath("") as its
            ' path.
            objMainProxy = CType(Cache("MainProxy"), CXMainProxy)
            If objMainProxy Is Nothing Then
                Cache("MainProxy") = New CXMainProxy(MapPath(""))
                objMainProxy = CType(Cache("MainProxy"), CXMainProxy)
            End If

            Proxy = objMainProxy
        End Get
    End Property

    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        Dim objFilterPK As CXRangeFilter

        'Add Filters Values
        InitRequestObject()
        With mobjReq
            objFilterPK = New CXRangeFilter
            With objFilterPK
                ' A string equality filter on CustomerID, so the base BindData should load at most
                ' the one customer whose key is in ViewState.
                .ColumnName = "CustomerID"
                .DataType = "System.String"
                .Operator = ConditionOperator.Equal
                .Value1 = ViewState("CustomerID")
            End With
            .Filters.Add(objFilterPK)
        End With

        'fill binders
        MyBase.BindData()

        'fill formulary controls
        If Not mobjDS.Tables(0).Rows(0).IsNull("Address") Then
            Customer___AddressX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Address")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("City") Then
            Customer___CityX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("City")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("CompanyName") Then
            Customer___CompanyNameX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("CompanyName")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("ContactName") Then
            Customer___ContactNameX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("ContactName")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("ContactTitle") Then
            Customer___ContactTitleX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("ContactTitle")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Country") Then
            Customer___CountryX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Country")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("CustomerID") Then
            Customer___CustomerIDX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("CustomerID")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Fax") Then
            Customer___FaxX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Fax")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Phone") Then
            Customer___PhoneX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Phone")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("PostalCode") Then
            Customer___PostalCodeX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("PostalCode")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Region") Then
            Customer___RegionX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Region")
        End If

        ' These column names contain spaces, unlike the XML element names used for the same fields
        ' when saving.
        If Not mobjDS.Tables(0).Rows(0).IsNull("Phone 2") Then
            Customer___Phone2X.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Phone 2")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Fax 2") Then
            Customer___Fax2X.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Fax 2")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Cell Phone") Then
            Customer___CellPhoneX.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Cell Phone")
        End If

        If Not mobjDS.Tables(0).Rows(0).IsNull("Cell Phone 2") Then
            Customer___CellPhone2X.Text = mobjDS.Tables(0).DefaultView.Item(0).Item("Cell Phone 2")
        End If

        ' Returns the same request object that now carries the key filter.
        Return mobjReq
    End Function

    ''' <summary>
    ''' Builds &lt;root UpdateType="..."&gt; with one child element per field, each holding its text
    ''' in a "val" attribute, followed by OLD___CustomerID, and passes the markup to mobjReq.Save.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim bInsert As Boolean
        Dim objXMLDoc As System.Xml.XmlDocument
        Dim objRoot As System.Xml.XmlElement
        Dim objFieldElement As System.Xml.XmlElement

        'Generate XMLDoc
        objXMLDoc = New System.Xml.XmlDocument
        ' AppendChild returns an XmlNode, and it is assigned to an XmlElement variable through an
        ' implicit narrowing conversion, as are the field elements below.
        objRoot = objXMLDoc.AppendChild(objXMLDoc.CreateElement("root"))

        'Update Type
        Try
            ' In edit mode "__Insert" was never set, so the ViewState lookup gives Nothing, which
            ' converts to False.
            bInsert = CType(ViewState.Item("__Insert"), Boolean)
        Catch
            bInsert = False
        End Try

        If bInsert Then
            ' SetAttribute takes a string, so the CXUpdateType value is converted to text
            ' implicitly.
            objRoot.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
        Else
            objRoot.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        End If

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Address"))
        objFieldElement.SetAttribute("val", Customer___AddressX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("City"))
        objFieldElement.SetAttribute("val", Customer___CityX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("CompanyName"))
        objFieldElement.SetAttribute("val", Customer___CompanyNameX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("ContactName"))
        objFieldElement.SetAttribute("val", Customer___ContactNameX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("ContactTitle"))
        objFieldElement.SetAttribute("val", Customer___ContactTitleX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Country"))
        objFieldElement.SetAttribute("val", Customer___CountryX.Text)

        ' CustomerID is an editable box, so the key typed here may differ from the one the record
        ' was opened with; the previous key goes in OLD___CustomerID below.
        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("CustomerID"))
        objFieldElement.SetAttribute("val", Customer___CustomerIDX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Fax"))
        objFieldElement.SetAttribute("val", Customer___FaxX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Phone"))
        objFieldElement.SetAttribute("val", Customer___PhoneX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("PostalCode"))
        objFieldElement.SetAttribute("val", Customer___PostalCodeX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Region"))
        objFieldElement.SetAttribute("val", Customer___RegionX.Text)

        ' XML element names cannot contain spaces, so Phone2, Fax2, CellPhone and CellPhone2 stand
        ' for the columns named with spaces in BindData.
        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Phone2"))
        objFieldElement.SetAttribute("val", Customer___Phone2X.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("Fax2"))
        objFieldElement.SetAttribute("val", Customer___Fax2X.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("CellPhone"))
        objFieldElement.SetAttribute("val", Customer___CellPhoneX.Text)

        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("CellPhone2"))
        objFieldElement.SetAttribute("val", Customer___CellPhone2X.Text)

        'Secondary Key
        objFieldElement = objRoot.AppendChild(objXMLDoc.CreateElement("OLD___CustomerID"))
        ' The key the page was opened with is sent separately from the editable CustomerID box. On
        ' the first save of an insert it was never stored in ViewState.
        objFieldElement.SetAttribute("val", ViewState("CustomerID"))

        ' The request object is initialised again before saving, since this runs on a postback
        ' where BindData was not called.
        InitRequestObject()
        ' InnerXml passes the whole document as a markup string, with the root element and its
        ' field children in the order appended above.
        mobjReq.Save(objXMLDoc.InnerXml)
        ' A later save updates the row just saved, found by the key it was saved with.
        ViewState("__Insert") = False
        ViewState("CustomerID") = Customer___CustomerIDX.Text
    End Sub

End Class
