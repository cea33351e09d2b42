Imports VelreLor.Windows.Forms
Imports VelreLor.Common.UserInterface

''' <summary>
''' The VelreLor grid. It shows the rows of one table, takes its columns from the layout object
''' named after that table, and opens or deletes the selected row.
''' </summary>
Public Class DataGrid
    Inherits System.Windows.Forms.DataGrid
    Implements IGrid

    Public Event RequestParentFormReference(ByRef obj As CXWinFormBase) Implements IGrid.RequestParentFormReference

    Private mobjApp As IMainApp

    Public Sub Initialize(ByVal objApp As IMainApp) Implements IGrid.Initialize
        mobjApp = objApp
    End Sub

    Public Shadows Property DataSource() As Object Implements IGrid.DataSource
        Get
            Return MyBase.DataSource
        End Get
        Set(ByVal Value As Object)
            MyBase.DataSource = Value
        End Set
    End Property

    Public Property Editable() As Boolean
        Get
            Return Not Me.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.ReadOnly = Not Value
        End Set
    End Property

    Private ReadOnly Property Rows() As CurrencyManager
        Get
            Return CType(BindingContext(DataSource, DataMember), CurrencyManager)
        End Get
    End Property

    ''' <summary>
    ''' The name of the table shown, which is also its layout object and its form's name.
    ''' </summary>
    Private ReadOnly Property ObjectName() As String
        Get
            Return CType(Rows.List, DataView).Table.TableName
        End Get
    End Property

    ''' <summary>
    ''' The current row, or Nothing when the grid has no rows.
    ''' </summary>
    Public ReadOnly Property SelectGridRow() As DataRowView Implements IGrid.SelectGridRow
        Get
            If Rows.Count = 0 Then Return Nothing
            Return CType(Rows.Current, DataRowView)
        End Get
    End Property

    ''' <summary>
    ''' Makes the first row whose ColName column shows value the current row. Values are compared
    ''' as text.
    ''' </summary>
    Public Sub FindGridRow(ByVal ColName As String, ByVal value As Object) Implements IGrid.FindGridRow
        ' The grid takes a new current row only once its window exists, so a list that is not
        ' shown yet gets its window first, at the size its form gives it: Mono's grid keeps the
        ' rows it scrolled past at a smaller size hidden, with no scroll bar.
        If Not IsHandleCreated Then
            FindForm.PerformLayout()
            CreateHandle()
        End If
        For intRow As Integer = 0 To Rows.Count - 1
            If CType(Rows.List(intRow), DataRowView).Item(ColName) & "" = value & "" Then
                Rows.Position = intRow
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' One column style per layout column, in layout order: lookup columns get a combo box, dates
    ''' a date-time picker, pictures an image column, the rest a text box.
    ''' </summary>
    Public Sub FormatGrid()
        Dim lay As CXObjectLay = CType(mobjApp.GetLayout.CXObjectLays(ObjectName), CXObjectLay)
        Dim objStyle As New DataGridTableStyle
        objStyle.MappingName = ObjectName
        If lay.UseOddEvenColor Then
            objStyle.BackColor = lay.EvenColor
            objStyle.AlternatingBackColor = lay.OddColor
        End If
        For Each entry As DictionaryEntry In lay.Columns
            objStyle.GridColumnStyles.Add(FormatColumn(CType(entry.Value, CXField)))
        Next
        TableStyles.Clear()
        TableStyles.Add(objStyle)
    End Sub

    Private Function FormatColumn(ByVal fld As CXField) As DataGridColumnStyle
        Dim col As DataGridColumnStyle
        Select Case fld.FieldControlCategory
            Case FieldControlCategoryEnum.fcComboListEdit
                ' As in CXDataForm.FormatControl: the lookup method's first table holds the
                ' value in column 0 and the shown text in column 1.
                Dim objCombo As New DataGridComboBoxColumn
                Dim objDS As DataSet = CType(mobjApp.LookupObject.GetType.InvokeMember(fld.FieldDomainName, Reflection.BindingFlags.InvokeMethod, Nothing, mobjApp.LookupObject, Nothing), DataSet)
                objCombo.DataSource = objDS.Tables(0)
                objCombo.ValueMember = objDS.Tables(0).Columns(0).ColumnName
                objCombo.DisplayMember = objDS.Tables(0).Columns(1).ColumnName
                col = objCombo
            Case FieldControlCategoryEnum.fcCalendar
                Dim objDate As New DataGridDateTimePickerColumn
                objDate.Format = fld.FieldFormat
                col = objDate
            Case FieldControlCategoryEnum.fcPicture
                col = New DataGridImageColumn
            Case Else
                Dim objText As New DataGridTextBoxColumn
                objText.Format = fld.FieldFormat
                col = objText
        End Select
        col.MappingName = fld.dbName
        col.HeaderText = mobjApp.LoadResString(fld.FieldCaption)
        col.Width = fld.Width
        col.ReadOnly = fld.FieldReadOnly
        Select Case fld.FieldControlAlign
            Case FieldControlAlignEnum.fcCenter
                col.Alignment = HorizontalAlignment.Center
            Case FieldControlAlignEnum.fcRight
                col.Alignment = HorizontalAlignment.Right
        End Select
        Return col
    End Function

    ''' <summary>
    ''' Opens the form of the selected row by its key fields, with this grid's form as the caller
    ''' that reloads when the row is saved. A RequestParentFormReference handler may name another
    ''' caller.
    ''' </summary>
    Public Sub LoadObjectForm()
        Dim drv As DataRowView = SelectGridRow
        Dim objParent As CXWinFormBase = TryCast(FindForm(), CXWinFormBase)
        Dim objPK As New Xml.XmlDocument
        RaiseEvent RequestParentFormReference(objParent)
        objPK.AppendChild(objPK.CreateElement("ROOT"))
        For Each entry As DictionaryEntry In CType(mobjApp.GetLayout.CXObjectLays(ObjectName), CXObjectLay).PKFields
            Dim strName As String = CType(entry.Value, NameItem).Name
            objPK.DocumentElement.AppendChild(objPK.CreateElement(strName)).InnerText = drv(strName) & ""
        Next
        mobjApp.LoadForm(ObjectName, objPK.OuterXml, 0, Nothing, objParent)
    End Sub

    ''' <summary>
    ''' Deletes the selected row; the deletion is saved with the parent record.
    ''' </summary>
    Public Sub Delete()
        SelectGridRow.Delete()
    End Sub

End Class
