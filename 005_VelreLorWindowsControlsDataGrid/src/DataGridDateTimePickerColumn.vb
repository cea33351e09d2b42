Imports System.Drawing
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Resources

''' <summary>
''' A DataGridColumnStyle that supports the in-place editing of
''' a DateTimePicker control.
''' </summary>
Public Class DataGridDateTimePickerColumn
    Inherits System.Windows.Forms.DataGridColumnStyle

#Region " Fields "

    ''' <summary>
    ''' A single picker serves every row. It is moved over whichever cell is being edited.
    ''' </summary>
    Private WithEvents mobjDTP As DataGridDateTimePicker

    Private xMargin As Int32 = 0
    Private yMargin As Int32 = 0
    Private mstrFormat As String
    ''' <summary>
    ''' OldVal is captured in Edit and restored by RollBack.
    ''' </summary>
    Private OldVal As Object = System.Convert.DBNull
    Private InEdit As Boolean = False

#End Region 'Fields
    
#Region " Constructors "

    Public Sub New()
        MyBase.New()

        mobjDTP = New DataGridDateTimePicker()
        mobjDTP.Visible = False
    End Sub

#End Region 'Constructors

#Region " Properties "

    Public Property Format() As String
        Get
            Return mstrFormat
        End Get
        Set(ByVal Value As String)
            mstrFormat = Value
        End Set
    End Property 'Format

#End Region 'Properties

