Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.UserInterface
Imports VelreLor.Windows
Imports VelreLor.Windows.Forms

Imports VelreLor.Windows.Controls.DataGrid

Partial Public Class frmOrderDetail

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Code to DataBind the fields on the form "
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Return "OrderDetail"
        End Get
    End Property

    Public Overrides Sub DataBind()
        Dim drv As DataRowView = Me.CurrentRow
        'The DataBinding section is where you associate each field to its 
        'corresponding column in the DataSource
        Me.txtDiscount.DataBindings.Clear()
        Me.txtDiscount.DataBindings.Add("Text", drv, "Discount")
        Me.txtOrderID.DataBindings.Clear()
        Me.txtOrderID.DataBindings.Add("Text", drv, "OrderID")
        Me.cboProductID.DataBindings.Clear()
        Me.cboProductID.DataBindings.Add("SelectedValue", drv, "ProductID")
        Me.txtQuantity.DataBindings.Clear()
        Me.txtQuantity.DataBindings.Add("Text", drv, "Quantity")
        Me.txtUnitPrice.DataBindings.Clear()
        Me.txtUnitPrice.DataBindings.Add("Text", drv, "UnitPrice")

        Me.gd__OrderDetailSN.Initialize(Me.mobjApp)
        ' If the DataSet has no table by this name, Tables returns Nothing and reading
        ' DefaultView throws a NullReferenceException.
        Me.gd__OrderDetailSN.DataSource = Me.DataSource.Tables("OrderDetailSN").DefaultView
        Me.gd__OrderDetailColor.Initialize(Me.mobjApp)
        Me.gd__OrderDetailColor.DataSource = Me.DataSource.Tables("OrderDetailColor").DefaultView

    End Sub

    ''' <summary>
    ''' Every editable control must be listed here, or it stays enabled on a read-only record.
    ''' </summary>
    Protected Overrides Sub UpdateControlEditStatus()
        Me.txtDiscount.Enabled = Me.Editable
        Me.txtOrderID.Enabled = Me.Editable
        Me.cboProductID.Enabled = Me.Editable
        Me.txtQuantity.Enabled = Me.Editable
        Me.txtUnitPrice.Enabled = Me.Editable
        Me.gd__OrderDetailSN.Editable = Me.Editable
        Me.gd__OrderDetailColor.Editable = Me.Editable

    End Sub

    Public Overrides Sub Format()
        ' Base formatting runs first, so the per-field settings below are applied after it.
        MyBase.Format()
        FormatControl(Me.txtDiscount, "Discount", Me.lblDiscount, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtOrderID, "OrderID", Me.lblOrderID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.cboProductID, "ProductID", Me.lblProductID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtQuantity, "Quantity", Me.lblQuantity, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        FormatControl(Me.txtUnitPrice, "UnitPrice", Me.lblUnitPrice, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
        Me.gd__OrderDetailSN.FormatGrid()
        Me.gd__OrderDetailColor.FormatGrid()

    End Sub

    ''' <summary>
    ''' The toolbar acts on MDI children only, so the dialog opens the form of a child row itself
    ''' when the row is double-clicked; the Delete key deletes the selected rows of either grid.
    ''' </summary>
    Private Sub gdChild_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gd__OrderDetailSN.DoubleClick, gd__OrderDetailColor.DoubleClick
        CType(sender, VelreLor.Windows.Controls.DataGrid.DataGrid).LoadObjectForm()
    End Sub
#End Region
End Class
