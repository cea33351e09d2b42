' Shows one shipper record for editing, or a blank form for a new shipper, and saves it as an XML
' update document. On the first request, Page_Load sets the title and header from the layout. It
' then either stores the insert flag in ViewState, or stores the requested ShipperID and calls
' BindData, which filters on that ID and copies the first row into the text boxes. btnSave_Click
' later reads both ViewState entries to choose insert or update and to name the original key.
Imports VelreLor.Common.BusinessObject.Filters
Public Class ShipperForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

    Protected Header As SiteHeader
    Protected WithEvents Shipper___PhoneX As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents Shipper___CompanyNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Shipper___ShipperIDX As System.Web.UI.WebControls.Label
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
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not (Page.IsPostBack) Then
            If Request.Params.Count = 0 Then
                ' A request with no parameters carries neither an insert flag nor an ID, so
                ' control moves to the Shipper list page instead.
                Server.Transfer("Shipper.aspx")
            Else
                Dim myLayout As VelreLor.Common.UserInterface.CXObjectLay
                With Proxy
                    myLayout = CType(.GetLayout().CXObjectLays(ObjectName), VelreLor.Common.UserInterface.CXObjectLay)
                    PageTitle.Text = .LoadResString(myLayout.Caption)
                End With
                Header.Caption = PageTitle.Text + " Form  "
                If Proxy.GetLayout().GetObjectIcon(myLayout) <> "" Then
                    ' ImageURL takes ready markup, not a URL, because SiteHeader writes it
                    ' straight into a Literal; an icon name X becomes an img tag pointing at
                    ' images\X.gif.
                    Header.ImageURL = "<img src=""images\" + Proxy.GetLayout().GetObjectIcon(myLayout) + ".gif"" />"
                Else
                    Header.ImageURL = ""
                End If
                Dim isInsert As Boolean
                Try
                    ' Converting the parameter to Boolean fails on text that is not a Boolean
                    ' string, and the Catch then treats the request as an edit; a missing
                    ' parameter converts to False.
                    isInsert = Request.Params("__Insert")
                Catch
                    isInsert = False
                End Try
                If isInsert Then
                    ' Both ViewState entries must survive to the save postback, since
                    ' btnSave_Click reads them there.
                    ViewState("__Insert") = isInsert
                Else
                    ViewState("ShipperID") = Request.Params("ShipperID")
                    BindData()
                End If
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Shipper"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim myProxy As NorthWind.CXMainProxy
            ' The proxy lives in the application Cache, so every page using the MainProxy key
            ' shares one instance, built with this page's mapped path whenever the entry is
            ' missing.
            myProxy = Cache("MainProxy")
            If myProxy Is Nothing Then
                Cache("MainProxy") = New NorthWind.CXMainProxy(MapPath(""))
                myProxy = Cache("MainProxy")
            End If
            Return myProxy
        End Get
    End Property

    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        InitRequestObject()

        Dim myFilter As New CXRangeFilter()
        With myFilter
            .ColumnName = "ShipperID"
            .DataType = "System.Int32"
            .Operator = ConditionOperator.Equal
            .Value1 = ViewState("ShipperID")
        End With
        mobjReq.Filters.Add(myFilter)

        MyBase.BindData()
        ' Only row 0 is used, and a result with no rows has no row 0, so this indexing throws;
        ' null columns leave their text box unchanged.
        If mobjDS.Tables(0).Rows(0).IsNull("CompanyName") = False Then
            Shipper___CompanyNameX.Text = mobjDS.Tables(0).DefaultView(0)("CompanyName")
        End If

        If mobjDS.Tables(0).Rows(0).IsNull("Phone") = False Then
            Shipper___PhoneX.Text = mobjDS.Tables(0).DefaultView(0)("Phone")
        End If


        If mobjDS.Tables(0).Rows(0).IsNull("ShipperID") = False Then
            Shipper___ShipperIDX.Text = mobjDS.Tables(0).DefaultView(0)("ShipperID")
        End If


        Return mobjReq
    End Function


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim xmlUpdateData As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        Dim root As System.Xml.XmlElement = xmlUpdateData.AppendChild(xmlUpdateData.CreateElement("root"))
        Dim isInsert As Boolean
        Try
            isInsert = CBool(ViewState("__Insert"))
        Catch
            isInsert = False
        End Try
        If isInsert Then
            root.SetAttribute("UpdateType", CXUpdateType.cxuInsert)
        Else
            root.SetAttribute("UpdateType", CXUpdateType.cxuUpdate)
        End If

        Dim xmlElement As System.Xml.XmlElement
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("CompanyName"))
        xmlElement.SetAttribute("val", Shipper___CompanyNameX.Text)

        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("Phone"))
        xmlElement.SetAttribute("val", Shipper___PhoneX.Text)
        ' OLD___ShipperID carries the key kept in ViewState by Page_Load, telling the save which
        ' record to change.
        xmlElement = root.AppendChild(xmlUpdateData.CreateElement("OLD___ShipperID"))
        xmlElement.SetAttribute("val", ViewState("ShipperID"))
        InitRequestObject()
        mobjReq.Save(xmlUpdateData.InnerXml)

    End Sub
End Class
