' Shows and edits one row with Color, OrderID, ProductID, Qty and LineID columns. DataBind ties
' each control's Text to its column in the current DataRowView. UpdateControlEditStatus enables or
' disables all five controls together from Editable(). Format runs the base formatting first, then
' formats each control together with its label.
Partial Public Class frmOrderDetailColor
  Inherits VelreLor.Windows.Forms.CXDialogForm

  Public Overrides ReadOnly Property ObjectName() As String
    Get
      Return "OrderDetailColor"
    End Get
  End Property

  Public Overrides Sub DataBind()
    Dim dr As DataRowView = Me.CurrentRow

    ' Each binding is cleared before it is added again, because a control cannot hold two bindings
    ' for the same Text property. Without the clear, calling DataBind again for a new current row
    ' would fail.
    cboColor.DataBindings.Clear()
    cboColor.DataBindings.Add("Text", dr, "Color")
    txtOrderID.DataBindings.Clear()
    txtOrderID.DataBindings.Add("Text", dr, "OrderID")
    txtProductID.DataBindings.Clear()
    txtProductID.DataBindings.Add("Text", dr, "ProductID")
    txtQty.DataBindings.Clear()
    txtQty.DataBindings.Add("Text", dr, "Qty")
    txtLineID.DataBindings.Clear()
    txtLineID.DataBindings.Add("Text", dr, "LineID")
  End Sub

  Protected Overrides Sub UpdateControlEditStatus()
    cboColor.Enabled = Editable()
    txtOrderID.Enabled = Editable()
    txtProductID.Enabled = Editable()
    txtQty.Enabled = Editable()
    txtLineID.Enabled = Editable()
  End Sub

  Public Overrides Sub Format()
    MyBase.Format()
    FormatControl(cboColor, "Color", lblColor, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtOrderID, "OrderID", lblOrderID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtProductID, "ProductID", lblProductID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtQty, "Qty", lblQty, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtLineID, "LineID", lblLineID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
  End Sub
End Class
