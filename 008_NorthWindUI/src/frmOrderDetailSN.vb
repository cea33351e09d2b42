' Shows and edits one row with SerialNumber, ProductID and OrderID columns. DataBind binds each
' text box's Text to its column in the current DataRowView. UpdateControlEditStatus sets all three
' controls' Enabled from Editable(). Format runs the base formatting before formatting each
' control with its label.
Partial Public Class frmOrderDetailSN
  Inherits VelreLor.Windows.Forms.CXDialogForm

  Public Overrides ReadOnly Property ObjectName() As String
    Get
      Return "OrderDetailSN"
    End Get
  End Property

  Public Overrides Sub DataBind()
    Dim dr As DataRowView = Me.CurrentRow

    ' Clearing first lets DataBind run again on a new current row without adding a second Text
    ' binding.
    txtSerialNumber.DataBindings.Clear()
    txtSerialNumber.DataBindings.Add("Text", dr, "SerialNumber")
    txtProductID.DataBindings.Clear()
    txtProductID.DataBindings.Add("Text", dr, "ProductID")
    txtOrderID.DataBindings.Clear()
    txtOrderID.DataBindings.Add("Text", dr, "OrderID")
  End Sub

  Protected Overrides Sub UpdateControlEditStatus()
    txtSerialNumber.Enabled = Editable()
    txtProductID.Enabled = Editable()
    txtOrderID.Enabled = Editable()
  End Sub

  Public Overrides Sub Format()
    MyBase.Format()
    FormatControl(txtSerialNumber, "SerialNumber", lblSerialNumber, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtProductID, "ProductID", lblProductID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
    FormatControl(txtOrderID, "OrderID", lblOrderID, "DataFormat", "Mask", 0, "Font", "BackColor", "ForeColor", "TextAlign")
  End Sub
End Class
