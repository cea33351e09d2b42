Partial Class frmOrderDetailColor
  Inherits VelreLor.Windows.Forms.CXDialogForm

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents cboColor As System.Windows.Forms.ComboBox
  Friend WithEvents lblOrderID As System.Windows.Forms.Label
  Friend WithEvents lblProductID As System.Windows.Forms.Label
  Friend WithEvents lblColor As System.Windows.Forms.Label
  Friend WithEvents txtProductID As System.Windows.Forms.TextBox
  Friend WithEvents txtQty As System.Windows.Forms.TextBox
  Friend WithEvents lblQty As System.Windows.Forms.Label
  Friend WithEvents txtLineID As System.Windows.Forms.TextBox
  Friend WithEvents pnlMain As System.Windows.Forms.Panel
  Friend WithEvents lblLineID As System.Windows.Forms.Label
  Friend WithEvents txtOrderID As System.Windows.Forms.TextBox
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Public Sub New()
    MyBase.New()

    'This call is required by the designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.

  End Sub

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.cboColor = New System.Windows.Forms.ComboBox
    Me.lblColor = New System.Windows.Forms.Label
    Me.txtOrderID = New System.Windows.Forms.TextBox
    Me.lblOrderID = New System.Windows.Forms.Label
    Me.txtProductID = New System.Windows.Forms.TextBox
    Me.lblProductID = New System.Windows.Forms.Label
    Me.txtQty = New System.Windows.Forms.TextBox
    Me.lblQty = New System.Windows.Forms.Label
    Me.txtLineID = New System.Windows.Forms.TextBox
    Me.lblLineID = New System.Windows.Forms.Label
    Me.pnlMain = New System.Windows.Forms.Panel
    Me.SuspendLayout()
    '
    'cboColor
    '
    Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboColor.Location = New System.Drawing.Point(138, 10)
    Me.cboColor.Name = "cboColor"
    Me.cboColor.Size = New System.Drawing.Size(225, 21)
    Me.cboColor.TabIndex = 2
    '
    'lblColor
    '
    Me.lblColor.Location = New System.Drawing.Point(10, 12)
    Me.lblColor.Name = "lblColor"
    Me.lblColor.Size = New System.Drawing.Size(121, 17)
    Me.lblColor.TabIndex = 1
    Me.lblColor.Text = "Color"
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
    Me.lblOrderID.Text = "OrderID"
    '
    'txtProductID
    '
    Me.txtProductID.Location = New System.Drawing.Point(138, 53)
    Me.txtProductID.Name = "txtProductID"
    Me.txtProductID.Size = New System.Drawing.Size(225, 21)
    Me.txtProductID.TabIndex = 6
    '
    'lblProductID
    '
    Me.lblProductID.Location = New System.Drawing.Point(10, 56)
    Me.lblProductID.Name = "lblProductID"
    Me.lblProductID.Size = New System.Drawing.Size(121, 17)
    Me.lblProductID.TabIndex = 5
    Me.lblProductID.Text = "ProductID"
    '
    'txtQty
    '
    Me.txtQty.Location = New System.Drawing.Point(138, 75)
    Me.txtQty.Name = "txtQty"
    Me.txtQty.Size = New System.Drawing.Size(225, 21)
    Me.txtQty.TabIndex = 8
    '
    'lblQty
    '
    Me.lblQty.Location = New System.Drawing.Point(10, 77)
    Me.lblQty.Name = "lblQty"
    Me.lblQty.Size = New System.Drawing.Size(121, 17)
    Me.lblQty.TabIndex = 7
    Me.lblQty.Text = "Qty"
    '
    'txtLineID
    '
    Me.txtLineID.Location = New System.Drawing.Point(138, 97)
    Me.txtLineID.Name = "txtLineID"
    Me.txtLineID.Size = New System.Drawing.Size(225, 21)
    Me.txtLineID.TabIndex = 10
    '
    'lblLineID
    '
    Me.lblLineID.Location = New System.Drawing.Point(10, 99)
    Me.lblLineID.Name = "lblLineID"
    Me.lblLineID.Size = New System.Drawing.Size(121, 17)
    Me.lblLineID.TabIndex = 9
    Me.lblLineID.Text = "Line ID"
    '
    'pnlMain
    '
    Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboColor, Me.lblColor, Me.txtOrderID, Me.lblOrderID, Me.txtProductID, Me.lblProductID, Me.txtQty, Me.lblQty, Me.txtLineID, Me.lblLineID})
    Me.pnlMain.Location = New System.Drawing.Point(0, 0)
    Me.pnlMain.Name = "pnlMain"
    Me.pnlMain.Size = New System.Drawing.Size(392, 264)
    Me.pnlMain.TabIndex = 0
    Me.pnlMain.TabStop = False
    Me.pnlMain.AutoScroll = True
    Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
    '
    'frmOrderDetailColor
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(560, 421)
    Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain})
    Me.Name = "OrderDetailColor"
    Me.Text = "2058"
    Me.ResumeLayout(False)

  End Sub

End Class
