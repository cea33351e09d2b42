' A Windows Forms editor for one supplier record: it binds twelve input controls to CurrentRow,
' turns them on or off together from Editable, and formats each control with its caption label
' through FormatControl. CurrentRow, Editable and FormatControl are not declared here, so the data
' and the edit state come from outside this file. Adding a field means touching all three
' overrides with the same control and column name.
Imports VelreLor.NorthWind.BusinessObjects
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Windows.Forms

Partial Public Class frmSupplier

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fixed entity name, returned by this override of a base property.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Supplier"
        End Get
    End Property

#Region "Binding"

    ''' <summary>
    ''' Rebinds every field to whatever row CurrentRow holds at call time, so call it again after
    ''' the current row changes.
    ''' </summary>
    Public Overrides Sub DataBind()

        Dim drv As DataRowView

        ' Held in a local so that all twelve bindings point at the same row object.
        drv = CurrentRow

        ' Each Clear comes before its Add because binding a second source to a control's Text
        ' property throws. With the Clear, a repeated DataBind swaps the row instead of failing.
        txtAddress.DataBindings.Clear()
        txtAddress.DataBindings.Add("Text", drv, "Address")
        txtCity.DataBindings.Clear()
        txtCity.DataBindings.Add("Text", drv, "City")
        txtCompanyName.DataBindings.Clear()
        txtCompanyName.DataBindings.Add("Text", drv, "CompanyName")
        txtContactName.DataBindings.Clear()
        txtContactName.DataBindings.Add("Text", drv, "ContactName")
        txtContactTitle.DataBindings.Clear()
        txtContactTitle.DataBindings.Add("Text", drv, "ContactTitle")
        txtCountry.DataBindings.Clear()
        txtCountry.DataBindings.Add("Text", drv, "Country")
        mskFax.DataBindings.Clear()
        mskFax.DataBindings.Add("Text", drv, "Fax")
        txtHomePage.DataBindings.Clear()
        txtHomePage.DataBindings.Add("Text", drv, "HomePage")
        mskPhone.DataBindings.Clear()
        mskPhone.DataBindings.Add("Text", drv, "Phone")
        mskPostalCode.DataBindings.Clear()
        mskPostalCode.DataBindings.Add("Text", drv, "PostalCode")
        txtRegion.DataBindings.Clear()
        txtRegion.DataBindings.Add("Text", drv, "Region")
        txtSupplierID.DataBindings.Clear()
        ' The key column is bound the same way as the other columns, so it is editable whenever
        ' the rest are.
        txtSupplierID.DataBindings.Add("Text", drv, "SupplierID")

    End Sub

#End Region

#Region "Edit Status Control"

    ''' <summary>
    ''' Every control gets the same Editable value, so the form never leaves some fields open and
    ''' others locked.
    ''' </summary>
    Protected Overrides Sub UpdateControlEditStatus()

        txtAddress.Enabled = Editable
        txtCity.Enabled = Editable
        txtCompanyName.Enabled = Editable
        txtContactName.Enabled = Editable
        txtContactTitle.Enabled = Editable
        txtCountry.Enabled = Editable
        mskFax.Enabled = Editable
        txtHomePage.Enabled = Editable
        mskPhone.Enabled = Editable
        mskPostalCode.Enabled = Editable
        txtRegion.Enabled = Editable
        txtSupplierID.Enabled = Editable

    End Sub

#End Region

#Region "Format"

    ''' <summary>
    ''' The base formatting runs first, and the per-field calls follow it.
    ''' </summary>
    Public Overrides Sub Format()

        MyBase.Format()

        ' Each call pairs a control with its column name and its label. The column name must match
        ' the one used in DataBind. All twelve calls pass the same trailing arguments.
        FormatControl(txtAddress, _
                      "Address", _
                      lblAddress, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtCity, _
                      "City", _
                      lblCity, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtCompanyName, _
                      "CompanyName", _
                      lblCompanyName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtContactName, _
                      "ContactName", _
                      lblContactName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtContactTitle, _
                      "ContactTitle", _
                      lblContactTitle, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtCountry, _
                      "Country", _
                      lblCountry, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(mskFax, _
                      "Fax", _
                      lblFax, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtHomePage, _
                      "HomePage", _
                      lblHomePage, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(mskPhone, _
                      "Phone", _
                      lblPhone, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(mskPostalCode, _
                      "PostalCode", _
                      lblPostalCode, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(txtRegion, _
                      "Region", _
                      lblRegion, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        ' The key field is formatted like the others, with its own label.
        FormatControl(txtSupplierID, _
                      "SupplierID", _
                      lblSupplierID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")

    End Sub

#End Region


End Class
