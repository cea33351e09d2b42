Imports System.Drawing
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Resources
Imports System.IO

''' <summary>
''' Holds either a byte array or a database null. A new instance reads as DBNull until Value is
''' set.
''' </summary>
Friend Class ImageValue

#Region " Implementations "

    ''' <summary>
    ''' Only mIsNull decides what Value returns; mValue keeps its last array even after a null
    ''' is set.
    ''' </summary>
    Protected mValue As Byte()
    Protected mIsNull As Boolean

#End Region 'Implementations

#Region " Constructors "

    Sub New()
        mIsNull = True
    End Sub

#End Region 'Constructors

#Region " Properties "

    Public Property Value() As Object
        Get
            If mIsNull Then
                Value = System.Convert.DBNull
            Else
                Value = mValue
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing is not DBNull, so it is stored and read back as Nothing. A value that is
            ' not a Byte array throws on the implicit conversion before mIsNull changes, so
            ' the previous state is kept.
            If IsDBNull(Value) Then
                mIsNull = True
            Else
                mValue = Value
                mIsNull = False
            End If
        End Set
    End Property

#End Region 'Properties
End Class

''' <summary>
''' A DataGridColumnStyle that shows an image stored as a byte array
''' and lets the user select a new image from a file.
''' </summary>
Public Class DataGridImageColumn
    Inherits System.Windows.Forms.DataGridColumnStyle

