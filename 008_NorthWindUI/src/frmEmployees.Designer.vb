<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEmployees
    Inherits VelreLor.Windows.Forms.CXMdiChildForm

#Region "Windows Form Designer Generated Code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblPostalCode As System.Windows.Forms.Label
    Friend WithEvents txtEmployeeID As System.Windows.Forms.TextBox
    Friend WithEvents lblEmployeeID As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitleOfCourtesy As System.Windows.Forms.TextBox
    Friend WithEvents lblTitleOfCourtesy As System.Windows.Forms.Label
    Friend WithEvents tpGeneral__ As System.Windows.Forms.TabPage
    Friend WithEvents dtpBirthDate As VelreLor.Windows.Controls.CXDateTimePicker
    Friend WithEvents lblBirthDate As System.Windows.Forms.Label
    Friend WithEvents dtpHireDate As VelreLor.Windows.Controls.CXDateTimePicker
    Friend WithEvents tpOther___ As System.Windows.Forms.TabPage
    Friend WithEvents lblHireDate As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents cogRegion As System.Windows.Forms.TextBox
    Friend WithEvents txtPostalCode As System.Windows.Forms.TextBox
    Friend WithEvents txtHomePhone As System.Windows.Forms.TextBox
    Friend WithEvents tpContact__ As System.Windows.Forms.TabPage
    Friend WithEvents lblHomePhone As System.Windows.Forms.Label
    Friend WithEvents txtExtension As System.Windows.Forms.TextBox
    Friend WithEvents lblExtension As System.Windows.Forms.Label
    Friend WithEvents tpCompany__ As System.Windows.Forms.TabPage
    Friend WithEvents picPhoto As VelreLor.Windows.Controls.CXPicture
    Friend WithEvents lblPhoto As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblReportsTo As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents lstReportsTo As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtEmployeeID = New System.Windows.Forms.TextBox
        Me.lblEmployeeID = New System.Windows.Forms.Label
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.lblLastName = New System.Windows.Forms.Label
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtTitleOfCourtesy = New System.Windows.Forms.TextBox
        Me.lblTitleOfCourtesy = New System.Windows.Forms.Label
        Me.dtpBirthDate = New VelreLor.Windows.Controls.CXDateTimePicker
        Me.lblBirthDate = New System.Windows.Forms.Label
        Me.dtpHireDate = New VelreLor.Windows.Controls.CXDateTimePicker
        Me.lblHireDate = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.cogRegion = New System.Windows.Forms.TextBox
        Me.txtPostalCode = New System.Windows.Forms.TextBox
        Me.lblPostalCode = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.lblCountry = New System.Windows.Forms.Label
        Me.txtHomePhone = New System.Windows.Forms.TextBox
        Me.lblHomePhone = New System.Windows.Forms.Label
        Me.txtExtension = New System.Windows.Forms.TextBox
        Me.lblExtension = New System.Windows.Forms.Label
        Me.picPhoto = New VelreLor.Windows.Controls.CXPicture
        Me.lblPhoto = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.lstReportsTo = New System.Windows.Forms.ListBox
        Me.lblReportsTo = New System.Windows.Forms.Label
        Me.tpGeneral__ = New System.Windows.Forms.TabPage
        Me.tpCompany__ = New System.Windows.Forms.TabPage
        Me.tpContact__ = New System.Windows.Forms.TabPage
        Me.tpOther___ = New System.Windows.Forms.TabPage
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.SuspendLayout()
        '
        'txtEmployeeID
        '
        Me.txtEmployeeID.Location = New System.Drawing.Point(138, 10)
        Me.txtEmployeeID.Name = "txtEmployeeID"
        Me.txtEmployeeID.Size = New System.Drawing.Size(225, 21)
        Me.txtEmployeeID.TabIndex = 2
        '
        'lblEmployeeID
        '
        Me.lblEmployeeID.Location = New System.Drawing.Point(10, 12)
        Me.lblEmployeeID.Name = "lblEmployeeID"
        Me.lblEmployeeID.Size = New System.Drawing.Size(121, 17)
        Me.lblEmployeeID.TabIndex = 1
        Me.lblEmployeeID.Text = "#"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(138, 32)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(225, 21)
        Me.txtLastName.TabIndex = 4
        '
        'lblLastName
        '
        Me.lblLastName.Location = New System.Drawing.Point(10, 34)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(121, 17)
        Me.lblLastName.TabIndex = 3
        Me.lblLastName.Text = "Last Name"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(138, 53)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(225, 21)
        Me.txtFirstName.TabIndex = 6
        '
        'lblFirstName
        '
        Me.lblFirstName.Location = New System.Drawing.Point(10, 56)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(121, 17)
        Me.lblFirstName.TabIndex = 5
        Me.lblFirstName.Text = "First Name"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(138, 75)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(225, 21)
        Me.txtTitle.TabIndex = 8
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(10, 77)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(121, 17)
        Me.lblTitle.TabIndex = 7
        Me.lblTitle.Text = "Title"
        '
        'txtTitleOfCourtesy
        '
        Me.txtTitleOfCourtesy.Location = New System.Drawing.Point(138, 97)
        Me.txtTitleOfCourtesy.Name = "txtTitleOfCourtesy"
        Me.txtTitleOfCourtesy.Size = New System.Drawing.Size(225, 21)
        Me.txtTitleOfCourtesy.TabIndex = 10
        '
        'lblTitleOfCourtesy
        '
        Me.lblTitleOfCourtesy.Location = New System.Drawing.Point(10, 99)
        Me.lblTitleOfCourtesy.Name = "lblTitleOfCourtesy"
        Me.lblTitleOfCourtesy.Size = New System.Drawing.Size(121, 17)
        Me.lblTitleOfCourtesy.TabIndex = 9
        Me.lblTitleOfCourtesy.Text = "Title Of Courtesy"
        '
        'dtpBirthDate
        '
        Me.dtpBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.dtpBirthDate.Location = New System.Drawing.Point(138, 118)
        Me.dtpBirthDate.Name = "dtpBirthDate"
        Me.dtpBirthDate.Size = New System.Drawing.Size(225, 21)
        Me.dtpBirthDate.ShowCheckBox = True
        Me.dtpBirthDate.ShowUpDown = False
        Me.dtpBirthDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.dtpBirthDate.TabIndex = 12
        '
        'lblBirthDate
        '
        Me.lblBirthDate.Location = New System.Drawing.Point(10, 121)
        Me.lblBirthDate.Name = "lblBirthDate"
        Me.lblBirthDate.Size = New System.Drawing.Size(121, 17)
        Me.lblBirthDate.TabIndex = 11
        Me.lblBirthDate.Text = "Birth Date"
        '
        'dtpHireDate
        '
        Me.dtpHireDate.Location = New System.Drawing.Point(138, 10)
        Me.dtpHireDate.Name = "dtpHireDate"
        Me.dtpHireDate.Size = New System.Drawing.Size(225, 21)
        Me.dtpHireDate.ShowCheckBox = True
        Me.dtpHireDate.TabIndex = 2
        Me.dtpHireDate.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        '
        'lblHireDate
        '
        Me.lblHireDate.Location = New System.Drawing.Point(10, 12)
        Me.lblHireDate.Name = "lblHireDate"
        Me.lblHireDate.Size = New System.Drawing.Size(121, 17)
        Me.lblHireDate.TabIndex = 1
        Me.lblHireDate.Text = "Hire Date"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(138, 10)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(225, 21)
        Me.txtAddress.TabIndex = 2
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(10, 12)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(121, 17)
        Me.lblAddress.TabIndex = 1
        Me.lblAddress.Text = "Address"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(138, 32)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(225, 21)
        Me.txtCity.TabIndex = 4
        '
        'lblCity
        '
        Me.lblCity.Location = New System.Drawing.Point(10, 34)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(121, 17)
        Me.lblCity.TabIndex = 3
        Me.lblCity.Text = "City"
        '
        'cogRegion
        '
        Me.cogRegion.Location = New System.Drawing.Point(10, 53)
        Me.cogRegion.Name = "cogRegion"
        Me.cogRegion.Size = New System.Drawing.Size(353, 103)
        Me.cogRegion.TabIndex = 12
        '
        'txtPostalCode
        '
        Me.txtPostalCode.Location = New System.Drawing.Point(138, 157)
        Me.txtPostalCode.Name = "txtPostalCode"
        Me.txtPostalCode.Size = New System.Drawing.Size(225, 21)
        Me.txtPostalCode.TabIndex = 14
        '
        'lblPostalCode
        '
        Me.lblPostalCode.Location = New System.Drawing.Point(10, 160)
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.Size = New System.Drawing.Size(121, 17)
        Me.lblPostalCode.TabIndex = 13
        Me.lblPostalCode.Text = "Postal Code"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(138, 179)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(225, 21)
        Me.txtCountry.TabIndex = 16
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(10, 181)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(121, 17)
        Me.lblCountry.TabIndex = 15
        Me.lblCountry.Text = "Country"
        '
        'txtHomePhone
        '
        Me.txtHomePhone.Location = New System.Drawing.Point(138, 201)
        Me.txtHomePhone.Name = "txtHomePhone"
        Me.txtHomePhone.Size = New System.Drawing.Size(225, 21)
        Me.txtHomePhone.TabIndex = 18
        '
        'lblHomePhone
        '
        Me.lblHomePhone.Location = New System.Drawing.Point(10, 203)
        Me.lblHomePhone.Name = "lblHomePhone"
        Me.lblHomePhone.Size = New System.Drawing.Size(121, 17)
        Me.lblHomePhone.TabIndex = 17
        Me.lblHomePhone.Text = "Home Phone"
        '
        'txtExtension
        '
        Me.txtExtension.Location = New System.Drawing.Point(138, 32)
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(225, 21)
        Me.txtExtension.TabIndex = 4
        '
        'lblExtension
        '
        Me.lblExtension.Location = New System.Drawing.Point(10, 34)
        Me.lblExtension.Name = "lblExtension"
        Me.lblExtension.Size = New System.Drawing.Size(121, 17)
        Me.lblExtension.TabIndex = 3
        Me.lblExtension.Text = "Extension"
        '
        'picPhoto
        '
        Me.picPhoto.Location = New System.Drawing.Point(138, 131)
        Me.picPhoto.Name = "picPhoto"
        Me.picPhoto.Size = New System.Drawing.Size(225, 215)
        Me.picPhoto.TabIndex = 7
        '
        'lblPhoto
        '
        Me.lblPhoto.Location = New System.Drawing.Point(10, 133)
        Me.lblPhoto.Name = "lblPhoto"
        Me.lblPhoto.Size = New System.Drawing.Size(121, 17)
        Me.lblPhoto.TabIndex = 67
        Me.lblPhoto.Text = "Photo"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(138, 140)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(225, 21)
        Me.txtNotes.TabIndex = 14
        Me.txtNotes.Multiline = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(10, 142)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(121, 17)
        Me.lblNotes.TabIndex = 13
        Me.lblNotes.Text = "Notes"
        '
        'lstReportsTo
        '
        Me.lstReportsTo.ItemHeight = 12
        Me.lstReportsTo.Location = New System.Drawing.Point(138, 56)
        Me.lstReportsTo.Name = "lstReportsTo"
        Me.lstReportsTo.Size = New System.Drawing.Size(225, 72)
        Me.lstReportsTo.TabIndex = 9
        '
        'lblReportsTo
        '
        Me.lblReportsTo.Location = New System.Drawing.Point(10, 58)
        Me.lblReportsTo.Name = "lblReportsTo"
        Me.lblReportsTo.Size = New System.Drawing.Size(121, 17)
        Me.lblReportsTo.TabIndex = 69
        Me.lblReportsTo.Text = "Reports To"
        '
        'tpGeneral__
        '
        Me.tpGeneral__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtEmployeeID, Me.lblEmployeeID, Me.txtLastName, Me.lblLastName, Me.txtFirstName, Me.lblFirstName, Me.txtTitle, Me.lblTitle, Me.txtTitleOfCourtesy, Me.lblTitleOfCourtesy, Me.dtpBirthDate, Me.lblBirthDate, Me.txtNotes, Me.lblNotes})
        Me.tpGeneral__.Location = New System.Drawing.Point(0, 0)
        Me.tpGeneral__.Name = "tpGeneral__"
        Me.tpGeneral__.Size = New System.Drawing.Size(392, 264)
        Me.tpGeneral__.TabIndex = 0
        Me.tpGeneral__.Text = "General"
        Me.tpGeneral__.AutoScroll = True
        '
        'tpCompany__
        '
        Me.tpCompany__.Controls.AddRange(New System.Windows.Forms.Control() {Me.dtpHireDate, Me.lblHireDate, Me.txtExtension, Me.lblExtension, Me.picPhoto, Me.lblPhoto, Me.lstReportsTo, Me.lblReportsTo})
        Me.tpCompany__.Location = New System.Drawing.Point(0, 0)
        Me.tpCompany__.Name = "tpCompany__"
        Me.tpCompany__.Size = New System.Drawing.Size(392, 264)
        Me.tpCompany__.TabIndex = 0
        Me.tpCompany__.Text = "Company"
        Me.tpCompany__.AutoScroll = True
        '
        'tpContact__
        '
        Me.tpContact__.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtAddress, Me.lblAddress, Me.txtCity, Me.lblCity, Me.cogRegion, Me.txtPostalCode, Me.lblPostalCode, Me.txtCountry, Me.lblCountry, Me.txtHomePhone, Me.lblHomePhone})
        Me.tpContact__.Location = New System.Drawing.Point(0, 0)
        Me.tpContact__.Name = "tpContact__"
        Me.tpContact__.Size = New System.Drawing.Size(392, 264)
        Me.tpContact__.TabIndex = 0
        Me.tpContact__.Text = "Contact"
        Me.tpContact__.AutoScroll = True
        '
        'tpOther___
        '
        Me.tpOther___.Controls.AddRange(New System.Windows.Forms.Control() {})
        Me.tpOther___.Location = New System.Drawing.Point(0, 0)
        Me.tpOther___.Name = "tpOther___"
        Me.tpOther___.Size = New System.Drawing.Size(392, 264)
        Me.tpOther___.TabIndex = 0
        Me.tpOther___.Text = "Other"
        Me.tpOther___.AutoScroll = True
        '
        'tabMain
        '
        Me.tabMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpGeneral__, Me.tpCompany__, Me.tpContact__, Me.tpOther___})
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Size = New System.Drawing.Size(392, 264)
        Me.tabMain.TabIndex = 0
        '
        'frmEmployees
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(560, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tabMain})
        Me.Name = "Employees"
        Me.Text = "2120"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
