Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.Filters

Namespace Forms.Search
''' <summary>
''' One search row of frmSearch: caption, operator, Value1 and Value2 of one row of its filter
''' table. A column with a lookup list picks its values from that list.
''' </summary>
Public Class CXSearchField
    Inherits System.Windows.Forms.UserControl

    Private mobjRow As DataRowView
    Private mobjLookup As DataTable
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents cboOperator As System.Windows.Forms.ComboBox
    Friend WithEvents ctlValue1 As System.Windows.Forms.Control
    Friend WithEvents ctlValue2 As System.Windows.Forms.Control

    ''' <summary>
    ''' Columns are placed under frmSearch's headers Field Name, Operator, Value1 and Value2.
    ''' </summary>
    Public Sub Initialize(ByVal row As DataRowView, ByVal intFieldControlCategory As Integer, ByVal dsLookup As DataSet)
        mobjRow = row
        If intFieldControlCategory = FieldControlCategoryEnum.fcComboListEdit And Not dsLookup Is Nothing Then
            mobjLookup = dsLookup.Tables(0)
        End If
        lblCaption = New System.Windows.Forms.Label
        lblCaption.SetBounds(0, 3, 116, 18)
        lblCaption.Text = row("ColumnCaption") & ""
        cboOperator = New System.Windows.Forms.ComboBox
        cboOperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboOperator.SetBounds(120, 0, 68, 21)
        ' The names come in the order of their values, 0 to 13, so the index is the operator.
        cboOperator.Items.AddRange([Enum].GetNames(GetType(ConditionOperator)))
        cboOperator.SelectedIndex = CInt(row("Operator"))
        ctlValue1 = NewValueControl(192, row("Value1"))
        ctlValue2 = NewValueControl(324, row("Value2"))
        Controls.AddRange(New System.Windows.Forms.Control() {lblCaption, cboOperator, ctlValue1, ctlValue2})
    End Sub

    Private Function NewValueControl(ByVal intLeft As Integer, ByVal objValue As Object) As System.Windows.Forms.Control
        Dim ctl As System.Windows.Forms.Control
        If mobjLookup Is Nothing Then
            ctl = New System.Windows.Forms.TextBox
            ctl.Text = objValue & ""
        Else
            Dim cbo As New System.Windows.Forms.ComboBox
            ' Column 0 of the lookup table is the value and column 1 the shown text.
            cbo.DataSource = mobjLookup
            cbo.ValueMember = mobjLookup.Columns(0).ColumnName
            cbo.DisplayMember = mobjLookup.Columns(1).ColumnName
            cbo.BindingContext = New System.Windows.Forms.BindingContext
            cbo.SelectedIndex = -1
            For intIndex As Integer = 0 To mobjLookup.Rows.Count - 1
                If mobjLookup.Rows(intIndex)(0) & "" = objValue & "" Then cbo.SelectedIndex = intIndex
            Next
            ctl = cbo
        End If
        ctl.SetBounds(intLeft, 0, 128, 21)
        Return ctl
    End Function

    Private Function GetValue(ByVal ctl As System.Windows.Forms.Control) As Object
        ' An empty value is stored as DBNull, which GetFilters leaves unset.
        If ctl.Text = "" Then Return DBNull.Value
        If TypeOf ctl Is System.Windows.Forms.ComboBox AndAlso CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex >= 0 Then
            Return CType(ctl, System.Windows.Forms.ComboBox).SelectedValue
        End If
        Return ctl.Text
    End Function

    ''' <summary>
    ''' Writes the operator and values shown back into the filter row.
    ''' </summary>
    Public Sub UpdateData()
        mobjRow("Operator") = cboOperator.SelectedIndex
        mobjRow("Value1") = GetValue(ctlValue1)
        mobjRow("Value2") = GetValue(ctlValue2)
        mobjRow.EndEdit()
    End Sub

End Class
End Namespace
