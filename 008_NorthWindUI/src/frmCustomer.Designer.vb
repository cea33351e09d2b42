Partial Class frmCustomer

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
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblContactTitle As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCustomerID As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomerID As System.Windows.Forms.Label
    Friend WithEvents mskFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents mskPhone As System.Windows.Forms.TextBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents mskPostalCode As System.Windows.Forms.TextBox
    Friend WithEvents lblPostalCode As System.Windows.Forms.Label
    Friend WithEvents txtRegion As System.Windows.Forms.TextBox
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Friend WithEvents tpOther___ As System.Windows.Forms.TabPage
    Friend WithEvents mskPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPhone2 As System.Windows.Forms.Label
    Friend WithEvents mskFax2 As System.Windows.Forms.TextBox
    Friend WithEvents lblFax2 As System.Windows.Forms.Label
    Friend WithEvents mskCellPhone As System.Windows.Forms.TextBox
    Friend WithEvents lblCellPhone As System.Windows.Forms.Label
    Friend WithEvents mskCellPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCellPhone2 As System.Windows.Forms.Label
    Friend WithEvents tpGeneral__ As System.Windows.Forms.TabPage
    Friend WithEvents Address__ As System.Windows.Forms.GroupBox
    Friend WithEvents ContactInformation__ As System.Windows.Forms.GroupBox
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactTitle = New System.Windows.Forms.TextBox
        Me.lblContactTitle = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtCustomerID = New System.Windows.Forms.TextBox
        Me.lblCustomerID = New System.Windows.Forms.Label
        Me.mskFax = New System.Windows.Forms.TextBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.mskPhone = New System.Windows.Forms.TextBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.mskPostalCode = New System.Windows.Forms.TextBox
        Me.lblPostalCode = New System.Windows.Forms.Label
        Me.txtRegion = New System.Windows.Forms.TextBox
        Me.lblRegion = New System.Windows.Forms.Label
        Me.mskPhone2 = New System.Windows.Forms.TextBox
        Me.lblPhone2 = New System.Windows.Forms.Label
        Me.mskFax2 = New System.Windows.Forms.TextBox
        Me.lblFax2 = New System.Windows.Forms.Label
        Me.mskCellPhone = New System.Windows.Forms.TextBox
        Me.lblCellPhone = New System.Windows.Forms.Label
        Me.mskCellPhone2 = New System.Windows.Forms.TextBox
        Me.lblCellPhone2 = New System.Windows.Forms.Label
        Me.tpGeneral__ = New System.Windows.Forms.TabPage
        Me.Address__ = New System.Windows.Forms.GroupBox()
        Me.ContactInformation__ = New System.Windows.Forms.GroupBox()
        Me.tpOther___ = New System.Windows.Forms.TabPage
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.SuspendLayout()
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(138, 16)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(225, 21)
        Me.txtAddress.TabIndex = 3
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(10, 18)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(121, 17)
        Me.lblAddress.TabIndex = 2
        Me.lblAddress.Text = "Address"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(138, 38)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(225, 21)
        Me.txtCity.TabIndex = 5
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(10, 40)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(121, 17)
        Me.lblCity.TabIndex = 4
        Me.lblCity.Text = "City"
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
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(138, 41)
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(225, 21)
        Me.txtContactName.TabIndex = 15
        '
        'lblContactName
        '
        Me.lblContactName.Location = New System.Drawing.Point(10, 44)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(121, 17)
        Me.lblContactName.TabIndex = 14
        Me.lblContactName.Text = "Contact Name"
        '
        'txtContactTitle
        '
        Me.txtContactTitle.Location = New System.Drawing.Point(138, 63)
        Me.txtContactTitle.Name = "txtContactTitle"
        Me.txtContactTitle.Size = New System.Drawing.Size(225, 21)
        Me.txtContactTitle.TabIndex = 17
        '
        'lblContactTitle
        '
        Me.lblContactTitle.Location = New System.Drawing.Point(10, 65)
        Me.lblContactTitle.Name = "lblContactTitle"
        Me.lblContactTitle.Size = New System.Drawing.Size(121, 17)
        Me.lblContactTitle.TabIndex = 16
        Me.lblContactTitle.Text = "Contact Title"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(138, 59)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(225, 21)
        Me.txtCountry.TabIndex = 7
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(10, 62)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(121, 17)
        Me.lblCountry.TabIndex = 6
        Me.lblCountry.Text = "Country"
        '
        'txtCustomerID
        '
        Me.txtCustomerID.Location = New System.Drawing.Point(138, 32)
        Me.txtCustomerID.Name = "txtCustomerID"
        Me.txtCustomerID.Size = New System.Drawing.Size(225, 21)
        Me.txtCustomerID.TabIndex = 4
        '
        'lblCustomerID
        '
        Me.lblCustomerID.Location = New System.Drawing.Point(10, 34)
        Me.lblCustomerID.Name = "lblCustomerID"
        Me.lblCustomerID.Size = New System.Drawing.Size(121, 17)
        Me.lblCustomerID.TabIndex = 3
        Me.lblCustomerID.Text = "Customer ID"
        '
        'mskFax
        '
        Me.mskFax.Location = New System.Drawing.Point(138, 85)
        Me.mskFax.Name = "mskFax"
        Me.mskFax.Size = New System.Drawing.Size(225, 21)
        Me.mskFax.TabIndex = 12
        '
        'lblFax
        '
        Me.lblFax.Location = New System.Drawing.Point(10, 88)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(121, 17)
        Me.lblFax.TabIndex = 2097184
        Me.lblFax.Text = "Fax"
        '
        'mskPhone
        '
        Me.mskPhone.Location = New System.Drawing.Point(138, 281)
        Me.mskPhone.Name = "mskPhone"
        Me.mskPhone.Size = New System.Drawing.Size(225, 21)
        Me.mskPhone.TabIndex = 19
        '
        'lblPhone
        '
        Me.lblPhone.Location = New System.Drawing.Point(10, 284)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(121, 17)
        Me.lblPhone.TabIndex = 2097184
        Me.lblPhone.Text = "Phone"
        '
        'mskPostalCode
        '
        Me.mskPostalCode.Location = New System.Drawing.Point(138, 81)
        Me.mskPostalCode.Name = "mskPostalCode"
        Me.mskPostalCode.Size = New System.Drawing.Size(225, 21)
        Me.mskPostalCode.TabIndex = 9
        '
        'lblPostalCode
        '
        Me.lblPostalCode.Location = New System.Drawing.Point(10, 83)
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.Size = New System.Drawing.Size(121, 17)
        Me.lblPostalCode.TabIndex = 8
        Me.lblPostalCode.Text = "Postal Code"
        '
        'txtRegion
        '
        Me.txtRegion.Location = New System.Drawing.Point(138, 259)
        Me.txtRegion.Name = "txtRegion"
        Me.txtRegion.Size = New System.Drawing.Size(225, 21)
        Me.txtRegion.TabIndex = 24
        '
        'lblRegion
        '
        Me.lblRegion.Location = New System.Drawing.Point(10, 262)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(121, 17)
        Me.lblRegion.TabIndex = 23
        Me.lblRegion.Text = "Region"
        '
        'mskPhone2
        '
        Me.mskPhone2.Location = New System.Drawing.Point(138, 303)
        Me.mskPhone2.Name = "mskPhone2"
        Me.mskPhone2.Size = New System.Drawing.Size(225, 21)
        Me.mskPhone2.TabIndex = 20
        '
        'lblPhone2
        '
        Me.lblPhone2.Location = New System.Drawing.Point(10, 306)
        Me.lblPhone2.Name = "lblPhone2"
        Me.lblPhone2.Size = New System.Drawing.Size(121, 17)
        Me.lblPhone2.TabIndex = 2097184
        Me.lblPhone2.Text = "Phone 2"
        '
        'mskFax2
        '
        Me.mskFax2.Location = New System.Drawing.Point(138, 107)
        Me.mskFax2.Name = "mskFax2"
        Me.mskFax2.Size = New System.Drawing.Size(225, 21)
        Me.mskFax2.TabIndex = 13
        '
        'lblFax2
        '
        Me.lblFax2.Location = New System.Drawing.Point(10, 110)
        Me.lblFax2.Name = "lblFax2"
        Me.lblFax2.Size = New System.Drawing.Size(121, 17)
        Me.lblFax2.TabIndex = 2097184
        Me.lblFax2.Text = "Fax 2"
        '
        'mskCellPhone
        '
        Me.mskCellPhone.Location = New System.Drawing.Point(138, 325)
        Me.mskCellPhone.Name = "mskCellPhone"
        Me.mskCellPhone.Size = New System.Drawing.Size(225, 21)
        Me.mskCellPhone.TabIndex = 21
        '
        'lblCellPhone
        '
        Me.lblCellPhone.Location = New System.Drawing.Point(10, 328)
        Me.lblCellPhone.Name = "lblCellPhone"
        Me.lblCellPhone.Size = New System.Drawing.Size(121, 17)
        Me.lblCellPhone.TabIndex = 2097184
        Me.lblCellPhone.Text = "Cell Phone"
        '
        'mskCellPhone2
        '
        Me.mskCellPhone2.Location = New System.Drawing.Point(138, 347)
        Me.mskCellPhone2.Name = "mskCellPhone2"
        Me.mskCellPhone2.Size = New System.Drawing.Size(225, 21)
        Me.mskCellPhone2.TabIndex = 22
        '
        'lblCellPhone2
        '
        Me.lblCellPhone2.Location = New System.Drawing.Point(10, 350)
        Me.lblCellPhone2.Name = "lblCellPhone2"
        Me.lblCellPhone2.Size = New System.Drawing.Size(121, 17)
        Me.lblCellPhone2.TabIndex = 2097184
        Me.lblCellPhone2.Text = "Cell Phone 2"
        '
        'tpGeneral__
        '
        Me.tpGeneral__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCompanyName, Me.lblCompanyName, Me.txtCustomerID, Me.lblCustomerID})
        Me.tpGeneral__.Location = New System.Drawing.Point(0, 0)
        Me.tpGeneral__.Name = "tpGeneral__"
        Me.tpGeneral__.Size = New System.Drawing.Size(392, 264)
        Me.tpGeneral__.TabIndex = 0
        Me.tpGeneral__.Text = "General"
        Me.tpGeneral__.AutoScroll = True
        '
        'Address__
        '
        Me.Address__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtAddress, Me.lblAddress, Me.txtCity, Me.lblCity, Me.txtCountry, Me.lblCountry, Me.mskPostalCode, Me.lblPostalCode})
        Me.Address__.Location = New System.Drawing.Point(10, 10)
        Me.Address__.Name = "Address__"
        Me.Address__.Size = New System.Drawing.Size(381, 109)
        Me.Address__.TabIndex = 0
        Me.Address__.TabStop = False
        Me.Address__.Text = "Address"
        '
        'ContactInformation__
        '
        Me.ContactInformation__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtContactName, Me.lblContactName, Me.txtContactTitle, Me.lblContactTitle, Me.mskFax, Me.lblFax, Me.mskFax2, Me.lblFax2})
        Me.ContactInformation__.Location = New System.Drawing.Point(10, 120)
        Me.ContactInformation__.Name = "ContactInformation__"
        Me.ContactInformation__.Size = New System.Drawing.Size(381, 135)
        Me.ContactInformation__.TabIndex = 11
        Me.ContactInformation__.TabStop = False
        Me.ContactInformation__.Text = "Contact Information"
        '
        'tpOther___
        '
        Me.tpOther___.Controls.AddRange(New System.Windows.Forms.Control() {Me.Address__, Me.ContactInformation__, Me.mskPhone, Me.lblPhone, Me.txtRegion, Me.lblRegion, Me.mskPhone2, Me.lblPhone2, Me.mskCellPhone, Me.lblCellPhone, Me.mskCellPhone2, Me.lblCellPhone2})
        Me.tpOther___.Location = New System.Drawing.Point(0, 0)
        Me.tpOther___.Name = "tpOther___"
        Me.tpOther___.Size = New System.Drawing.Size(392, 264)
        Me.tpOther___.TabIndex = 0
        Me.tpOther___.Text = "Other"
        Me.tpOther___.AutoScroll = True
        '
        'tabMain
        '
        Me.tabMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpGeneral__, Me.tpOther___})
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Size = New System.Drawing.Size(392, 264)
        Me.tabMain.TabIndex = 0
        '
        'frmCustomer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tabMain})
        Me.Name = "Customer"
        Me.Text = "2107"
        Me.ResumeLayout(False)

    End Sub

End Class
