''' <summary>
''' Form that shows one employee row for viewing and editing. DataBind ties each field control to a
''' column of the base form's CurrentRow, UpdateControlEditStatus enables or disables those same
''' controls from the base's Editable flag, and Format passes each control, its column name and its
''' label to the base's FormatControl once the base Format has run. All three methods name the same
''' seventeen controls, so a field added to the form needs an entry in each of them.
''' </summary>
Public Class frmEmployees
    Inherits VelreLor.Windows.Forms.CXMdiChildForm


#Region " Windows Form Generated Code "

    ''' <summary>
    ''' InitializeComponent creates the controls that DataBind, UpdateControlEditStatus and Format
    ''' later touch, so it must run before any of them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region



#Region " Form Setup "

    ''' <summary>
    ''' Returns the fixed name "Employees" with no other logic.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Employees"
        End Get
    End Property

    Public Overrides Sub DataBind()
#Region " Setting up Data-Bindings "

        ' CurrentRow is read once, so every binding below points at the same row view even if the
        ' base changes its current row partway through.
        Dim drvRow As DataRowView = Me.CurrentRow
        ' Each control's bindings are cleared before adding, so DataBind can run again for a new
        ' row. A ControlBindingsCollection throws if a second binding targets a property that is
        ' already bound.
        txtEmployeeID.DataBindings.Clear()
        txtEmployeeID.DataBindings.Add("Text", drvRow, "EmployeeID")
        txtLastName.DataBindings.Clear()
        txtLastName.DataBindings.Add("Text", drvRow, "LastName")
        txtFirstName.DataBindings.Clear()
        txtFirstName.DataBindings.Add("Text", drvRow, "FirstName")
        txtTitle.DataBindings.Clear()
        txtTitle.DataBindings.Add("Text", drvRow, "Title")
        txtTitleOfCourtesy.DataBindings.Clear()
        txtTitleOfCourtesy.DataBindings.Add("Text", drvRow, "TitleOfCourtesy")
        dtpBirthDate.DataBindings.Clear()
        ' The date pickers bind ValueEx, not Text. Each Add call names the control property, then
        ' the row view, then the column.
        dtpBirthDate.DataBindings.Add("ValueEx", drvRow, "BirthDate")
        dtpHireDate.DataBindings.Clear()
        dtpHireDate.DataBindings.Add("ValueEx", drvRow, "HireDate")
        txtAddress.DataBindings.Clear()
        txtAddress.DataBindings.Add("Text", drvRow, "Address")
        txtCity.DataBindings.Clear()
        txtCity.DataBindings.Add("Text", drvRow, "City")
        cogRegion.DataBindings.Clear()
        cogRegion.DataBindings.Add("Text", drvRow, "Region")
        txtPostalCode.DataBindings.Clear()
        txtPostalCode.DataBindings.Add("Text", drvRow, "PostalCode")
        txtCountry.DataBindings.Clear()
        txtCountry.DataBindings.Add("Text", drvRow, "Country")
        txtHomePhone.DataBindings.Clear()
        txtHomePhone.DataBindings.Add("Text", drvRow, "HomePhone")
        txtExtension.DataBindings.Clear()
        txtExtension.DataBindings.Add("Text", drvRow, "Extension")
        picPhoto.DataBindings.Clear()
        ' The picture writes its own changes to the row, so the binding only shows the column.
        picPhoto.DataBindings.Add("Value", drvRow, "Photo", False, DataSourceUpdateMode.Never)
        txtNotes.DataBindings.Clear()
        txtNotes.DataBindings.Add("Text", drvRow, "Notes")
        ' Binding SelectedValue makes the list select the entry whose value equals the row's
        ' ReportsTo column. A new choice is written back as that entry's value, not its display
        ' text.
        lstReportsTo.DataBindings.Clear()
        lstReportsTo.DataBindings.Add("SelectedValue", drvRow, "ReportsTo")

#End Region
    End Sub

    ''' <summary>
    ''' Every field follows the one Editable flag, so all fields are locked or unlocked together.
    ''' There is no per-field exception.
    ''' </summary>
    Protected Overrides Sub UpdateControlEditStatus()
        txtEmployeeID.Enabled = Me.Editable
        txtLastName.Enabled = Me.Editable
        txtFirstName.Enabled = Me.Editable
        txtTitle.Enabled = Me.Editable
        txtTitleOfCourtesy.Enabled = Me.Editable
        dtpBirthDate.Enabled = Me.Editable
        dtpHireDate.Enabled = Me.Editable
        txtAddress.Enabled = Me.Editable
        txtCity.Enabled = Me.Editable
        cogRegion.Enabled = Me.Editable
        txtPostalCode.Enabled = Me.Editable
        txtCountry.Enabled = Me.Editable
        txtHomePhone.Enabled = Me.Editable
        txtExtension.Enabled = Me.Editable
        picPhoto.Enabled = Me.Editable
        txtNotes.Enabled = Me.Editable
        lstReportsTo.Enabled = Me.Editable
    End Sub

    Public Overrides Sub Format()
        ' The base Format runs first, so the per-control formatting below is applied after
        ' whatever the base sets.
        MyBase.Format()

#Region " Setting up Format "

        ' Every call passes the same property-name strings and 0. Only the control, the column
        ' name and the label differ from field to field.
        Me.FormatControl(txtEmployeeID, "EmployeeID", lblEmployeeID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtLastName, "LastName", lblLastName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtFirstName, "FirstName", lblFirstName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtTitle, "Title", lblTitle, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtTitleOfCourtesy, "TitleOfCourtesy", lblTitleOfCourtesy, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(dtpBirthDate, "BirthDate", lblBirthDate, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(dtpHireDate, "HireDate", lblHireDate, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtAddress, "Address", lblAddress, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtCity, "City", lblCity, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        ' The region control is the only one passed with Nothing instead of a label.
        Me.FormatControl(cogRegion, "Region", Nothing, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtPostalCode, "PostalCode", lblPostalCode, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtCountry, "Country", lblCountry, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtHomePhone, "HomePhone", lblHomePhone, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtExtension, "Extension", lblExtension, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(picPhoto, "Photo", lblPhoto, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(txtNotes, "Notes", lblNotes, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(lstReportsTo, "ReportsTo", lblReportsTo, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
#End Region


    End Sub

#End Region

End Class