#Region " Overriding Methods "

    Protected Overrides Function Commit( _
    ByVal dataSource As CurrencyManager, _
    ByVal rowNum As Integer) As Boolean
        'Commit the data back to the datasource - called when 
        'the user moves off the cell, end edit processing.
        HideDTP()

        ' HideDTP has already run, so the picker disappears even when no edit is open.
        If Not InEdit Then Return True

        'Make sure data is not null
        'If neither are null, compare the dates.
        'If an exception is thrown, attempt a recover by
        'calling RollBack.
        Try
            Dim val As Object = mobjDTP.ValueEx

            ' Both null means nothing changed, so nothing is written to the row.
            If IsDBNull(val) And IsDBNull(OldVal) Then
                RollBack()
                Return True
            End If

            ' And and AndAlso share a precedence level and evaluate left to right. The
            ' DateTime casts therefore run only when both values are non-null.
            If (Not IsDBNull(val) And Not IsDBNull(OldVal) _
                    AndAlso CType(val, DateTime) = CType(OldVal, DateTime)) Then
                RollBack()
                Return True
            End If

            ' Reached when exactly one side is null or the dates differ. A DBNull val clears
            ' the field.
            SetColumnValueAtRow(dataSource, rowNum, val)

        Catch ex As Exception
            ' Abort edit and go on. Maybe MessageBox or something later
            RollBack()
            ' EndEdit is skipped on failure, so InEdit stays True.
            Commit = False
            Exit Function
        End Try

        EndEdit()
        Return True

    End Function 'Commit

    Protected Overrides Sub ConcedeFocus()
        'Hide the DTP when we back out
        'of the control
        mobjDTP.Visible = False
    End Sub 'ConcedeFocus

    Protected Overrides Function GetPreferredSize( _
    ByVal g As Graphics, _
    ByVal value As Object) As Size

        ' The width is taken from the long-date text. Example: text measuring 120.3 x 13.2
        ' becomes 121 x 14, then 122 x 14 with solid grid lines and zero margins.
        Dim retSize As Size = [System].Drawing.Size.Ceiling( _
            g.MeasureString(GetText(value), DataGridTableStyle.DataGrid.Font))

        retSize.Width += (xMargin * 2 + DataGridTableGridLineWidth)
        retSize.Height += yMargin
        Return retSize

    End Function 'GetPreferredSize

    ''' <summary>
    ''' Keeps rows tall enough for the picker itself.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        'Minimum height is the height of the datetimepicker.
        Return mobjDTP.PreferredHeight + yMargin

    End Function 'GetMinimumHeight

    Protected Overloads Overrides Sub Paint( _
    ByVal g As Graphics, _
    ByVal bounds As Rectangle, _
    ByVal source As CurrencyManager, _
    ByVal rowNum As Integer, _
    ByVal backBrush As Brush, _
    ByVal foreBrush As Brush, _
    ByVal alignToRight As Boolean)

        Dim textVal As String = GetText(GetColumnValueAtRow(source, rowNum))
        PaintText(g, bounds, textVal, backBrush, foreBrush, alignToRight)

    End Sub

    Protected Overloads Overrides Sub Paint( _
    ByVal g As Graphics, _
    ByVal bounds As Rectangle, _
    ByVal source As CurrencyManager, _
    ByVal rowNum As Integer, _
    ByVal alignToRight As Boolean)

        Dim textVal As String = GetText(GetColumnValueAtRow(source, rowNum))
        PaintText(g, bounds, textVal, alignToRight)

    End Sub

    Protected Overloads Overrides Sub Paint( _
    ByVal g As Graphics, _
    ByVal bounds As Rectangle, _
    ByVal source As CurrencyManager, _
    ByVal rowNum As Integer)
        'Make a string and paint the text into the rectangle
        'Basically, this method just calls the Paint method showed above
        Paint(g, bounds, source, rowNum, False)

    End Sub 'Paint

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        MyBase.SetDataGridInColumn(Value)
        If Not mobjDTP.Parent Is Value Then
            If Not mobjDTP.Parent Is Nothing Then
                Me.mobjDTP.Parent.Controls.Remove(Me.mobjDTP)
            End If
        End If
        If Not Value Is Nothing Then
            Value.Controls.Add(mobjDTP)
        End If
    End Sub 'SetDataGridInColumn

    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, _
            ByVal RowNum As Integer, ByVal InstantText As String)
        ' Loads the row's value first; typed text that is a date then replaces it.
        mobjDTP.ValueEx = GetColumnValueAtRow(Source, RowNum)
        If InstantText IsNot Nothing AndAlso IsDate(InstantText) Then
            ' CType parses the string with the current culture. Text that is not yet a whole
            ' date, such as a first typed digit, leaves the row's value.
            mobjDTP.ValueEx = CType(InstantText, Date)
        End If
    End Sub 'UpdateUI

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        'Abandons the edit process and put everything back to the original state
        RollBack()
        HideDTP()
        EndEdit()

    End Sub 'Abort

    Protected Overrides Function GetPreferredHeight( _
        ByVal g As Graphics, _
        ByVal value As Object) As Integer
        Dim indxVal As Integer = 0
        Dim cntVal As Integer = 0
        'Gets a localized string representation of the value.
        Dim strVal As String = GetText(value)

        ' The loop runs at least once, so the result is never below one FontHeight plus
        ' yMargin.
        While (indxVal <> -1)
            indxVal = strVal.IndexOf(vbCrLf, indxVal + 1)
            cntVal += 1
        End While
        Return FontHeight * cntVal + yMargin
    End Function 'GetPreferredHeight

    Protected Overloads Overrides Sub Edit( _
            ByVal source As CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal bounds As Rectangle, _
            ByVal [readOnly] As Boolean, _
            ByVal instantText As String, _
            ByVal cellIsVisible As Boolean)

        ' Any of the three read-only flags stops the edit before InEdit is set.
        If DataGridTableStyle.ReadOnly Or _
            Me.ReadOnly Or DataGridTableStyle.DataGrid.ReadOnly Then Exit Sub
        'Set up the DTP values and placement
        mobjDTP.ValueEx = System.Convert.DBNull
        Dim PrevBounds As Rectangle = bounds
        OldVal = GetColumnValueAtRow(source, rowNum)

        'Position the DTP over the cell
        If cellIsVisible Then
            ' The picker covers the cell minus the margins. Example: (10, 20, 100, 30) with
            ' xMargin 2 and yMargin 3 gives (12, 23, 96, 27).
            bounds.Offset(xMargin, yMargin)
            bounds.Width = bounds.Width - xMargin * 2
            bounds.Height = bounds.Height - yMargin
            mobjDTP.Bounds = bounds
            mobjDTP.Visible = True
        Else
            mobjDTP.Bounds = PrevBounds
            mobjDTP.Visible = False
        End If

        ' Set after placement. Typed text that is a date, parsed as in UpdateUI, overrides the
        ' stored value.
        mobjDTP.ValueEx = OldVal
        If instantText IsNot Nothing AndAlso IsDate(instantText) Then
            mobjDTP.ValueEx = CType(instantText, Date)
        End If
        ' Mirrors the grid's right-to-left setting.
        mobjDTP.RightToLeft = DataGridTableStyle.DataGrid.RightToLeft
        mobjDTP.Focus()
        mobjDTP.[Select]()

        If mobjDTP.Visible Then
            DataGridTableStyle.DataGrid.Invalidate(PrevBounds)
        End If


        InEdit = True
    End Sub ' Edit

