' Shows one Employees record for editing, or empty fields for a new one, and sends the entered
' values back as XML. On first load, Page_Load uses the cached proxy's layout data to set the page
' title and header icon. It then either marks insert mode in ViewState or stores the EmployeeID
' there and calls BindData. BindData adds an equality filter on EmployeeID to the request object,
' lets the inherited BindData fill mobjDS, and copies non-null columns into the controls. On
' postback, btnSave_Click reads the mode and key back from ViewState, builds an XML document of
' field values and passes it to mobjReq.Save.
Imports VelreLor.ASPNet
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports System.Web.UI.WebControls

Public Class EmployeesForm
    Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Web Form Designer
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' EmployeeID is only displayed; btnSave_Click never reads this label and takes the key from
    ''' ViewState instead.
    ''' </summary>
    Protected WithEvents Employees___EmployeeIDX As System.Web.UI.WebControls.Label
    Protected WithEvents Employees___LastNameX As System.Web.UI.WebControls.TextBox
    Protected Header As Global.NorthWind.SiteHeader
    Protected WithEvents Employees___FirstNameX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___TitleX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___TitleOfCourtesyX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___BirthDateX As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' HireDate is bound through SelectedDate rather than Text, both when loading and when saving.
    ''' </summary>
    Protected WithEvents Employees___HireDateX As Global.NorthWind.CXCalendar
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents Employees___AddressX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___CityX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___RegionX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___PostalCodeX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___CountryX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___HomePhoneX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___ExtensionX As System.Web.UI.WebControls.TextBox
    Protected WithEvents Employees___PhotoX As System.Web.UI.WebControls.TextBox
    Protected WithEvents PageTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Employees___NotesX As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Loaded and saved through SelectedValue, holding the ReportsTo column value.
    ''' </summary>
    Protected WithEvents Employees___ReportsToX As VelreLor.ASPNet.WebControls.DropdownListEx

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        '1. Check the Post back
        If Not Page.IsPostBack Then
            ' With no request parameters there is neither a key nor an insert flag to act on, so
            ' the request goes back to Employees.aspx; Exit Sub keeps the rest of the method from
            ' running.
            If Request.Params.Count = 0 Then
                Server.Transfer("Employees.aspx")
                Exit Sub
            End If

            ' Both lobjProxy and Proxy.GetLayout resolve to the same cached proxy instance.
            Dim lobjProxy As IMainProxy = Proxy
            Dim lobjlayFile As CXLayoutFile = Proxy.GetLayout
            ' The layout entry is looked up by ObjectName, which is "Employees".
            Dim lobjObjectLay As CXObjectLay = lobjlayFile.CXObjectLays.Item(Me.ObjectName)

            Me.PageTitle.Text = lobjProxy.LoadResString((lobjObjectLay.Caption))
            Me.Header.Caption = Me.PageTitle.Text + " Form  "
            ' The header gets img markup, not a bare URL: an icon name of "emp" yields <img
            ' src="images\emp.gif" />; with no icon it is cleared.
            If lobjlayFile.GetObjectIcon((lobjObjectLay)) <> "" Then
                Me.Header.ImageURL = "<img src=""images\" & lobjlayFile.GetObjectIcon((lobjObjectLay)) & ".gif"" />"
            Else
                Me.Header.ImageURL = ""
            End If

            Dim blnInsert As Boolean
            ' "True" or "1" converts to True; a missing or unparsable value ends up False, through
            ' the Catch if the conversion throws.
            Try
                blnInsert = CType(Request.Params.Item("__Insert"), Boolean)
            Catch
                blnInsert = False
            End Try
            If blnInsert Then
                ' Only the flag is kept and BindData is skipped, so every control starts empty for
                ' a new record.
                Me.ViewState("__Insert") = blnInsert
            Else
                ' The key goes into ViewState because btnSave_Click runs on a postback and reads
                ' it from there.
                Me.ViewState("EmployeeID") = Request.Params.Item("EmployeeID")
                '3. Bind Data
                Me.BindData()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Used in Page_Load as the key for the layout lookup.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Employees"
        End Get
    End Property

    ''' <summary>
    ''' One CXMainProxy is shared through the application Cache under "MainProxy", built from
    ''' MapPath("") on first use. It is built again whenever that entry is missing from the Cache.
    ''' </summary>
    Public Overrides ReadOnly Property Proxy() As VelreLor.Common.UserInterface.IMainProxy
        Get
            Dim objProxy As CXMainProxy

            objProxy = CType(Me.Cache.Item("MainProxy"), CXMainProxy)
            If objProxy Is Nothing Then
                Me.Cache.Item("MainProxy") = New CXMainProxy(MapPath(""))
                objProxy = CType(Me.Cache.Item("MainProxy"), CXMainProxy)
            End If

            Return objProxy
        End Get
    End Property

    ''' <summary>
    ''' InitRequestObject must run first so that mobjReq exists before the filter is added.
    ''' </summary>
    Public Overrides Function BindData() As VelreLor.Common.BusinessObject.BaseClass.IRequestObject
        Me.InitRequestObject()

        ' Matches the single row whose Int32 EmployeeID equals the key stored in ViewState; the
        ' key is passed as text in Value1.
        Dim EmployeeID_Filter As New CXRangeFilter()
        EmployeeID_Filter.ColumnName = "EmployeeID"
        EmployeeID_Filter.DataType = "System.Int32"
        EmployeeID_Filter.Operator = VelreLor.Common.BusinessObject.Filters.ConditionOperator.Equal
        EmployeeID_Filter.Value1 = CType(Me.ViewState.Item("EmployeeID"), String)

        ' After the inherited BindData runs, the code below reads the first row of
        ' mobjDS.Tables(0), so at least one row must come back.
        mobjReq.Filters.Add(EmployeeID_Filter)

        '7. Load MTS object
        MyBase.BindData()

        ' Each IsNull test leaves the control at its default for a NULL column, since CType of
        ' DBNull to String would throw.
        If Not (mobjDS.Tables(0).Rows(0).IsNull("EmployeeID")) Then
            Me.Employees___EmployeeIDX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("EmployeeID"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("LastName")) Then
            Me.Employees___LastNameX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("LastName"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("FirstName")) Then
            Me.Employees___FirstNameX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("FirstName"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Title")) Then
            Me.Employees___TitleX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Title"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("TitleOfCourtesy")) Then
            Me.Employees___TitleOfCourtesyX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("TitleOfCourtesy"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("BirthDate")) Then
            ' BirthDate goes into a plain TextBox as converted date text, and btnSave_Click sends
            ' that text back unchanged.
            Me.Employees___BirthDateX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("BirthDate"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("HireDate")) Then
            ' The raw column value is assigned to SelectedDate without an explicit conversion.
            Me.Employees___HireDateX.SelectedDate = mobjDS.Tables(0).DefaultView(0).Item("HireDate")
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Address")) Then
            Me.Employees___AddressX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Address"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("City")) Then
            Me.Employees___CityX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("City"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Region")) Then
            Me.Employees___RegionX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Region"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("PostalCode")) Then
            Me.Employees___PostalCodeX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("PostalCode"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Country")) Then
            Me.Employees___CountryX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Country"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("HomePhone")) Then
            Me.Employees___HomePhoneX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("HomePhone"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Extension")) Then
            Me.Employees___ExtensionX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Extension"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Photo")) Then
            Me.Employees___PhotoX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Photo"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("Notes")) Then
            Me.Employees___NotesX.Text = CType(mobjDS.Tables(0).DefaultView(0).Item("Notes"), String)
        End If
        If Not (mobjDS.Tables(0).Rows(0).IsNull("ReportsTo")) Then
            Me.Employees___ReportsToX.SelectedValue = mobjDS.Tables(0).DefaultView(0).Item("ReportsTo")
        End If
    End Function

    ''' <summary>
    ''' Sends every field as it stands on the form, whether or not it was changed.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim objDoc As New System.Xml.XmlDocument
        ' The result has the form <root UpdateType="n"><LastName val="..."/>...<OLD___EmployeeID
        ' val="..."/></root>, with one child element per field, in this order.
        Dim objRootNode As System.Xml.XmlElement = objDoc.AppendChild(objDoc.CreateElement("root"))

        Dim blnInsert As Boolean
        Try
            ' On a page opened for update, "__Insert" was never stored, so the value is Nothing
            ' and converts to False.
            blnInsert = CType(Me.ViewState.Item("__Insert"), Boolean)
        Catch
            blnInsert = False
        End Try
        If blnInsert Then
            ' CStr of the enum member writes its numeric value, not its name.
            objRootNode.SetAttribute("UpdateType", CStr(CXUpdateType.cxuInsert))
        Else
            objRootNode.SetAttribute("UpdateType", CStr(CXUpdateType.cxuUpdate))
        End If

        Dim objNode As System.Xml.XmlElement = objRootNode.AppendChild(objDoc.CreateElement("LastName"))
        objNode.SetAttribute("val", Me.Employees___LastNameX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("FirstName"))
        objNode.SetAttribute("val", Me.Employees___FirstNameX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Title"))
        objNode.SetAttribute("val", Me.Employees___TitleX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("TitleOfCourtesy"))
        objNode.SetAttribute("val", Me.Employees___TitleOfCourtesyX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("BirthDate"))
        objNode.SetAttribute("val", Me.Employees___BirthDateX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("HireDate"))
        ' Concatenating with an empty string turns the SelectedDate value into text for the
        ' attribute.
        objNode.SetAttribute("val", "" & Me.Employees___HireDateX.SelectedDate)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Address"))
        objNode.SetAttribute("val", Me.Employees___AddressX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("City"))
        objNode.SetAttribute("val", Me.Employees___CityX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Region"))
        objNode.SetAttribute("val", Me.Employees___RegionX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("PostalCode"))
        objNode.SetAttribute("val", Me.Employees___PostalCodeX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Country"))
        objNode.SetAttribute("val", Me.Employees___CountryX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("HomePhone"))
        objNode.SetAttribute("val", Me.Employees___HomePhoneX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Extension"))
        objNode.SetAttribute("val", Me.Employees___ExtensionX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Photo"))
        objNode.SetAttribute("val", Me.Employees___PhotoX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("Notes"))
        objNode.SetAttribute("val", Me.Employees___NotesX.Text)
        objNode = objRootNode.AppendChild(objDoc.CreateElement("ReportsTo"))
        ' The dropdown's SelectedValue is sent as the ReportsTo value.
        objNode.SetAttribute("val", Me.Employees___ReportsToX.SelectedValue)

        ' The stored key travels under OLD___EmployeeID rather than as an editable field. In
        ' insert mode no EmployeeID was ever put in ViewState.
        objNode = objRootNode.AppendChild(objDoc.CreateElement("OLD___EmployeeID"))
        objNode.SetAttribute("val", CType(Me.ViewState.Item("EmployeeID"), String))

        ' Prepares mobjReq for this postback, as BindData does, before Save receives the
        ' document's markup from InnerXml.
        Me.InitRequestObject()
        mobjReq.Save(objDoc.InnerXml)
    End Sub

End Class
