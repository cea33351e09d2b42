' Shows one OrderDetailSN record, chosen by its three keys SerialNumber, ProductID and OrderID, in
' text boxes, and saves it as an insert or an update. The first request reads either the insert
' flag or the keys from the request into ViewState. BindData turns the keys into equality filters
' and fills the boxes. btnSave_Click sends the box values, plus the ViewState keys as OLD___
' values, to mobjReq.Save, then keeps the saved keys so that repeated saves reach the same row. A
' request with no query string or form values, or keys that match no row, goes to the list page
' instead.
Imports VelreLor
Imports VelreLor.Common
Imports VelreLor.Common.UserInterface
Imports VelreLor.ASPNet

Public Class OrderDetailSNForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase
#Region " Web Form Designer Generated Code "

    Protected Header As Global.NorthWind.SiteHeader
    Protected WithEvents OrderDetailSN___SerialNumberX As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents OrderDetailSN___OrderIDX As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents PageTitle As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents OrderDetailSN___ProductIDX As Global.System.Web.UI.WebControls.TextBox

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
        If Page.IsPostBack = False Then
            ' With nothing in the query string or form there is no row to show and no insert flag,
            ' so the list page is displayed.
            If Request.QueryString.Count + Request.Form.Count = 0 Then
                Server.Transfer("OrderDetailSN.aspx")
                Exit Sub
            End If
            Dim objCXMainProxy As IMainProxy = Me.Proxy
            Dim objClass As CXObjectLay = CType(Proxy.GetLayout(), CXLayoutFile).CXObjectLays.Item(ObjectName)
            Dim blnInsert As Boolean
            PageTitle.Text = objCXMainProxy.LoadResString(objClass.Caption)
            Header.Caption = PageTitle.Text & " Form  "

            If CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objClass) <> "" Then
                Header.ImageURL = "<img src=""images\" & CType(Proxy.GetLayout(), CXLayoutFile).GetObjectIcon(objClass) & ".gif"" />"
            Else
                Header.ImageURL = ""
            End If

            'Get the insert parameter and save it in the ViewState
            Try
                ' A missing or unreadable __Insert value leaves blnInsert False, through the Catch
                ' when CBool cannot convert it; "True" in any letter case gives True.
                blnInsert = CBool(Request.Params.Item("__Insert"))
            Catch
                blnInsert = False
            End Try
            ' In insert mode the keys stay unset and the boxes start empty. Otherwise the keys
            ' come from the request and are kept in ViewState, because BindData and btnSave_Click
            ' read them there on later postbacks.
            If blnInsert Then
                ViewState("__Insert") = blnInsert
            Else
                ViewState("SerialNumber") = Request.Params.Item("SerialNumber")
                ViewState("ProductID") = Request.Params.Item("ProductID")
                ViewState("OrderID") = Request.Params.Item("OrderID")
                BindData()
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "OrderDetailSN"
        End Get
    End Property

    Public Overrides ReadOnly Property Proxy() As IMainProxy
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
    ''' Filters on all three keys, each typed as its column, so that the base binding returns the
    ''' matching row. Each non-null key is then copied into its text box; a null leaves that box as
    ''' it was.
    ''' </summary>
    Public Overrides Function BindData() As Common.BusinessObject.BaseClass.IRequestObject
        InitRequestObject()
        Dim objFilter As New Common.BusinessObject.Filters.CXRangeFilter

        With objFilter
            ' SerialNumber is compared as a string, while ProductID and OrderID below are compared
            ' as Int32, although all three values are read from ViewState as strings.
            .ColumnName = "SerialNumber"
            .DataType = "System.String"
            .Operator = Common.BusinessObject.Filters.ConditionOperator.Equal
            .Value1 = CType(ViewState("SerialNumber"), String)
            mobjReq.Filters.Add(objFilter)
        End With

        objFilter = New Common.BusinessObject.Filters.CXRangeFilter
        With objFilter
            .ColumnName = "ProductID"
            .DataType = "System.Int32"
            .Operator = Common.BusinessObject.Filters.ConditionOperator.Equal
            .Value1 = CType(ViewState("ProductID"), String)
            mobjReq.Filters.Add(objFilter)
        End With

        objFilter = New Common.BusinessObject.Filters.CXRangeFilter
        With objFilter
            .ColumnName = "OrderID"
            .DataType = "System.Int32"
            .Operator = Common.BusinessObject.Filters.ConditionOperator.Equal
            .Value1 = CType(ViewState("OrderID"), String)
            mobjReq.Filters.Add(objFilter)
        End With

        ' The three key filters are expected to select exactly one row. If none matches, the list
        ' is shown as for a request without keys.
        MyBase.BindData()
        If mobjDS.Tables(0).Rows.Count = 0 Then Server.Transfer("OrderDetailSN.aspx")
        If Not mobjDS.Tables(0).Rows(0).IsNull("SerialNumber") Then
            OrderDetailSN___SerialNumberX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("SerialNumber"), String)
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("ProductID") Then
            OrderDetailSN___ProductIDX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("ProductID"), String)
        End If
        If Not mobjDS.Tables(0).Rows(0).IsNull("OrderID") Then
            OrderDetailSN___OrderIDX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("OrderID"), String)
        End If
        Return mobjReq
    End Function

    ''' <summary>
    ''' The ViewState flag set in Page_Load chooses insert; a missing flag converts to False, so a
    ''' form opened for an existing row always saves as an update.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim objDoc As New System.Xml.XmlDocument
        Dim objValue As System.Xml.XmlElement
        Dim objRoot As System.Xml.XmlElement
        Dim blnInsert As Boolean

        'Create the update xml  
        objRoot = CType(objDoc.AppendChild(objDoc.CreateElement("root")), System.Xml.XmlElement)
        Try
            blnInsert = CBool(ViewState("__Insert"))
        Catch
            blnInsert = False
        End Try
        If blnInsert Then
            objRoot.SetAttribute("UpdateType", CType(CXUpdateType.cxuInsert, String))
        Else
            objRoot.SetAttribute("UpdateType", CType(CXUpdateType.cxuUpdate, String))
        End If

        ' The new values come from the boxes as typed. The OLD___ values below identify the row as
        ' it was loaded, so an update can change the key fields themselves.
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("SerialNumber")), System.Xml.XmlElement)
        objValue.SetAttribute("val", OrderDetailSN___SerialNumberX.Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("ProductID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", OrderDetailSN___ProductIDX.Text)
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OrderID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", OrderDetailSN___OrderIDX.Text)

        ' On the first save in insert mode these keys were never stored in ViewState.
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___SerialNumber")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("SerialNumber"), String))
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___ProductID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("ProductID"), String))
        objValue = CType(objRoot.AppendChild(objDoc.CreateElement("OLD___OrderID")), System.Xml.XmlElement)
        objValue.SetAttribute("val", CType(ViewState("OrderID"), String))

        InitRequestObject()
        mobjReq.Save(objDoc.InnerXml)
        ' A later save updates the row just saved, found by the keys it was saved with.
        ViewState("__Insert") = False
        ViewState("SerialNumber") = OrderDetailSN___SerialNumberX.Text
        ViewState("ProductID") = OrderDetailSN___ProductIDX.Text
        ViewState("OrderID") = OrderDetailSN___OrderIDX.Text

    End Sub
End Class
