' Shows one customer record in an MDI child form built on CXMdiChildForm, through fifteen text and
' masked-text controls. DataBind ties each control's Text to a column of the base class's
' CurrentRow. UpdateControlEditStatus turns all fifteen controls on or off together from the base
' Editable flag. Format first runs the base formatting, then passes each control, with its field
' name and label, to the inherited FormatControl helper. A control added to the form must be added
' to all three methods, or it stays unbound, stays enabled in read-only mode, or is never
' formatted.
Option Strict On
Option Explicit On 

Imports VelreLor.Windows.Forms

Public Class frmCustomer
    Inherits VelreLor.Windows.Forms.CXMdiChildForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Gives the base form the fixed identifier "Customer" for this kind of form, whichever record
    ''' is shown.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Customer"
        End Get
    End Property

    ''' <summary>
    ''' Rebinds every field control to the row the base form currently exposes, one column per
    ''' control. Column names must match the row's columns exactly, spaces included.
    ''' </summary>
    Public Overrides Sub DataBind()
        Dim drCurrent As System.Data.DataRowView
        ' CurrentRow is read once, so every binding below points at the same row view.
        drCurrent = Me.CurrentRow
        ' The old binding is cleared before each Add because WinForms throws an ArgumentException
        ' when a second binding targets the same property. Clearing first lets DataBind run again
        ' and replace the bindings instead of failing.
        Me.txtAddress.DataBindings.Clear()
        Me.txtAddress.DataBindings.Add("Text", drCurrent, "Address")
        Me.txtCity.DataBindings.Clear()
        Me.txtCity.DataBindings.Add("Text", drCurrent, "City")
        Me.txtCompanyName.DataBindings.Clear()
        Me.txtCompanyName.DataBindings.Add("Text", drCurrent, "CompanyName")
        Me.txtContactName.DataBindings.Clear()
        Me.txtContactName.DataBindings.Add("Text", drCurrent, "ContactName")
        Me.txtContactTitle.DataBindings.Clear()
        Me.txtContactTitle.DataBindings.Add("Text", drCurrent, "ContactTitle")
        Me.txtCountry.DataBindings.Clear()
        Me.txtCountry.DataBindings.Add("Text", drCurrent, "Country")
        Me.txtCustomerID.DataBindings.Clear()
        Me.txtCustomerID.DataBindings.Add("Text", drCurrent, "CustomerID")
        Me.mskFax.DataBindings.Clear()
        Me.mskFax.DataBindings.Add("Text", drCurrent, "Fax")
        Me.mskPhone.DataBindings.Clear()
        Me.mskPhone.DataBindings.Add("Text", drCurrent, "Phone")
        Me.mskPostalCode.DataBindings.Clear()
        Me.mskPostalCode.DataBindings.Add("Text", drCurrent, "PostalCode")
        Me.txtRegion.DataBindings.Clear()
        Me.txtRegion.DataBindings.Add("Text", drCurrent, "Region")
        Me.mskPhone2.DataBindings.Clear()
        Me.mskPhone2.DataBindings.Add("Text", drCurrent, "Phone 2")
        Me.mskFax2.DataBindings.Clear()
        Me.mskFax2.DataBindings.Add("Text", drCurrent, "Fax 2")
        Me.mskCellPhone.DataBindings.Clear()
        Me.mskCellPhone.DataBindings.Add("Text", drCurrent, "Cell Phone")
        Me.mskCellPhone2.DataBindings.Clear()
        Me.mskCellPhone2.DataBindings.Add("Text", drCurrent, "Cell Phone 2")
    End Sub

    ''' <summary>
    ''' Every field control gets the same Enabled value. When Editable is False, all fifteen
    ''' controls are disabled together, and when it is True, all are enabled.
    ''' </summary>
    Protected Overrides Sub UpdateControlEditStatus()
        Me.txtAddress.Enabled = Me.Editable
        Me.txtCity.Enabled = Me.Editable
        Me.txtCompanyName.Enabled = Me.Editable
        Me.txtContactName.Enabled = Me.Editable
        Me.txtContactTitle.Enabled = Me.Editable
        Me.txtCountry.Enabled = Me.Editable
        Me.txtCustomerID.Enabled = Me.Editable
        Me.mskFax.Enabled = Me.Editable
        Me.mskPhone.Enabled = Me.Editable
        Me.mskPostalCode.Enabled = Me.Editable
        Me.txtRegion.Enabled = Me.Editable
        Me.mskPhone2.Enabled = Me.Editable
        Me.mskFax2.Enabled = Me.Editable
        Me.mskCellPhone.Enabled = Me.Editable
        Me.mskCellPhone2.Enabled = Me.Editable
    End Sub

    ''' <summary>
    ''' Base formatting runs first, so the per-control calls below are applied after it.
    ''' </summary>
    Public Overrides Sub Format()
        MyBase.Format()

        ' Each call passes a data control, its field name and its matching label. The trailing
        ' arguments ("DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign") are
        ' the same in every call.
        FormatControl(Me.txtAddress, "Address", Me.lblAddress, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtCity, "City", Me.lblCity, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtCompanyName, "CompanyName", Me.lblCompanyName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtContactName, "ContactName", Me.lblContactName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtContactTitle, "ContactTitle", Me.lblContactTitle, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtCountry, "Country", Me.lblCountry, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtCustomerID, "CustomerID", Me.lblCustomerID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskFax, "Fax", Me.lblFax, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskPhone, "Phone", Me.lblPhone, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskPostalCode, "PostalCode", Me.lblPostalCode, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtRegion, "Region", Me.lblRegion, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskPhone2, "Phone2", Me.lblPhone2, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskFax2, "Fax2", Me.lblFax2, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.mskCellPhone, "CellPhone", Me.lblCellPhone, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        ' The last pair formatted is the second cell phone field and its label, so the list covers
        ' the same fifteen controls as DataBind and UpdateControlEditStatus.
        FormatControl(Me.mskCellPhone2, "CellPhone2", Me.lblCellPhone2, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")

    End Sub

End Class