#Region " Fields "

    ''' <summary>
    ''' WithEvents lets mobjTB_ButtonClick receive the toolbar's clicks.
    ''' </summary>
    Private WithEvents mobjTB As ToolBar
    Private WithEvents mobjIml As ImageList

    Private xMargin As Int32 = 0
    Private yMargin As Int32 = 0
    ''' <summary>
    ''' OldVal is captured in Edit. InEdit tells Commit whether an edit is open.
    ''' </summary>
    Private OldVal As Object = System.Convert.DBNull
    Private InEdit As Boolean = False

    ''' <summary>
    ''' NewVal is written back only while mblnChanged is True, so bytes from a cancelled dialog
    ''' or failed load are never committed.
    ''' </summary>
    Private NewVal As Object
    Private mblnChanged As Boolean = False
    ''' <summary>
    ''' A zero width means "size from the stored image". See GetPreferredSize and
    ''' GetMinimumHeight.
    ''' </summary>
    Private mvarImageSize As System.Drawing.Size
    ''' <summary>
    ''' The icon names read in the constructor must exist in this resource set.
    ''' </summary>
    Private mBMPResMgr As System.Resources.ResourceManager = New System.Resources.ResourceManager("VelreLor.Windows.Controls.DataGrid.ToolbarIcons", GetType(DataGridImageColumn).Module.Assembly)

#End Region 'Fields

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        'Create ImageList control and ToolBar control for use in the Edit
        'method later.  Place the ToolBar onto the Datagrid's controls
        'collection so it will load/unload at appropriate times.
        mobjIml = New ImageList()
        ' Magenta pixels in the icons are drawn transparent.
        mobjIml.TransparentColor = Color.Magenta
        ' The order matters. The open icon gets index 0 and the delete icon index 1, and
        ' mobjTB_ButtonClick dispatches on ImageIndex. Swapping these lines swaps the buttons'
        ' actions.
        mobjIml.Images.Add(DirectCast(mBMPResMgr.GetObject("ID_FolderOpen"), Image))
        mobjIml.Images.Add(DirectCast(mBMPResMgr.GetObject("ID_Delete"), Image))

        mobjTB = New ToolBar()
        mobjTB.Visible = False
        mobjTB.ImageList = mobjIml
        ' Lets the buttons wrap onto another row when the cell is too narrow for all of them.
        mobjTB.Wrappable = True
        mobjTB.BorderStyle = BorderStyle.FixedSingle
        Dim tb1 As ToolBarButton = New ToolBarButton
        tb1.Style = ToolBarButtonStyle.PushButton
        tb1.ImageIndex = 0
        tb1.ToolTipText = "Select a image"
        mobjTB.Buttons.Add(tb1)

        Dim tb2 As ToolBarButton = New ToolBarButton
        tb2.Style = ToolBarButtonStyle.Separator
        mobjTB.Buttons.Add(tb2)

        Dim tb3 As ToolBarButton = New ToolBarButton
        tb3.Style = ToolBarButtonStyle.PushButton
        tb3.ImageIndex = 1
        tb3.ToolTipText = "Clear image"
        mobjTB.Buttons.Add(tb3)

        ' Zero width selects automatic sizing from each image.
        mvarImageSize = New Size(0, 0)
    End Sub


#End Region 'Constructors

#Region " Properties "

    Public Property ImageSize() As System.Drawing.Size
        Get
            'Return the property value
            ImageSize = mvarImageSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            'Set the property value
            mvarImageSize = value
        End Set
    End Property 'ImageSize

#End Region 'Properties

#Region " Overriding Methods "

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        'Commit the data back to the datasource - called when 
        'the user moves off the cell, end edit processing.
        HideButton()
        ' HideButton has already run, so the toolbar disappears even when no edit is open.
        If Not InEdit Then
            Return True
        End If
        Try
            If mblnChanged Then
                SetColumnValueAtRow(dataSource, rowNum, NewVal)
                Invalidate()
                ' Cleared so that a later Commit on another row does not write the same bytes
                ' again.
                mblnChanged = False
            End If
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
        'Hide the toolbar when we back out
        'of the control
        mobjTB.Visible = False
    End Sub 'ConcedeFocus

    Protected Overrides Function GetPreferredSize( _
        ByVal g As System.Drawing.Graphics, _
        ByVal value As Object) As System.Drawing.Size
        Dim retSize As Size = New Size(0, 0)
        ' In automatic mode a DBNull cell measures 0 x 0 before margins are added.
        If ImageSize.Width = 0 Then
            If Not IsDBNull(value) Then

                ' Bitmap throws if the bytes are not a decodable image.
                Dim objMemStream As MemoryStream = New MemoryStream(DirectCast(value, Byte()))
                Dim objBit As Bitmap = New Bitmap(objMemStream)
                retSize = objBit.Size
            End If
        Else
            retSize = ImageSize
        End If
        ' Both side margins plus one pixel for solid grid lines. Example: a 64 x 48 image with
        ' zero margins and solid lines gives 65 x 48.
        retSize.Width = retSize.Width + (xMargin * 2 + DataGridTableGridLineWidth)
        retSize.Height = retSize.Height + yMargin
        Return retSize
    End Function 'GetPreferredSize

    Protected Overrides Function GetMinimumHeight() As Integer
        'Minimum height is basically only the margin at the top and bottom
        If ImageSize.Width = 0 Then
            ' Only the width selects automatic mode, so a nonzero Height with a zero Width is
            ' ignored here. Rows in automatic mode get 12 pixels.
            Return 12 + yMargin
        End If
        Return ImageSize.Height + yMargin
    End Function 'GetMinimumHeight

    Protected Overloads Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
            ByVal bounds As System.Drawing.Rectangle, _
            ByVal source As System.Windows.Forms.CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal backBrush As System.Drawing.Brush, _
            ByVal foreBrush As System.Drawing.Brush, _
            ByVal alignToRight As Boolean)
        'Make a string and paint the image into the rectangle
        Dim StrVal As String = GetText(GetColumnValueAtRow(source, rowNum))
        ' The brushes go unused, and a DBNull cell draws nothing.
        PaintImage(g, bounds, GetColumnValueAtRow(source, rowNum), alignToRight)
    End Sub 'Paint

    Protected Overloads Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
            ByVal bounds As System.Drawing.Rectangle, _
            ByVal source As System.Windows.Forms.CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal alignToRight As Boolean)
        'Make a string and paint the image into the rectangle
        Dim StrVal As String = GetText(GetColumnValueAtRow(source, rowNum))
        PaintImage(g, bounds, GetColumnValueAtRow(source, rowNum), alignToRight)
    End Sub 'Paint

    ''' <summary>
    ''' Delegates to the overload above with left-to-right layout.
    ''' </summary>
    Protected Overloads Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
            ByVal bounds As System.Drawing.Rectangle, _
            ByVal source As System.Windows.Forms.CurrencyManager, _
            ByVal rowNum As Integer)
        'Basically, this method just calls the Paint method showed above
        Paint(g, bounds, source, rowNum, False)
    End Sub 'Paint

    Private Overloads Sub PaintImage( _
        ByVal g As System.Drawing.Graphics, _
        ByVal Bounds As System.Drawing.Rectangle, _
        ByVal Value As Object, _
        ByVal AlignToRight As Boolean)
        'This Paint method should be called to display the image

        'Paint the image unless the value is DBNull
        If Not IsDBNull(Value) Then
            Dim objMemStream As MemoryStream = New MemoryStream(DirectCast(Value, Byte()))
            Dim objBit As Bitmap = New Bitmap(objMemStream)
            ' The image is stretched to the full cell, ignoring its aspect ratio.
            g.DrawImage(objBit, Bounds)
            objBit.Dispose()

        End If
    End Sub ' PaintImage

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        MyBase.SetDataGridInColumn(Value)
        ' Detaches the toolbar from the previous grid before it is added to the new one. When
        ' Value is Nothing the toolbar is only detached.
        If Not mobjTB.Parent Is Value Then
            If Not mobjTB.Parent Is Nothing Then
                Me.mobjTB.Parent.Controls.Remove(Me.mobjTB)
            End If
        End If
        If Not Value Is Nothing Then
            Value.Controls.Add(mobjTB)
        End If
    End Sub 'SetDataGridInColumn

    ''' <summary>
    ''' Typed text has no effect on this column.
    ''' </summary>
    Protected Overrides Sub UpdateUI(ByVal Source As CurrencyManager, _
            ByVal RowNum As Integer, ByVal InstantText As String)
    End Sub 'UpdateUI

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        'Abandons the edit process and put everything back to the original state
        RollBack()
        HideButton()
        EndEdit()
    End Sub 'Abort

    Protected Overrides Function GetPreferredHeight( _
        ByVal g As System.Drawing.Graphics, _
        ByVal value As Object) As Integer

        ' Follows the same sizing rules as GetPreferredSize, using heights only.
        If ImageSize.Width = 0 Then
            If Not IsDBNull(value) Then
                Dim objMemStream As MemoryStream = New MemoryStream(DirectCast(value, Byte()))
                Dim objBit As Bitmap = New Bitmap(objMemStream)
                Return objBit.Size.Height + yMargin
            Else
                Return 12 + yMargin
            End If
        Else
            Return ImageSize.Height + yMargin
        End If
    End Function 'GetPreferredHeight

    Protected Overloads Overrides Sub Edit( _
            ByVal source As CurrencyManager, _
            ByVal rowNum As Integer, _
            ByVal bounds As Rectangle, _
            ByVal [readOnly] As Boolean, _
            ByVal instantText As String, _
            ByVal cellIsVisible As Boolean)
        ' Only the column's own ReadOnly is checked here. When it is set, InEdit stays False
        ' and Commit writes nothing.
        If Me.ReadOnly Then Exit Sub
        'Set up the toolbar placement
        Dim PrevBounds As Rectangle = bounds
        OldVal = GetColumnValueAtRow(source, rowNum)

        'Position the top left corner of the toolbar at the bottom left corner of the cell
        If cellIsVisible Then
            ' Places the toolbar just under the cell. Example: bounds (10, 20, 100, 30) with
            ' xMargin 2 and yMargin 3 become (12, 23, 96, 27), then Y = 23 + 27 = 50. That is
            ' the cell's bottom edge whatever yMargin is.
            bounds.Offset(xMargin, yMargin)
            bounds.Width = bounds.Width - xMargin * 2
            bounds.Height = bounds.Height - yMargin
            bounds.Y = bounds.Y + bounds.Height
            mobjTB.Bounds = bounds
            mobjTB.Visible = True
        Else
            ' For a hidden cell the toolbar gets the raw bounds but stays invisible.
            mobjTB.Bounds = PrevBounds
            mobjTB.Visible = False
        End If
        ' Mirrors the grid's right-to-left setting.
        mobjTB.RightToLeft = DataGridTableStyle.DataGrid.RightToLeft
        mobjTB.Focus()
        mobjTB.[Select]()
        If mobjTB.Visible Then
            ' Repaints the cell once the toolbar is shown.
            DataGridTableStyle.DataGrid.Invalidate(PrevBounds)
        End If

        ' Set last, so a Commit that runs before Edit completes writes nothing.
        InEdit = True
    End Sub ' Edit

#End Region 'Overriding Methods

#Region " Methods "

    'Reset to the original state
    Private Sub RollBack()
    End Sub ' RollBack()

    'Hide the ToolBar
    Private Sub HideButton()
        ' Focus is handed back to the grid first. Otherwise hiding the focused toolbar would
        ' move focus to some other control on the form.
        If mobjTB.Focused Then
            DataGridTableStyle.DataGrid.Focus()
        End If
        mobjTB.Visible = False
    End Sub ' HideButton()

    'End edit process
    Private Sub EndEdit()
        ' Clears the flag before hiding, so the later Commit calls return early.
        InEdit = False
        HideButton()
        Invalidate()
    End Sub ' EndEdit()

    'Text representation of the value, taking care of DBNull.
    Private Function GetText(ByVal Value As Object) As String
        ' DBNull shows the column's NullText and Nothing shows an empty string.
        If Value Is System.DBNull.Value Then
            Return NullText
        ElseIf (Value Is Nothing) Then
            Return String.Empty
        Else
            Return "NO TEXT"
        End If
    End Function 'GetText


    'return the width of the DataGrid GridLines
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            ' Solid grid lines are one pixel wide. Any other style adds nothing.
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property 'DataGridTableGridLineWidth

    Private Sub SelectImage()
        'open file Select property
        Dim dlg As OpenFileDialog = New OpenFileDialog()
        ' The All Files entry allows any extension; the Bitmap constructor below decides
        ' whether the file is usable.
        dlg.Filter = "Bitmaps(*.bmp)|*.bmp|Gif(*.gif)|*.gif|All Files(*.*)|*.*"
        dlg.CheckFileExists = True
        dlg.Title = "Select a Picture"
        dlg.Multiselect = False
        ' Cancel leaves NewVal and mblnChanged untouched.
        If dlg.ShowDialog() = DialogResult.OK Then
            ' load the selected image
            Dim objBit As Bitmap
            Try
                objBit = New Bitmap(dlg.FileName)
                Dim objMemStream As MemoryStream = New MemoryStream()
                ' Re-encodes in the file's own format, taken from RawFormat.
                objBit.Save(objMemStream, objBit.RawFormat)
                Me.NewVal = objMemStream.ToArray
                objBit.Dispose()
                ' Set only after the bytes are ready, so a failed load never marks a change.
                mblnChanged = True
            Catch excp As Exception
                ' On a load error the message is shown and the previous NewVal is kept.
                MsgBox(excp.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try

        End If
    End Sub

#End Region 'Methods

#Region " Event Handlers "

    Private Sub mobjTB_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles mobjTB.ButtonClick
        ' Dispatches on the button's icon index, not on its position in Buttons.
        Select Case e.Button.ImageIndex
            Case 0
                SelectImage()
            Case 1
                ' Clear writes a database null when the edit is committed.
                Me.NewVal = System.Convert.DBNull
                mblnChanged = True
        End Select
    End Sub 'mobjTB_ButtonClick

#End Region 'Event Handlers

End Class 'DataGridImageColumn
