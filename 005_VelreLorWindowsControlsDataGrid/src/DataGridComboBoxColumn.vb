''' <summary>
''' A DataGrid column style that stores a key in each cell, paints the matching lookup text, and
''' edits cells through one hosted combo box. DataSource, DisplayMember and ValueMember pass
''' straight through to the combo, and painting reads the same list cast to a DataTable. Edit
''' records the cell's old value, then places and focuses the combo and sets InEdit. Commit writes
''' the combo's SelectedValue back only when it differs from that old value, and Abort restores it.
''' SetDataGridInColumn puts the combo in the grid's Controls so it can appear over a cell.
''' </summary>
Public Class DataGridComboBoxColumn
    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Horizontal inset in pixels, taken off both sides of the cell when the combo is placed and
    ''' added to both sides when sizing.
    ''' </summary>
    Private xMargin As Integer = 2
    ''' <summary>
    ''' Vertical inset in pixels, applied only at the top of the combo and of the painted text.
    ''' </summary>
    Private yMargin As Integer = 1
    Private mobjCombo As DataGridComboBox
    Private mstrDisplayMember As String
    Private mstrValueMember As String
    ''' <summary>
    ''' Cell value captured by Edit; Commit compares against it to skip unchanged writes, and
    ''' RollBack reselects it.
    ''' </summary>
    Private OldVal As Object
    ''' <summary>
    ''' Set by Edit and cleared by EndEdit; while false, Commit returns True without writing
    ''' anything.
    ''' </summary>
    Private InEdit As Boolean = False

    Public Sub New()
        mobjCombo = New DataGridComboBox()
        mobjCombo.Visible = False
        ' The list is filled from DataSource as soon as it is set, before the grid takes the box.
        mobjCombo.BindingContext = New BindingContext()
    End Sub

    Public Property DataSource() As Object
        Get
            Return mobjCombo.DataSource
        End Get
        Set(ByVal Value As Object)
            mobjCombo.DataSource = Value
        End Set
    End Property

    Public Property DisplayMember() As String
        Get
            Return mobjCombo.DisplayMember
        End Get
        Set(ByVal Value As String)
            mobjCombo.DisplayMember = Value
        End Set
    End Property

    Public Property ValueMember() As String
        Get
            Return mobjCombo.ValueMember
        End Get
        Set(ByVal Value As String)
            mobjCombo.ValueMember = Value
        End Set
    End Property

    ''' <summary>
    ''' Solid grid lines take one pixel, which GetPreferredSize adds to the width.
    ''' </summary>
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            If (Me.DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid) Then
                Return 1
            End If
            Return 0
        End Get
    End Property

    Private Sub EndEdit()
        InEdit = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' DBNull gives NullText, Nothing gives an empty string, and any other value gives its
    ''' ToString; this raw text is used for sizing and UpdateUI, not for painting.
    ''' </summary>
    Private Function GetText(ByVal Value As Object) As String
        If (Value Is DBNull.Value) Then
            Return NullText
        End If
        If (Not (Value) Is Nothing) Then
            Return Value.ToString
        End If
        Return String.Empty
    End Function

    Private Function GetLookupText(ByVal Value As Object) As String
        If (Value Is DBNull.Value) Then
            Return NullText
        End If
        If (Not (Value) Is Nothing) Then
            Dim dt As DataTable = CType(mobjCombo.DataSource, DataTable)

            ' The ValueMember column is made the table's primary key on every call so Rows.Find
            ' can search by the stored key; this changes the DataTable's PrimaryKey itself.
            Dim pk(1) As DataColumn
            pk(0) = dt.Columns(mobjCombo.ValueMember)
            dt.PrimaryKey = pk
            Dim row As DataRow = dt.Rows.Find(Value)
            ' A key with no matching row paints as NullText, the same as DBNull.
            If (row Is Nothing) Then
                Return NullText
            End If
            Return CStr(row(Me.mobjCombo.DisplayMember))
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Focus goes back to the grid before hiding, so it does not stay on a hidden control.
    ''' </summary>
    Private Sub HideComboBox()
        If (mobjCombo.Focused) Then
            Me.DataGridTableStyle.DataGrid.Focus()
        End If
        mobjCombo.Visible = False
    End Sub

    Private Sub RollBack()
        mobjCombo.SelectedValue = Me.OldVal
    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, ByVal AlignToRight As Boolean, ByVal RowNum As Integer)
        Dim CurBackBrush As Brush = Nothing
        ' Odd rows use AlternatingBackColor; for example row 3 gives 3 Mod 2 = 1. The brushes made
        ' here are disposed once drawing is done.
        If ((RowNum Mod 2) <> 0) Then
            CurBackBrush = New SolidBrush(Me.DataGridTableStyle.AlternatingBackColor)
        Else
            CurBackBrush = New SolidBrush(Me.DataGridTableStyle.BackColor)
        End If
        Dim ForeBrush As Brush = New SolidBrush(Me.DataGridTableStyle.ForeColor)

        PaintText(g, Bounds, Text, CurBackBrush, ForeBrush, AlignToRight)
        CurBackBrush.Dispose()
        ForeBrush.Dispose()
    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal TextBounds As Rectangle, ByVal Text As String, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim r As Rectangle = TextBounds
        Dim stringBounds As RectangleF = r
        Dim sf As New StringFormat
        If (AlignToRight = True) Then
            sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If
        Select Case MyBase.Alignment
            Case HorizontalAlignment.Left
                sf.Alignment = StringAlignment.Near

            Case HorizontalAlignment.Center
                sf.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                sf.Alignment = StringAlignment.Far
        End Select
        ' NoWrap keeps the text on one line, so text longer than the cell is cut off.
        sf.FormatFlags = (sf.FormatFlags Or StringFormatFlags.NoWrap)
        ' The whole cell is filled first, and the text is then drawn yMargin pixels lower.
        g.FillRectangle(BackBrush, r)

        r.Offset(0, yMargin)
        r.Height = (r.Height - yMargin)
        stringBounds = r

        g.DrawString(Text, Me.DataGridTableStyle.DataGrid.Font, ForeBrush, stringBounds, sf)
        sf.Dispose()
    End Sub

    ' DataGridColumnStyle methods
    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        ' The combo reselects the old value, hides and hands focus back, then InEdit is cleared
        ' and the column repaints.
        RollBack()
        HideComboBox()
        EndEdit()
    End Sub

    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As [Boolean]
        ' The combo is hidden on every path, including when no edit is open.
        HideComboBox()
        If Not InEdit Then
            Return True
        End If

        Dim s_Val As Object
        Try
            s_Val = mobjCombo.SelectedValue

            ' When the selection equals NullText the cell gets DBNull; if the old value was also
            ' NullText, nothing is written.
            If NullText.Equals(s_Val) Then
                s_Val = Convert.DBNull
                If (NullText.Equals(Me.OldVal)) Then
                    EndEdit()
                    Return True
                End If
            ElseIf Not NullText.Equals(OldVal) AndAlso String.Compare(OldVal & "", s_Val & "") = 0 Then
                EndEdit()
                Return True
            End If
            SetColumnValueAtRow(DataSource, RowNum, s_Val)
        Catch ex As Exception
            RollBack()
            Return False
        End Try
        EndEdit()
        Return True
    End Function

    Protected Overrides Sub ConcedeFocus()
        mobjCombo.Visible = False
    End Sub

    Protected Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As [Boolean], ByVal InstantText As String, ByVal CellIsVisible As [Boolean])
        ' Read-only at the table, column or grid level skips editing, so InEdit stays false and
        ' Commit writes nothing.
        If DataGridTableStyle.ReadOnly = True Or Me.ReadOnly = True Or _
            DataGridTableStyle.DataGrid.ReadOnly Then Return

        ' Just to be on the safe side ...
        mobjCombo.Text = String.Empty
        Dim r As Rectangle = Bounds
        ' Captured before the combo moves, so Commit and RollBack have the pre-edit value.
        Me.OldVal = GetColumnValueAtRow(Source, Rownum)
        ' For a visible cell of 100×20 at (x,y), the combo becomes 96×19 at (x+2,y+1); for a
        ' hidden cell it takes the raw bounds but stays invisible.
        If CellIsVisible Then
            Bounds.Offset(xMargin, yMargin)
            Bounds.Width = (Bounds.Width - (xMargin * 2))
            Bounds.Height = (Bounds.Height - yMargin)
            mobjCombo.Bounds = Bounds
            mobjCombo.Visible = True
        Else
            mobjCombo.Bounds = r
            mobjCombo.Visible = False
        End If
        mobjCombo.SelectedValue = Me.OldVal

        If (Not InstantText Is Nothing) Then
            ' Text typed to start the edit is tried as the SelectedValue, in place of the old
            ' value.
            mobjCombo.SelectedValue = InstantText
        End If

        mobjCombo.RightToLeft = MyBase.DataGridTableStyle.DataGrid.RightToLeft
        mobjCombo.Focus()

        ' With no typed text all of the text is selected; otherwise the caret goes to the end of
        ' the text.
        If (InstantText Is Nothing) Then
            mobjCombo.SelectAll()
        Else
            Dim len As Integer = mobjCombo.Text.Length
            mobjCombo.Select(len, 0)
        End If

        If mobjCombo.Visible Then
            ' Repaints the cell area under the combo.
            DataGridTableStyle.DataGrid.Invalidate(r)
        End If
        InEdit = True
    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer
        Return mobjCombo.PreferredHeight + yMargin
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
        Dim pos As Integer = 0
        Dim newlines As Integer = 0
        Dim str As String = GetText(Value)

        ' The loop runs at least once, so text without CRLF counts as 1 line and "a" & vbCrLf &
        ' "b" as 2; the height is the font height times that count plus yMargin.
        While (pos <> -1)
            pos = str.IndexOf(vbCrLf, (pos + 1))
            newlines += 1
        End While
        Return Me.DataGridTableStyle.DataGrid.Font.Height * newlines + yMargin

    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
        ' The width comes from the raw value's text, plus both x insets and the grid-line width.
        Dim Size As Size = Size.Ceiling(g.MeasureString(GetText(Value), Me.DataGridTableStyle.DataGrid.Font))
        Size.Width = (Size.Width + ((xMargin * 2) + DataGridTableGridLineWidth))
        Size.Height = (Size.Height + yMargin)
        Return Size
    End Function

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)
        Me.Paint(g, Bounds, Source, RowNum, False)
    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        ' The painted text is the DisplayMember found through GetLookupText, not the stored key.
        Dim text As String = GetLookupText(GetColumnValueAtRow(Source, RowNum))
        Me.PaintText(g, Bounds, text, AlignToRight, RowNum)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, _
    ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
        Dim text As String = GetLookupText(GetColumnValueAtRow(Source, RowNum))
        ' The caller's brushes are used as given and are not disposed here.
        Me.PaintText(g, Bounds, text, BackBrush, ForeBrush, AlignToRight)
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        MyBase.SetDataGridInColumn(Value)
        ' The combo leaves any earlier grid before joining the new one, so only one grid hosts it.
        If (mobjCombo.Parent IsNot Value) AndAlso (mobjCombo.Parent IsNot Nothing) Then
            mobjCombo.Parent.Controls.Remove(mobjCombo)
        End If
        If (Not Value Is Nothing) Then
            Value.Controls.Add(mobjCombo)
        End If
    End Sub

    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        ' The combo shows the raw value's text, and any typed text then replaces it.
        mobjCombo.Text = GetText(GetColumnValueAtRow(Source, RowNum))
        If (Not InstantText Is Nothing) Then
            mobjCombo.Text = InstantText
        End If
    End Sub
End Class
