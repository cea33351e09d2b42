Option Strict Off
Option Explicit On

Partial Class frmOrder
#Region "Windows Form Designer generated code "
    Inherits VelreLor.Windows.Forms.CXMDIChildForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cboEmployeeID As System.Windows.Forms.ComboBox
    Friend WithEvents dtpOrderDate As VelreLor.Windows.Controls.CXDateTimePicker
    Friend WithEvents lblOrderDate As System.Windows.Forms.Label
    Friend WithEvents dtpRequiredDate As VelreLor.Windows.Controls.CXDateTimePicker
    Friend WithEvents lblRequiredDate As System.Windows.Forms.Label
    Friend WithEvents txtShipCity As System.Windows.Forms.TextBox
    Friend WithEvents lblEmployeeID As System.Windows.Forms.Label
    Friend WithEvents txtShipName As System.Windows.Forms.TextBox
    Friend WithEvents lblShipName As System.Windows.Forms.Label
    Friend WithEvents cboShipVia As System.Windows.Forms.ComboBox
    Friend WithEvents lblShipVia As System.Windows.Forms.Label
    Friend WithEvents txtShipRegion As System.Windows.Forms.TextBox
    Friend WithEvents lblShipRegion As System.Windows.Forms.Label
    Friend WithEvents tabGrid As System.Windows.Forms.TabControl
    Friend WithEvents txtOrderID As System.Windows.Forms.TextBox
    Friend WithEvents lblOrderID As System.Windows.Forms.Label
    Friend WithEvents cpfCustomerID As VelreLor.Windows.Controls.CXPromptForm
    Friend WithEvents dtpShippedDate As VelreLor.Windows.Controls.CXDateTimePicker
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblShippedDate As System.Windows.Forms.Label
    Friend WithEvents lblCustomerID As VelreLor.Windows.Controls.CXCaption
    Friend WithEvents txtFreight As System.Windows.Forms.TextBox
    Friend WithEvents lblFreight As System.Windows.Forms.Label
    Friend WithEvents txtShipPostalCode As System.Windows.Forms.TextBox
    Friend WithEvents txtShipCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtShipAddress As System.Windows.Forms.TextBox
    Friend WithEvents ShippingDetails__ As System.Windows.Forms.GroupBox
    Friend WithEvents tp__OrderDetail As System.Windows.Forms.TabPage
    Friend WithEvents gd__OrderDetail As VelreLor.Windows.Controls.DataGrid.DataGrid