#End Region 'Overriding Methods

#Region " Methods "

    'Reset to the original state
    Private Sub RollBack()
        ' Resets only the picker. The data source changes only at SetColumnValueAtRow in
        ' Commit.
        mobjDTP.ValueEx = OldVal
    End Sub ' RollBack()

    'Hide the DTP
    Private Sub HideDTP()
        ' Focus is handed back to the grid first. Otherwise hiding the focused picker would
        ' move focus to some other control on the form.
        If mobjDTP.Focused Then
            DataGridTableStyle.DataGrid.Focus()
        End If
        mobjDTP.Visible = False
    End Sub ' HideDTP()

    'End edit process
    Private Sub EndEdit()
        InEdit = False
        HideDTP()
        Invalidate()
    End Sub ' EndEdit()

    'Convert the value to text in the long date format,
    'taking care of DBNull.
    Private Function GetText(ByVal Value As Object) As String
        If Value Is System.Convert.DBNull Then
            Return NullText
        ElseIf (Value Is Nothing) Then
            Return String.Empty
        Else
            ' Any other value type throws here. The text uses the current culture's long date
            ' pattern.
            Return CType(Value, DateTime).ToLongDateString
        End If
    End Function 'GetText


    'return the width of the DataGrid GridLines
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property 'DataGridTableGridLineWidth

    ''' <summary>
    ''' The caller owns the brushes. This method disposes only the StringFormat it creates.
    ''' </summary>
    Private Overloads Sub PaintText( _
    ByVal g As Graphics, _
    ByVal TextBounds As Rectangle, _
    ByVal Text As String, _
    ByVal BackBrush As Brush, _
    ByVal ForeBrush As Brush, _
    ByVal AlignToRight As Boolean)
        'This Paint method should be called to display text

        'Draw a background rectangle
        'Then paint the text
        Dim r As Rectangle = TextBounds
        Dim rF As RectangleF = r
        Dim sformat As StringFormat = New StringFormat

        If AlignToRight Then
            sformat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If

        ' Maps the column's alignment to the string format. Near and Far follow the text
        ' direction set above.
        Select Case Alignment
            Case HorizontalAlignment.Left
                sformat.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Center
                sformat.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                sformat.Alignment = StringAlignment.Far
        End Select

        ' The Or keeps the right-to-left flag. With NoWrap, long text stays on one line and is
        ' clipped at the cell edge.
        sformat.FormatFlags = sformat.FormatFlags Or StringFormatFlags.NoWrap
        ' Clears the cell first so earlier text does not show through.
        g.FillRectangle(BackBrush, r)

        r.Offset(0, yMargin)
        r.Height = r.Height - yMargin

        g.DrawString(Text, DataGridTableStyle.DataGrid.Font, ForeBrush, rF, sformat)
        sformat.Dispose()
    End Sub ' PaintText

    Private Overloads Sub PaintText( _
    ByVal g As Graphics, _
    ByVal Bounds As Rectangle, _
    ByVal Text As String, _
    ByVal AlignToRight As Boolean)
        'This Paint method should be called to display text

        Dim BackBrush As Brush = New SolidBrush(DataGridTableStyle.BackColor)
        Dim ForeBrush As Brush = New SolidBrush(DataGridTableStyle.ForeColor)

        PaintText(g, Bounds, Text, BackBrush, ForeBrush, AlignToRight)
        BackBrush.Dispose()
        ForeBrush.Dispose()

    End Sub ' PaintText

#End Region 'Methods

End Class 'DataGridDateTimePickerColumn
