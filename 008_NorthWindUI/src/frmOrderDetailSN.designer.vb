Partial Class frmOrderDetailSN
  Inherits VelreLor.Windows.Forms.CXDialogForm

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents lblProductID As System.Windows.Forms.Label
  Friend WithEvents pnlMain As System.Windows.Forms.Panel
  Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
  Friend WithEvents lblOrderID As System.Windows.Forms.Label
  Friend WithEvents txtProductID As System.Windows.Forms.TextBox
  Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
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
    Me.txtSerialNumber = New System.Windows.Forms.TextBox
    Me.lblSerialNumber = New System.Windows.Forms.Label
    Me.txtProductID = New System.Windows.Forms.TextBox
    Me.lblProductID = New System.Windows.Forms.Label
    Me.txtOrderID = New System.Windows.Forms.TextBox
    Me.lblOrderID = New System.Windows.Forms.Label
    Me.pnlMain = New System.Windows.Forms.Panel
    Me.SuspendLayout()
    '
    'txtSerialNumber
    '
    Me.txtSerialNumber.Location = New System.Drawing.Point(138, 10)
    Me.txtSerialNumber.Name = "txtSerialNumber"
    Me.txtSerialNumber.Size = New System.Drawing.Size(225, 21)
    Me.txtSerialNumber.TabIndex = 2
    '
    'lblSerialNumber
    '
    Me.lblSerialNumber.Location = New System.Drawing.Point(10, 12)
    Me.lblSerialNumber.Name = "lblSerialNumber"
    Me.lblSerialNumber.Size = New System.Drawing.Size(121, 17)
    Me.lblSerialNumber.TabIndex = 1
    Me.lblSerialNumber.Text = "SerialNumber"
    '
    'txtProductID
    '
    Me.txtProductID.Location = New System.Drawing.Point(138, 32)
    Me.txtProductID.Name = "txtProductID"
    Me.txtProductID.Size = New System.Drawing.Size(225, 21)
    Me.txtProductID.TabIndex = 4
    '
    'lblProductID
    '
    Me.lblProductID.Location = New System.Drawing.Point(10, 34)
    Me.lblProductID.Name = "lblProductID"
    Me.lblProductID.Size = New System.Drawing.Size(121, 17)
    Me.lblProductID.TabIndex = 3
    Me.lblProductID.Text = "ProductID"
    '
    'txtOrderID
    '
    Me.txtOrderID.Location = New System.Drawing.Point(138, 53)
    Me.txtOrderID.Name = "txtOrderID"
    Me.txtOrderID.Size = New System.Drawing.Size(225, 21)
    Me.txtOrderID.TabIndex = 6
    '
    'lblOrderID
    '
    Me.lblOrderID.Location = New System.Drawing.Point(10, 56)
    Me.lblOrderID.Name = "lblOrderID"
    Me.lblOrderID.Size = New System.Drawing.Size(121, 17)
    Me.lblOrderID.TabIndex = 5
    Me.lblOrderID.Text = "OrderID"
    '
    'pnlMain
    '
    Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtSerialNumber, Me.lblSerialNumber, Me.txtProductID, Me.lblProductID, Me.txtOrderID, Me.lblOrderID})
    Me.pnlMain.Location = New System.Drawing.Point(0, 0)
    Me.pnlMain.Name = "pnlMain"
    Me.pnlMain.Size = New System.Drawing.Size(392, 264)
    Me.pnlMain.TabIndex = 0
    Me.pnlMain.TabStop = False
    Me.pnlMain.AutoScroll = True
    Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
    '
    'frmOrderDetailSN
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(560, 421)
    Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain})
    Me.Name = "OrderDetailSN"
    Me.Text = "2053"
    Me.ResumeLayout(False)

  End Sub

End Class
