Partial Public Class frmOrderDetail
    Inherits VelreLor.Windows.Forms.CXDialogForm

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
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents tabGrid As System.Windows.Forms.TabControl
    Friend WithEvents txtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents lblDiscount As System.Windows.Forms.Label
    Friend WithEvents cboProductID As System.Windows.Forms.ComboBox
    Friend WithEvents lblOrderID As System.Windows.Forms.Label
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents txtQuantity As System.Windows.Forms.TextBox
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents txtUnitPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderID As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents tp__OrderDetailSN As System.Windows.Forms.TabPage
    Friend WithEvents gd__OrderDetailSN As VelreLor.Windows.Controls.DataGrid.DataGrid
    Friend WithEvents tp__OrderDetailColor As System.Windows.Forms.TabPage
    Friend WithEvents gd__OrderDetailColor As VelreLor.Windows.Controls.DataGrid.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.txtOrderID = New System.Windows.Forms.TextBox()
        Me.lblOrderID = New System.Windows.Forms.Label()
        Me.cboProductID = New System.Windows.Forms.ComboBox()
        Me.lblProductID = New System.Windows.Forms.Label()
        Me.txtQuantity = New System.Windows.Forms.TextBox()
        Me.lblQuantity = New System.Windows.Forms.Label()
        Me.txtUnitPrice = New System.Windows.Forms.TextBox()
        Me.lblUnitPrice = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.gd__OrderDetailSN = New VelreLor.Windows.Controls.DataGrid.DataGrid()
        Me.tp__OrderDetailSN = New System.Windows.Forms.TabPage()
        Me.gd__OrderDetailColor = New VelreLor.Windows.Controls.DataGrid.DataGrid()
        Me.tp__OrderDetailColor = New System.Windows.Forms.TabPage()
        Me.tabGrid = New System.Windows.Forms.TabControl()
        CType(Me.gd__OrderDetailSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gd__OrderDetailColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDiscount
        '
        Me.txtDiscount.Location = New System.Drawing.Point(138, 10)
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.Size = New System.Drawing.Size(225, 21)
        Me.txtDiscount.TabIndex = 2
        '
        'lblDiscount
        '
        Me.lblDiscount.Location = New System.Drawing.Point(10, 12)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.Size = New System.Drawing.Size(121, 17)
        Me.lblDiscount.TabIndex = 1
        Me.lblDiscount.Text = "Discount"
        '
        'txtOrderID
        '
        Me.txtOrderID.Location = New System.Drawing.Point(138, 32)
        Me.txtOrderID.Name = "txtOrderID"
        Me.txtOrderID.Size = New System.Drawing.Size(225, 21)
        Me.txtOrderID.TabIndex = 4
        '
        'lblOrderID
        '
        Me.lblOrderID.Location = New System.Drawing.Point(10, 34)
        Me.lblOrderID.Name = "lblOrderID"
        Me.lblOrderID.Size = New System.Drawing.Size(121, 17)
        Me.lblOrderID.TabIndex = 3
        Me.lblOrderID.Text = "Order ID"
        '
        'cboProductID
        '
        Me.cboProductID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductID.Location = New System.Drawing.Point(138, 53)
        Me.cboProductID.Name = "cboProductID"
        Me.cboProductID.Size = New System.Drawing.Size(225, 21)
        Me.cboProductID.TabIndex = 6
        '
        'lblProductID
        '
        Me.lblProductID.Location = New System.Drawing.Point(10, 56)
        Me.lblProductID.Name = "lblProductID"
        Me.lblProductID.Size = New System.Drawing.Size(121, 17)
        Me.lblProductID.TabIndex = 5
        Me.lblProductID.Text = "Product"
        '
        'txtQuantity
        '
        Me.txtQuantity.Location = New System.Drawing.Point(138, 75)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(225, 21)
        Me.txtQuantity.TabIndex = 8
        '
        'lblQuantity
        '
        Me.lblQuantity.Location = New System.Drawing.Point(10, 77)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(121, 17)
        Me.lblQuantity.TabIndex = 7
        Me.lblQuantity.Text = "Quantity"
        '
        'txtUnitPrice
        '
        Me.txtUnitPrice.Location = New System.Drawing.Point(138, 97)
        Me.txtUnitPrice.Name = "txtUnitPrice"
        Me.txtUnitPrice.Size = New System.Drawing.Size(225, 21)
        Me.txtUnitPrice.TabIndex = 10
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.Location = New System.Drawing.Point(10, 99)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(121, 17)
        Me.lblUnitPrice.TabIndex = 9
        Me.lblUnitPrice.Text = "Unit Price"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtDiscount, Me.lblDiscount, Me.txtOrderID, Me.lblOrderID, Me.cboProductID, Me.lblProductID, Me.txtQuantity, Me.lblQuantity, Me.txtUnitPrice, Me.lblUnitPrice})
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(392, 264)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TabStop = False
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        '
        'gd__OrderDetailSN
        '
        Me.gd__OrderDetailSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.gd__OrderDetailSN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gd__OrderDetailSN.Name = "Me.gd__OrderDetailSN"
        Me.gd__OrderDetailSN.Size = New System.Drawing.Size(552, 116)
        Me.gd__OrderDetailSN.TabIndex = 100
        '
        'tp__OrderDetailSN
        '
        Me.tp__OrderDetailSN.Controls.AddRange(New System.Windows.Forms.Control() {Me.gd__OrderDetailSN})
        Me.tp__OrderDetailSN.Location = New System.Drawing.Point(0, 0)
        Me.tp__OrderDetailSN.Name = "tp__OrderDetailSN"
        Me.tp__OrderDetailSN.Size = New System.Drawing.Size(392, 264)
        Me.tp__OrderDetailSN.TabIndex = 0
        Me.tp__OrderDetailSN.Text = "Order Detail Serial Numbers"
        Me.tp__OrderDetailSN.AutoScroll = True
        '
        'gd__OrderDetailColor
        '
        Me.gd__OrderDetailColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.gd__OrderDetailColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gd__OrderDetailColor.Name = "Me.gd__OrderDetailColor"
        Me.gd__OrderDetailColor.Size = New System.Drawing.Size(552, 116)
        Me.gd__OrderDetailColor.TabIndex = 100
        '
        'tp__OrderDetailColor
        '
        Me.tp__OrderDetailColor.Controls.AddRange(New System.Windows.Forms.Control() {Me.gd__OrderDetailColor})
        Me.tp__OrderDetailColor.Location = New System.Drawing.Point(0, 0)
        Me.tp__OrderDetailColor.Name = "tp__OrderDetailColor"
        Me.tp__OrderDetailColor.Size = New System.Drawing.Size(392, 264)
        Me.tp__OrderDetailColor.TabIndex = 0
        Me.tp__OrderDetailColor.Text = "Order Detail Colors"
        Me.tp__OrderDetailColor.AutoScroll = True
        '
        'tabGrid
        '
        Me.tabGrid.Controls.AddRange(New System.Windows.Forms.Control() {Me.tp__OrderDetailSN, Me.tp__OrderDetailColor})
        Me.tabGrid.Location = New System.Drawing.Point(0, 0)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.SelectedIndex = 0
        Me.tabGrid.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tabGrid.Size = New System.Drawing.Size(392, 264)
        Me.tabGrid.TabIndex = 0
        Me.tabGrid.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        '
        'frmOrderDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain, Me.tabGrid})
        Me.Name = "OrderDetail"
        Me.Text = "2074"
        CType(Me.gd__OrderDetailSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gd__OrderDetailColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