#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.cboEmployeeID = New System.Windows.Forms.ComboBox
        Me.lblEmployeeID = New System.Windows.Forms.Label
        Me.dtpOrderDate = New VelreLor.Windows.Controls.CXDateTimePicker
        Me.lblOrderDate = New System.Windows.Forms.Label
        Me.dtpRequiredDate = New VelreLor.Windows.Controls.CXDateTimePicker
        Me.lblRequiredDate = New System.Windows.Forms.Label
        Me.txtShipCity = New System.Windows.Forms.TextBox
        Me.txtShipName = New System.Windows.Forms.TextBox
        Me.lblShipName = New System.Windows.Forms.Label
        Me.cboShipVia = New System.Windows.Forms.ComboBox
        Me.lblShipVia = New System.Windows.Forms.Label
        Me.txtShipRegion = New System.Windows.Forms.TextBox
        Me.lblShipRegion = New System.Windows.Forms.Label
        Me.txtOrderID = New System.Windows.Forms.TextBox
        Me.lblOrderID = New System.Windows.Forms.Label
        Me.cpfCustomerID = New VelreLor.Windows.Controls.CXPromptForm
        Me.lblCustomerID = New VelreLor.Windows.Controls.CXCaption
        Me.dtpShippedDate = New VelreLor.Windows.Controls.CXDateTimePicker
        Me.lblShippedDate = New System.Windows.Forms.Label
        Me.txtFreight = New System.Windows.Forms.TextBox
        Me.lblFreight = New System.Windows.Forms.Label
        Me.txtShipPostalCode = New System.Windows.Forms.TextBox
        Me.txtShipCountry = New System.Windows.Forms.TextBox
        Me.txtShipAddress = New System.Windows.Forms.TextBox
        Me.ShippingDetails__ = New System.Windows.Forms.GroupBox
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.gd__OrderDetail = New VelreLor.Windows.Controls.DataGrid.DataGrid
        Me.tp__OrderDetail = New System.Windows.Forms.TabPage
        Me.tabGrid = New System.Windows.Forms.TabControl
        CType(Me.gd__OrderDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboEmployeeID
        '
        Me.cboEmployeeID.Location = New System.Drawing.Point(261, 5)
        Me.cboEmployeeID.Name = "cboEmployeeID"
        Me.cboEmployeeID.Size = New System.Drawing.Size(191, 21)
        Me.cboEmployeeID.TabIndex = 43
        '
        'lblEmployeeID
        '
        Me.lblEmployeeID.Location = New System.Drawing.Point(192, 6)
        Me.lblEmployeeID.Name = "lblEmployeeID"
        Me.lblEmployeeID.Size = New System.Drawing.Size(59, 17)
        Me.lblEmployeeID.TabIndex = 42
        Me.lblEmployeeID.Text = "Employee"
        '
        'dtpOrderDate
        '
        Me.dtpOrderDate.Location = New System.Drawing.Point(113, 81)
        Me.dtpOrderDate.Name = "dtpOrderDate"
        Me.dtpOrderDate.Size = New System.Drawing.Size(225, 21)
        Me.dtpOrderDate.ShowCheckBox = True
        Me.dtpOrderDate.TabIndex = 36
        Me.dtpOrderDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        '
        'lblOrderDate
        '
        Me.lblOrderDate.Location = New System.Drawing.Point(13, 84)
        Me.lblOrderDate.Name = "lblOrderDate"
        Me.lblOrderDate.Size = New System.Drawing.Size(85, 17)
        Me.lblOrderDate.TabIndex = 44
        Me.lblOrderDate.Text = "Order Date"
        '
        'dtpRequiredDate
        '
        Me.dtpRequiredDate.Location = New System.Drawing.Point(113, 60)
        Me.dtpRequiredDate.Name = "dtpRequiredDate"
        Me.dtpRequiredDate.Size = New System.Drawing.Size(225, 21)
        Me.dtpRequiredDate.ShowCheckBox = True
        Me.dtpRequiredDate.TabIndex = 46
        Me.dtpRequiredDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        '
        'lblRequiredDate
        '
        Me.lblRequiredDate.Location = New System.Drawing.Point(13, 64)
        Me.lblRequiredDate.Name = "lblRequiredDate"
        Me.lblRequiredDate.Size = New System.Drawing.Size(85, 17)
        Me.lblRequiredDate.TabIndex = 45
        Me.lblRequiredDate.Text = "Required Date"
        '
        'txtShipCity
        '
        Me.txtShipCity.Location = New System.Drawing.Point(83, 116)
        Me.txtShipCity.Name = "txtShipCity"
        Me.txtShipCity.Size = New System.Drawing.Size(156, 21)
        Me.txtShipCity.TabIndex = 3
        '
        'txtShipName
        '
        Me.txtShipName.Location = New System.Drawing.Point(101, 45)
        Me.txtShipName.Name = "txtShipName"
        Me.txtShipName.Size = New System.Drawing.Size(225, 21)
        Me.txtShipName.TabIndex = 5
        '
        'lblShipName
        '
        Me.lblShipName.Location = New System.Drawing.Point(14, 48)
        Me.lblShipName.Name = "lblShipName"
        Me.lblShipName.Size = New System.Drawing.Size(78, 17)
        Me.lblShipName.TabIndex = 48
        Me.lblShipName.Text = "Ship Name"
        '
        'cboShipVia
        '
        Me.cboShipVia.Location = New System.Drawing.Point(101, 67)
        Me.cboShipVia.Name = "cboShipVia"
        Me.cboShipVia.Size = New System.Drawing.Size(225, 21)
        Me.cboShipVia.TabIndex = 7
        '
        'lblShipVia
        '
        Me.lblShipVia.Location = New System.Drawing.Point(14, 69)
        Me.lblShipVia.Name = "lblShipVia"
        Me.lblShipVia.Size = New System.Drawing.Size(78, 17)
        Me.lblShipVia.TabIndex = 49
        Me.lblShipVia.Text = "Ship Via"
        '
        'txtShipRegion
        '
        Me.txtShipRegion.Location = New System.Drawing.Point(101, 89)
        Me.txtShipRegion.Name = "txtShipRegion"
        Me.txtShipRegion.Size = New System.Drawing.Size(225, 21)
        Me.txtShipRegion.TabIndex = 9
        '
        'lblShipRegion
        '
        Me.lblShipRegion.Location = New System.Drawing.Point(14, 91)
        Me.lblShipRegion.Name = "lblShipRegion"
        Me.lblShipRegion.Size = New System.Drawing.Size(78, 17)
        Me.lblShipRegion.TabIndex = 50
        Me.lblShipRegion.Text = "ShipRegion"
        '
        'txtOrderID
        '
        Me.txtOrderID.Location = New System.Drawing.Point(82, 7)
        Me.txtOrderID.Name = "txtOrderID"
        Me.txtOrderID.Size = New System.Drawing.Size(99, 21)
        Me.txtOrderID.TabIndex = 29
        '
        'lblOrderID
        '
        Me.lblOrderID.Location = New System.Drawing.Point(12, 10)
        Me.lblOrderID.Name = "lblOrderID"
        Me.lblOrderID.Size = New System.Drawing.Size(52, 17)
        Me.lblOrderID.TabIndex = 51
        Me.lblOrderID.Text = "OrderID"
        '
        'cpfCustomerID
        '
        Me.cpfCustomerID.Location = New System.Drawing.Point(91, 27)
        Me.cpfCustomerID.Name = "cpfCustomerID"
        Me.cpfCustomerID.Size = New System.Drawing.Size(360, 21)
        Me.cpfCustomerID.TabIndex = 32
        '
        'lblCustomerID
        '
        Me.lblCustomerID.Location = New System.Drawing.Point(11, 29)
        Me.lblCustomerID.Name = "lblCustomerID"
        Me.lblCustomerID.Size = New System.Drawing.Size(73, 17)
        Me.lblCustomerID.TabIndex = 52
        '
        'dtpShippedDate
        '
        Me.dtpShippedDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.dtpShippedDate.Location = New System.Drawing.Point(101, 23)
        Me.dtpShippedDate.Name = "dtpShippedDate"
        Me.dtpShippedDate.Size = New System.Drawing.Size(225, 21)
        Me.dtpShippedDate.ShowCheckBox = True
        Me.dtpShippedDate.ShowUpDown = False
        Me.dtpShippedDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.dtpShippedDate.TabIndex = 11
        '
        'lblShippedDate
        '
        Me.lblShippedDate.Location = New System.Drawing.Point(14, 26)
        Me.lblShippedDate.Name = "lblShippedDate"
        Me.lblShippedDate.Size = New System.Drawing.Size(78, 17)
        Me.lblShippedDate.TabIndex = 53
        Me.lblShippedDate.Text = "Shipped Date"
        '
        'txtFreight
        '
        Me.txtFreight.Location = New System.Drawing.Point(349, 133)
        Me.txtFreight.Name = "txtFreight"
        Me.txtFreight.Size = New System.Drawing.Size(107, 21)
        Me.txtFreight.TabIndex = 34
        '
        'lblFreight
        '
        Me.lblFreight.Location = New System.Drawing.Point(351, 114)
        Me.lblFreight.Name = "lblFreight"
        Me.lblFreight.Size = New System.Drawing.Size(97, 17)
        Me.lblFreight.TabIndex = 54
        Me.lblFreight.Text = "Freight"
        '
        'txtShipPostalCode
        '
        Me.txtShipPostalCode.Location = New System.Drawing.Point(9, 116)
        Me.txtShipPostalCode.Name = "txtShipPostalCode"
        Me.txtShipPostalCode.Size = New System.Drawing.Size(73, 21)
        Me.txtShipPostalCode.TabIndex = 13
        '
        'txtShipCountry
        '
        Me.txtShipCountry.Location = New System.Drawing.Point(242, 116)
        Me.txtShipCountry.Name = "txtShipCountry"
        Me.txtShipCountry.Size = New System.Drawing.Size(84, 21)
        Me.txtShipCountry.TabIndex = 15
        '
        'txtShipAddress
        '
        Me.txtShipAddress.Location = New System.Drawing.Point(9, 138)
        Me.txtShipAddress.Name = "txtShipAddress"
        Me.txtShipAddress.Size = New System.Drawing.Size(317, 47)
        Me.txtShipAddress.TabIndex = 17
        '
        'ShippingDetails__
        '
        Me.ShippingDetails__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtShipCity, Me.txtShipName, Me.lblShipName, Me.cboShipVia, Me.lblShipVia, Me.txtShipRegion, Me.lblShipRegion, Me.dtpShippedDate, Me.lblShippedDate, Me.txtShipPostalCode, Me.txtShipCountry, Me.txtShipAddress})
        Me.ShippingDetails__.Location = New System.Drawing.Point(10, 105)
        Me.ShippingDetails__.Name = "ShippingDetails__"
        Me.ShippingDetails__.Size = New System.Drawing.Size(332, 196)
        Me.ShippingDetails__.TabIndex = 0
        Me.ShippingDetails__.TabStop = False
        Me.ShippingDetails__.Text = "Shipping Details"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboEmployeeID, Me.lblEmployeeID, Me.dtpOrderDate, Me.lblOrderDate, Me.dtpRequiredDate, Me.lblRequiredDate, Me.txtOrderID, Me.lblOrderID, Me.cpfCustomerID, Me.lblCustomerID, Me.txtFreight, Me.lblFreight, Me.ShippingDetails__})
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(392, 264)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TabStop = False
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        '
        'gd__OrderDetail
        '
        Me.gd__OrderDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.gd__OrderDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gd__OrderDetail.Name = "Me.gd__OrderDetail"
        Me.gd__OrderDetail.Size = New System.Drawing.Size(552, 116)
        Me.gd__OrderDetail.TabIndex = 100
        '
        'tp__OrderDetail
        '
        Me.tp__OrderDetail.Controls.AddRange(New System.Windows.Forms.Control() {Me.gd__OrderDetail})
        Me.tp__OrderDetail.Location = New System.Drawing.Point(0, 0)
        Me.tp__OrderDetail.Name = "tp__OrderDetail"
        Me.tp__OrderDetail.Size = New System.Drawing.Size(392, 264)
        Me.tp__OrderDetail.TabIndex = 0
        Me.tp__OrderDetail.Text = "Order Details "
        Me.tp__OrderDetail.AutoScroll = True
        '
        'tabGrid
        '
        Me.tabGrid.Controls.AddRange(New System.Windows.Forms.Control() {Me.tp__OrderDetail})
        Me.tabGrid.Location = New System.Drawing.Point(0, 0)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.SelectedIndex = 0
        Me.tabGrid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tabGrid.Size = New System.Drawing.Size(392, 264)
        Me.tabGrid.TabIndex = 0
        Me.tabGrid.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        '
        'frmOrder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain, Me.tabGrid})
        Me.Name = "Order"
        Me.Text = "2065"
        CType(Me.gd__OrderDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
