' Shipper dialog that binds three text boxes to the CompanyName, Phone and ShipperID columns of
' the inherited current row, enables them by the Editable flag and formats each one together with
' its label.
Imports VelreLor.Windows.Forms
Imports VelreLor.Common.BusinessObject

Partial Public Class frmShipper
    Inherits VelreLor.Windows.Forms.CXDialogForm
#Region "Lifetime"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Read-only properties"

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "Shipper"
        End Get
    End Property

#End Region

    Public Overrides Sub DataBind()

        Dim drRow As DataRowView = Me.CurrentRow

        ' Clear precedes each Add because Windows Forms throws an ArgumentException on a second
        ' binding to the same Text property, so DataBind can run more than once.
        Me.txtCompanyName.DataBindings.Clear()
        Me.txtCompanyName.DataBindings.Add("Text", drRow, "CompanyName")
        Me.txtPhone.DataBindings.Clear()
        Me.txtPhone.DataBindings.Add("Text", drRow, "Phone")
        Me.txtShipperID.DataBindings.Clear()
        Me.txtShipperID.DataBindings.Add("Text", drRow, "ShipperID")

    End Sub
    Protected Overrides Sub UpdateControlEditStatus()

        ' The ShipperID key box follows the same Editable flag as the other fields.
        Me.txtCompanyName.Enabled = Me.Editable
        Me.txtPhone.Enabled = Me.Editable
        Me.txtShipperID.Enabled = Me.Editable

    End Sub

    Public Overrides Sub Format()

        ' Base formatting runs first; the three calls differ only in control, column and label.
        MyBase.Format()
        Me.FormatControl(Me.txtCompanyName, "CompanyName", Me.lblCompanyName, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(Me.txtPhone, "Phone", Me.lblPhone, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.FormatControl(Me.txtShipperID, "ShipperID", Me.lblShipperID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")

    End Sub

End Class
