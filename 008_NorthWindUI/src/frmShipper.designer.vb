Imports VelreLor.Windows.Forms
Imports VelreLor.Common.BusinessObject

Partial Class frmShipper
    Inherits VelreLor.Windows.Forms.CXDialogForm

    Friend WithEvents txtShipperID As System.Windows.Forms.TextBox
    Friend WithEvents lblShipperID As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.txtShipperID = New System.Windows.Forms.TextBox()
        Me.lblShipperID = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(138, 10)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(225, 21)
        Me.txtCompanyName.TabIndex = 2
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Location = New System.Drawing.Point(10, 12)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(121, 17)
        Me.lblCompanyName.TabIndex = 1
        Me.lblCompanyName.Text = "Company Name"
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(138, 32)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(225, 21)
        Me.txtPhone.TabIndex = 4
        '
        'lblPhone
        '
        Me.lblPhone.Location = New System.Drawing.Point(10, 34)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(121, 17)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "Phone"
        '
        'txtShipperID
        '
        Me.txtShipperID.Location = New System.Drawing.Point(138, 53)
        Me.txtShipperID.Name = "txtShipperID"
        Me.txtShipperID.Size = New System.Drawing.Size(225, 21)
        Me.txtShipperID.TabIndex = 6
        '
        'lblShipperID
        '
        Me.lblShipperID.Location = New System.Drawing.Point(10, 56)
        Me.lblShipperID.Name = "lblShipperID"
        Me.lblShipperID.Size = New System.Drawing.Size(121, 17)
        Me.lblShipperID.TabIndex = 5
        Me.lblShipperID.Text = "#"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCompanyName, Me.lblCompanyName, Me.txtPhone, Me.lblPhone, Me.txtShipperID, Me.lblShipperID})
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(392, 264)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TabStop = False
        Me.pnlMain.AutoScroll = True
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'frmShipper
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain})
        Me.Name = "Shipper"
        Me.Text = "2048"
        Me.ResumeLayout(False)

    End Sub

End Class
