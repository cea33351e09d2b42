Partial Public Class frmProduct

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents txtProductID As System.Windows.Forms.TextBox
    Friend WithEvents tp__OrderDetail As System.Windows.Forms.TabPage
    Friend WithEvents gd__OrderDetail As VelreLor.Windows.Controls.DataGrid.DataGrid
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents txtUnitPrice As System.Windows.Forms.TextBox
    Friend WithEvents lstCategoryID As System.Windows.Forms.ListBox
    Friend WithEvents lblUnitsOnOrder As System.Windows.Forms.Label
    Friend WithEvents chkDiscontinued As System.Windows.Forms.CheckBox
    Friend WithEvents lblCategoryID As System.Windows.Forms.Label
    Friend WithEvents txtProductName As System.Windows.Forms.TextBox
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents txtUnitsOnOrder As System.Windows.Forms.TextBox
    Friend WithEvents txtQuantityPerUnit As System.Windows.Forms.TextBox
    Friend WithEvents lblQuantityPerUnit As System.Windows.Forms.Label
    Friend WithEvents txtReorderLevel As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitsInStock As System.Windows.Forms.Label
    Friend WithEvents lblReorderLevel As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents cboSupplierID As System.Windows.Forms.ComboBox
    Friend WithEvents tabGrid As System.Windows.Forms.TabControl
    Friend WithEvents lblSupplierID As System.Windows.Forms.Label
    Friend WithEvents txtUnitsInStock As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstCategoryID = New System.Windows.Forms.ListBox()
        Me.lblCategoryID = New System.Windows.Forms.Label()
        Me.chkDiscontinued = New System.Windows.Forms.CheckBox()
        Me.txtProductID = New System.Windows.Forms.TextBox()
        Me.lblProductID = New System.Windows.Forms.Label()
        Me.txtProductName = New System.Windows.Forms.TextBox()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.txtQuantityPerUnit = New System.Windows.Forms.TextBox()
        Me.lblQuantityPerUnit = New System.Windows.Forms.Label()
        Me.txtReorderLevel = New System.Windows.Forms.TextBox()
        Me.lblReorderLevel = New System.Windows.Forms.Label()
        Me.cboSupplierID = New System.Windows.Forms.ComboBox()
        Me.lblSupplierID = New System.Windows.Forms.Label()
        Me.txtUnitPrice = New System.Windows.Forms.TextBox()
        Me.lblUnitPrice = New System.Windows.Forms.Label()
        Me.txtUnitsInStock = New System.Windows.Forms.TextBox()
        Me.lblUnitsInStock = New System.Windows.Forms.Label()
        Me.txtUnitsOnOrder = New System.Windows.Forms.TextBox()
        Me.lblUnitsOnOrder = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.gd__OrderDetail = New VelreLor.Windows.Controls.DataGrid.DataGrid()
        Me.tp__OrderDetail = New System.Windows.Forms.TabPage()
        Me.tabGrid = New System.Windows.Forms.TabControl()
        CType(Me.gd__OrderDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstCategoryID
        '
        Me.lstCategoryID.ItemHeight = 12
        Me.lstCategoryID.Location = New System.Drawing.Point(139, 10)
        Me.lstCategoryID.Name = "lstCategoryID"
        Me.lstCategoryID.Size = New System.Drawing.Size(225, 127)
        Me.lstCategoryID.TabIndex = 2
        '
        'lblCategoryID
        '
        Me.lblCategoryID.Location = New System.Drawing.Point(11, 13)
        Me.lblCategoryID.Name = "lblCategoryID"
        Me.lblCategoryID.Size = New System.Drawing.Size(121, 17)
        Me.lblCategoryID.TabIndex = 31
        Me.lblCategoryID.Text = "Category"
        '
        'chkDiscontinued
        '
        Me.chkDiscontinued.Location = New System.Drawing.Point(179, 142)
        Me.chkDiscontinued.Name = "chkDiscontinued"
        Me.chkDiscontinued.Size = New System.Drawing.Size(196, 21)
        Me.chkDiscontinued.TabIndex = 3
        Me.chkDiscontinued.Text = "Discontinued"
        '
        'txtProductID
        '
        Me.txtProductID.Location = New System.Drawing.Point(57, 142)
        Me.txtProductID.Name = "txtProductID"
        Me.txtProductID.Size = New System.Drawing.Size(106, 21)
        Me.txtProductID.TabIndex = 5
        '
        'lblProductID
        '
        Me.lblProductID.Location = New System.Drawing.Point(12, 145)
        Me.lblProductID.Name = "lblProductID"
        Me.lblProductID.Size = New System.Drawing.Size(33, 17)
        Me.lblProductID.TabIndex = 34
        Me.lblProductID.Text = "#"
        '
        'txtProductName
        '
        Me.txtProductName.Location = New System.Drawing.Point(140, 164)
        Me.txtProductName.Name = "txtProductName"
        Me.txtProductName.Size = New System.Drawing.Size(225, 21)
        Me.txtProductName.TabIndex = 7
        '
        'lblProductName
        '
        Me.lblProductName.Location = New System.Drawing.Point(12, 166)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(121, 17)
        Me.lblProductName.TabIndex = 34
        Me.lblProductName.Text = "Product Name"
        '
        'txtQuantityPerUnit
        '
        Me.txtQuantityPerUnit.Location = New System.Drawing.Point(140, 186)
        Me.txtQuantityPerUnit.Name = "txtQuantityPerUnit"
        Me.txtQuantityPerUnit.Size = New System.Drawing.Size(225, 21)
        Me.txtQuantityPerUnit.TabIndex = 9
        '
        'lblQuantityPerUnit
        '
        Me.lblQuantityPerUnit.Location = New System.Drawing.Point(12, 188)
        Me.lblQuantityPerUnit.Name = "lblQuantityPerUnit"
        Me.lblQuantityPerUnit.Size = New System.Drawing.Size(121, 17)
        Me.lblQuantityPerUnit.TabIndex = 35
        Me.lblQuantityPerUnit.Text = "Qty Per Unit"
        '
        'txtReorderLevel
        '
        Me.txtReorderLevel.Location = New System.Drawing.Point(140, 207)
        Me.txtReorderLevel.Name = "txtReorderLevel"
        Me.txtReorderLevel.Size = New System.Drawing.Size(225, 21)
        Me.txtReorderLevel.TabIndex = 11
        '
        'lblReorderLevel
        '
        Me.lblReorderLevel.Location = New System.Drawing.Point(12, 210)
        Me.lblReorderLevel.Name = "lblReorderLevel"
        Me.lblReorderLevel.Size = New System.Drawing.Size(121, 17)
        Me.lblReorderLevel.TabIndex = 36
        Me.lblReorderLevel.Text = "Reorder Level"
        '
        'cboSupplierID
        '
        Me.cboSupplierID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSupplierID.Location = New System.Drawing.Point(140, 229)
        Me.cboSupplierID.Name = "cboSupplierID"
        Me.cboSupplierID.Size = New System.Drawing.Size(225, 21)
        Me.cboSupplierID.TabIndex = 13
        '
        'lblSupplierID
        '
        Me.lblSupplierID.Location = New System.Drawing.Point(12, 231)
        Me.lblSupplierID.Name = "lblSupplierID"
        Me.lblSupplierID.Size = New System.Drawing.Size(121, 17)
        Me.lblSupplierID.TabIndex = 37
        Me.lblSupplierID.Text = "Supplier"
        '
        'txtUnitPrice
        '
        Me.txtUnitPrice.Location = New System.Drawing.Point(140, 251)
        Me.txtUnitPrice.Name = "txtUnitPrice"
        Me.txtUnitPrice.Size = New System.Drawing.Size(225, 21)
        Me.txtUnitPrice.TabIndex = 15
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.Location = New System.Drawing.Point(12, 253)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(121, 17)
        Me.lblUnitPrice.TabIndex = 38
        Me.lblUnitPrice.Text = "Unit Price"
        '
        'txtUnitsInStock
        '
        Me.txtUnitsInStock.Location = New System.Drawing.Point(140, 273)
        Me.txtUnitsInStock.Name = "txtUnitsInStock"
        Me.txtUnitsInStock.Size = New System.Drawing.Size(225, 21)
        Me.txtUnitsInStock.TabIndex = 17
        '
        'lblUnitsInStock
        '
        Me.lblUnitsInStock.Location = New System.Drawing.Point(12, 275)
        Me.lblUnitsInStock.Name = "lblUnitsInStock"
        Me.lblUnitsInStock.Size = New System.Drawing.Size(121, 17)
        Me.lblUnitsInStock.TabIndex = 39
        Me.lblUnitsInStock.Text = "# In Stock"
        '
        'txtUnitsOnOrder
        '
        Me.txtUnitsOnOrder.Location = New System.Drawing.Point(140, 294)
        Me.txtUnitsOnOrder.Name = "txtUnitsOnOrder"
        Me.txtUnitsOnOrder.Size = New System.Drawing.Size(225, 21)
        Me.txtUnitsOnOrder.TabIndex = 19
        '
        'lblUnitsOnOrder
        '
        Me.lblUnitsOnOrder.Location = New System.Drawing.Point(12, 297)
        Me.lblUnitsOnOrder.Name = "lblUnitsOnOrder"
        Me.lblUnitsOnOrder.Size = New System.Drawing.Size(121, 17)
        Me.lblUnitsOnOrder.TabIndex = 40
        Me.lblUnitsOnOrder.Text = "# On Order"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.lstCategoryID, Me.lblCategoryID, Me.chkDiscontinued, Me.txtProductID, Me.lblProductID, Me.txtProductName, Me.lblProductName, Me.txtQuantityPerUnit, Me.lblQuantityPerUnit, Me.txtReorderLevel, Me.lblReorderLevel, Me.cboSupplierID, Me.lblSupplierID, Me.txtUnitPrice, Me.lblUnitPrice, Me.txtUnitsInStock, Me.lblUnitsInStock, Me.txtUnitsOnOrder, Me.lblUnitsOnOrder})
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
        'frmProduct
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain, Me.tabGrid})
        Me.Name = "Product"
        Me.Text = "2081"
        CType(Me.gd__OrderDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
