' Binds the fields of the current order row to this form's editing controls, switches those
' controls between editable and read-only, and applies per-field formatting. DataBind reads the
' base class's CurrentRow for the order fields and its DataSource for the OrderDetail table that
' fills the embedded grid. UpdateControlEditStatus and Format push the shared Editable flag and
' the formatting settings to the same set of controls plus the grid. EditRow and DeleteRow look at
' the selected tab of tabGrid and hand the action to the detail grid only when the first tab is
' selected.
Partial Class frmOrder

#Region "Added Code"
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ObjectName = "Order"
        End Get
    End Property

    Public Overrides Sub DataBind()
        ' Every binding below targets this one row view, so all controls show and edit the same
        ' order record.
        Dim drvCurrent As DataRowView

        drvCurrent = CurrentRow

        ' Each control's bindings are cleared before adding, because WinForms rejects a second
        ' binding to the same property; this lets DataBind run again for a new current row.
        cboEmployeeID.DataBindings.Clear()
        cboEmployeeID.DataBindings.Add("SelectedValue", drvCurrent, "EmployeeID")
        dtpOrderDate.DataBindings.Clear()
        ' Date pickers bind through ValueEx rather than the standard Value property, for each of
        ' the three dates.
        dtpOrderDate.DataBindings.Add("ValueEx", drvCurrent, "OrderDate")
        dtpRequiredDate.DataBindings.Clear()
        dtpRequiredDate.DataBindings.Add("ValueEx", drvCurrent, "RequiredDate")
        txtShipCity.DataBindings.Clear()
        txtShipCity.DataBindings.Add("Text", drvCurrent, "ShipCity")
        txtShipName.DataBindings.Clear()
        txtShipName.DataBindings.Add("Text", drvCurrent, "ShipName")
        cboShipVia.DataBindings.Clear()
        cboShipVia.DataBindings.Add("SelectedValue", drvCurrent, "ShipVia")
        txtShipRegion.DataBindings.Clear()
        txtShipRegion.DataBindings.Add("Text", drvCurrent, "ShipRegion")
        txtOrderID.DataBindings.Clear()
        txtOrderID.DataBindings.Add("Text", drvCurrent, "OrderID")
        cpfCustomerID.DataBindings.Clear()
        cpfCustomerID.DataBindings.Add("Text", drvCurrent, "CustomerID")
        dtpShippedDate.DataBindings.Clear()
        dtpShippedDate.DataBindings.Add("ValueEx", drvCurrent, "ShippedDate")
        txtFreight.DataBindings.Clear()
        txtFreight.DataBindings.Add("Text", drvCurrent, "Freight")
        txtShipPostalCode.DataBindings.Clear()
        txtShipPostalCode.DataBindings.Add("Text", drvCurrent, "ShipPostalCode")
        txtShipCountry.DataBindings.Clear()
        txtShipCountry.DataBindings.Add("Text", drvCurrent, "ShipCountry")
        txtShipAddress.DataBindings.Clear()
        txtShipAddress.DataBindings.Add("Text", drvCurrent, "ShipAddress")
        ' The grid is initialized with the application object before it gets a data source, so
        ' that setup is in place when rows arrive.
        gd__OrderDetail.Initialize(mobjApp)
        ' The grid shows the OrderDetail table's DefaultView, so any filter or sort set on that
        ' view carries over to the grid.
        gd__OrderDetail.DataSource = DataSource.Tables("OrderDetail").DefaultView

    End Sub

    Protected Overrides Sub UpdateControlEditStatus()
        ' Each control follows the single Editable flag, and the grid gets the same flag through
        ' its own Editable property.
        cboEmployeeID.Enabled = Editable
        dtpOrderDate.Enabled = Editable
        dtpRequiredDate.Enabled = Editable
        txtShipCity.Enabled = Editable
        txtShipName.Enabled = Editable
        cboShipVia.Enabled = Editable
        txtShipRegion.Enabled = Editable
        txtOrderID.Enabled = Editable
        cpfCustomerID.Enabled = Editable
        dtpShippedDate.Enabled = Editable
        txtFreight.Enabled = Editable
        txtShipPostalCode.Enabled = Editable
        txtShipCountry.Enabled = Editable
        txtShipAddress.Enabled = Editable
        gd__OrderDetail.Editable = Editable
    End Sub
    Public Overrides Sub Format()
        ' Base formatting runs first, then each control is formatted from its field's DataFormat
        ' and Mask settings.
        MyBase.Format()

        FormatControl(cboEmployeeID, "EmployeeID", lblEmployeeID, "DataFormat", "Mask")
        FormatControl(dtpOrderDate, "OrderDate", lblOrderDate, "DataFormat", "Mask")
        FormatControl(dtpRequiredDate, "RequiredDate", lblRequiredDate, "DataFormat", "Mask")
        ' Ship city, postal code, country and address pass no label argument, unlike the other
        ' fields.
        FormatControl(txtShipCity, "ShipCity", , "DataFormat", "Mask")
        FormatControl(txtShipName, "ShipName", lblShipName, "DataFormat", "Mask")
        FormatControl(cboShipVia, "ShipVia", lblShipVia, "DataFormat", "Mask")
        FormatControl(txtShipRegion, "ShipRegion", lblShipRegion, "DataFormat", "Mask")
        FormatControl(txtOrderID, "OrderID", lblOrderID, "DataFormat", "Mask")
        FormatControl(cpfCustomerID, "CustomerID", lblCustomerID, "DataFormat", "Mask")
        FormatControl(dtpShippedDate, "ShippedDate", lblShippedDate, "DataFormat", "Mask")
        FormatControl(txtFreight, "Freight", lblFreight, "DataFormat", "Mask")
        FormatControl(txtShipPostalCode, "ShipPostalCode", , "DataFormat", "Mask")
        FormatControl(txtShipCountry, "ShipCountry", , "DataFormat", "Mask")
        FormatControl(txtShipAddress, "ShipAddress", , "DataFormat", "Mask")
        gd__OrderDetail.FormatGrid()


    End Sub

    Protected Overrides Sub AddRow()
        Dim theTab As Integer

        theTab = tabGrid.SelectedIndex

        Select Case theTab
            Case 0
            Case 1
        End Select
    End Sub

    Protected Overrides Sub EditRow()
        Dim theTab As Integer

        ' Tab index 0 is taken as the order-detail tab, and no other index triggers an action.
        theTab = tabGrid.SelectedIndex

        Select Case theTab
            Case 0
                ' Editing is delegated to the grid, which opens the form for its selected detail
                ' row.
                gd__OrderDetail.LoadObjectForm()
        End Select
    End Sub

    Protected Overrides Sub DeleteRow()
        Dim theTab As Integer

        theTab = tabGrid.SelectedIndex

        Select Case theTab
            Case 0
                ' Deletion is also delegated to the grid for its selected detail row, and any
                ' other tab leaves the call without effect.
                gd__OrderDetail.Delete()
        End Select
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

End Class
