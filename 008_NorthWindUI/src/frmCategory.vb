Imports VelreLor.Windows.Forms
Imports VelreLor.DataTypes
Imports VelreLor.Windows.Controls.DataGrid

Public Class frmCategory

	Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ObjectName = "Category"
        End Get
    End Property

    Public Overrides Sub DataBind()

        ''****************************************************************
        ''Description: Bind the data to the user control box
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        Dim objRow As DataRowView = CurrentRow

        ' Clearing first lets DataBind run more than once, since WinForms throws if a second
        ' binding is added to the same property. Each pair then rebinds to the current row.
        Me.txtCategoryID.DataBindings.Clear()
        Me.txtCategoryID.DataBindings.Add("Text", objRow, "CategoryID")
        Me.txtDescription.DataBindings.Clear()
        Me.txtDescription.DataBindings.Add("Text", objRow, "Description")
        Me.txtCategoryName.DataBindings.Clear()
        Me.txtCategoryName.DataBindings.Add("Text", objRow, "CategoryName")
        Me.picPicture_.DataBindings.Clear()
        ' The picture control binds through its Value property, not Text.
        ' The picture writes its own changes to the row, so the binding only shows the column.
        Me.picPicture_.DataBindings.Add("Value", objRow, "Picture", False, DataSourceUpdateMode.Never)

        ' The grid is initialized with mobjApp before it is given rows.
        Me.gd__Product.Initialize(mobjApp)
        ' This shows the whole Product table's default view and applies no filter for objRow here,
        ' so the product list is whatever the DataSource's Product table holds.
        Me.gd__Product.DataSource = DataSource.Tables("Product").DefaultView
    End Sub

    Protected Overrides Sub UpdateControlEditStatus()

        ''****************************************************************
        ''Description: Control Enable/Disable based on Editable Status
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        Me.txtCategoryID.Enabled = Editable
        Me.txtDescription.Enabled = Editable
        Me.txtCategoryName.Enabled = Editable
        Me.picPicture_.Enabled = Editable

        ' The products grid follows the form's edit state, so products are locked whenever the
        ' fields are.
        Me.gd__Product.Editable = Editable
    End Sub

    Public Overrides Sub Format()

        ''****************************************************************
        ''Description: Sets the Format for each control
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        MyBase.Format()

        'Format most controls
        FormatControl(Me.txtCategoryID, "CategoryID", Me.lblCategoryID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        ' The second argument must match the column name bound in DataBind. Keep both in step if a
        ' column is renamed.
        FormatControl(Me.txtDescription, "Description", Me.lblDescription, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtCategoryName, "CategoryName", Me.lblCategoryName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.picPicture_, "Picture_", Me.lblPicture_, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")

        'Format the grids

        Me.gd__Product.FormatGrid()
    End Sub

    Protected Overrides Sub AddRow()

        ''****************************************************************
        ''Description: Parent tells the child to add a row, pass it down
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        'get the currently selected tab (get the name of the tab)
        Dim intTabIndex As Integer = Me.tabGrid.SelectedIndex


        ' The branches here key on the tab's position, not its name, so reordering the pages in
        ' tabGrid changes which command reaches which grid.
        Select Case intTabIndex
            Case 1
        End Select
    End Sub

    Protected Overrides Sub EditRow()

        ''****************************************************************
        ''Description: Parent tells the child to edit a row, pass it down
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        'get the currently selected tab (get the name of the tab)
        Dim intTabIndex As Integer = Me.tabGrid.SelectedIndex


        'if the tab is not the main tab, then try to pass the row command to the corresponding
        ' Grid.  (example: they were on "Products" tab.  Get the "Products" DataGrid to open
        ' the selected product)
        Select Case intTabIndex
            Case 0
                Me.gd__Product.LoadObjectForm()
        End Select

    End Sub

    Protected Overrides Sub DeleteRow()

        ''****************************************************************
        ''Description: Parent tells the child to delete a row, pass it down
        ''parameters: None
        ''returns:  None
        ''****************************************************************

        'get the currently selected tab (get the name of the tab)
        Dim intTabIndex As Integer = Me.tabGrid.SelectedIndex


        'if the tab is not the main tab, then try to pass the row command to the corresponding
        ' Grid.  (example: they were on "Products" tab.  Get the "Products" DataGrid to delete
        ' the selected product)
        Select Case intTabIndex
            Case 0
                Me.gd__Product.Delete()
        End Select
    End Sub

End Class
