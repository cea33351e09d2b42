Imports VelreLor.Windows.Forms
Imports VelreLor.Windows.Controls.DataGrid

Partial Class frmCategory
    Inherits CXMdiChildForm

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
	Friend WithEvents txtCategoryID As System.Windows.Forms.TextBox
	Friend WithEvents lblCategoryID As System.Windows.Forms.Label
	Friend WithEvents tabGrid As System.Windows.Forms.TabControl
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents gd__Product As VelreLor.Windows.Controls.DataGrid.DataGrid
	Friend WithEvents txtCategoryName As System.Windows.Forms.TextBox
    Friend WithEvents lblCategoryName As System.Windows.Forms.Label
	Friend WithEvents picPicture_ As VelreLor.Windows.Controls.CXPicture
	Friend WithEvents lblPicture_ As System.Windows.Forms.Label
	Friend WithEvents tp__Product As System.Windows.Forms.TabPage
	Friend WithEvents pnlMain As System.Windows.Forms.Panel
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtCategoryID = New System.Windows.Forms.TextBox
		Me.lblCategoryID = New System.Windows.Forms.Label
		Me.txtDescription = New System.Windows.Forms.TextBox
		Me.lblDescription = New System.Windows.Forms.Label
		Me.txtCategoryName = New System.Windows.Forms.TextBox
		Me.lblCategoryName = New System.Windows.Forms.Label
		Me.picPicture_ = New VelreLor.Windows.Controls.CXPicture
		Me.lblPicture_ = New System.Windows.Forms.Label
		Me.pnlMain = New System.Windows.Forms.Panel
		Me.gd__Product = New VelreLor.Windows.Controls.DataGrid.DataGrid
		Me.tp__Product = New System.Windows.Forms.TabPage
		Me.tabGrid = New System.Windows.Forms.TabControl
		CType(Me.gd__Product, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtCategoryID
		'
		Me.txtCategoryID.Location = New System.Drawing.Point(138, 10)
		Me.txtCategoryID.Name = "txtCategoryID"
		Me.txtCategoryID.Size = New System.Drawing.Size(225, 21)
		Me.txtCategoryID.TabIndex = 2
		'
		'lblCategoryID
		'
		Me.lblCategoryID.Location = New System.Drawing.Point(10, 12)
		Me.lblCategoryID.Name = "lblCategoryID"
		Me.lblCategoryID.Size = New System.Drawing.Size(121, 17)
		Me.lblCategoryID.TabIndex = 1
		Me.lblCategoryID.Text = "Category ID"
		'
		'txtDescription
		'
		Me.txtDescription.Location = New System.Drawing.Point(138, 32)
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.Size = New System.Drawing.Size(225, 21)
		Me.txtDescription.TabIndex = 4
		Me.txtDescription.Multiline = True
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		'
		'lblDescription
		'
		Me.lblDescription.Location = New System.Drawing.Point(10, 34)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(121, 17)
		Me.lblDescription.TabIndex = 3
		Me.lblDescription.Text = "Description"
		'
		'txtCategoryName
		'
		Me.txtCategoryName.Location = New System.Drawing.Point(138, 53)
		Me.txtCategoryName.Name = "txtCategoryName"
		Me.txtCategoryName.Size = New System.Drawing.Size(225, 21)
		Me.txtCategoryName.TabIndex = 6
		'
		'lblCategoryName
		'
		Me.lblCategoryName.Location = New System.Drawing.Point(10, 56)
		Me.lblCategoryName.Name = "lblCategoryName"
		Me.lblCategoryName.Size = New System.Drawing.Size(121, 17)
		Me.lblCategoryName.TabIndex = 5
		Me.lblCategoryName.Text = "CategoryName"
		'
		'picPicture_
		'
		Me.picPicture_.Location = New System.Drawing.Point(138, 75)
		Me.picPicture_.Name = "picPicture_"
		Me.picPicture_.Size = New System.Drawing.Size(225, 21)
		Me.picPicture_.TabIndex = 8
		'
		'lblPicture_
		'
		Me.lblPicture_.Location = New System.Drawing.Point(10, 77)
		Me.lblPicture_.Name = "lblPicture_"
		Me.lblPicture_.Size = New System.Drawing.Size(121, 17)
		Me.lblPicture_.TabIndex = 7
		Me.lblPicture_.Text = "Picture"
		'
		'pnlMain
		'
		Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtCategoryID, Me.lblCategoryID, Me.txtDescription, Me.lblDescription, Me.txtCategoryName, Me.lblCategoryName, Me.picPicture_, Me.lblPicture_})
		Me.pnlMain.Location = New System.Drawing.Point(0, 0)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(392, 264)
		Me.pnlMain.TabIndex = 0
		Me.pnlMain.TabStop = False
		Me.pnlMain.AutoScroll = True
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
		'
		'gd__Product
		'
		Me.gd__Product.Cursor = System.Windows.Forms.Cursors.Default
		Me.gd__Product.Dock = System.Windows.Forms.DockStyle.Fill
		Me.gd__Product.Name = "Me.gd__Product"
		Me.gd__Product.Size = New System.Drawing.Size(552, 116)
		Me.gd__Product.TabIndex = 100
		'
		'tp__Product
		'
		Me.tp__Product.Controls.AddRange(New System.Windows.Forms.Control() {Me.gd__Product})
		Me.tp__Product.Location = New System.Drawing.Point(0, 0)
		Me.tp__Product.Name = "tp__Product"
		Me.tp__Product.Size = New System.Drawing.Size(392, 264)
		Me.tp__Product.TabIndex = 0
		Me.tp__Product.Text = "Products"
		Me.tp__Product.AutoScroll = True
		'
		'tabGrid
		'
		Me.tabGrid.Controls.AddRange(New System.Windows.Forms.Control() {Me.tp__Product})
		Me.tabGrid.Location = New System.Drawing.Point(0, 0)
		Me.tabGrid.Name = "tabGrid"
		Me.tabGrid.SelectedIndex = 0
		Me.tabGrid.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.tabGrid.Size = New System.Drawing.Size(392, 264)
		Me.tabGrid.TabIndex = 0
		Me.tabGrid.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
		'
		'Category
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(560, 421)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlMain, Me.tabGrid})
		Me.Name = "Category"
		Me.Text = "2044"
		CType(Me.gd__Product, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
