' Reads an XML layout file into memory. It takes the application settings from the root element's
' attributes, then fills separate keyed collections with conditions, format styles, TButtons and
' object layouts. LoadLayout drives the load and passes nested sections to private Translate
' helpers, which turn child elements into CXField, CXSortField, NameItem, FKTable or FKField
' objects. Numeric, boolean and enum attributes are converted with CInt, CShort, CSng, CByte and
' CBool. A missing attribute comes back from GetAttribute as an empty string, which these
' conversions reject, so the load stops with an exception. GetObjectIcon reads the loaded
' FormatStyles, so it only finds styles after LoadLayout has run.
Option Strict On
Option Explicit On
Public Class CXLayoutFile
    Private mstrProgramIcon As String
    Private mstrProgramTitle As String
    ''' <summary>
    ''' The collections are created with the object, so before loading the properties return empty
    ''' collections. LoadLayout adds to them without clearing, so a second call adds on top of the
    ''' first.
    ''' </summary>
    Private mobjCXFormatStyles As New CollectionEx
    Private mobjCXTButtons As New CollectionEx
    Private mobjCXConditions As New CollectionEx
    Private mobjCXObjectLays As New CollectionEx
    Private mstrReadOnlyText As String
    ''' <summary>
    ''' Stays Nothing unless the root element's FontIsSet attribute converts to True.
    ''' </summary>
    Private mobjDefaultFont As Font
    Public Property DefaultFont() As Font
        Get
            DefaultFont = mobjDefaultFont
        End Get
        Set(ByVal Value As Font)
            mobjDefaultFont = Value
        End Set
    End Property
    Public Property ReadOnlyText() As String
        Get
            ReadOnlyText = mstrReadOnlyText
        End Get
        Set(ByVal Value As String)
            mstrReadOnlyText = Value
        End Set
    End Property
    Public Property CXConditions() As CollectionEx
        Get
            CXConditions = mobjCXConditions
        End Get
        Set(ByVal Value As CollectionEx)
            mobjCXConditions = Value
        End Set
    End Property
    Public Property CXObjectLays() As CollectionEx
        Get
            CXObjectLays = mobjCXObjectLays
        End Get
        Set(ByVal Value As CollectionEx)
            mobjCXObjectLays = Value
        End Set
    End Property
    Public Property ProgramIcon() As String
        Get
            ProgramIcon = mstrProgramIcon
        End Get
        Set(ByVal Value As String)
            mstrProgramIcon = Value
        End Set
    End Property
    Public Property ProgramTitle() As String
        Get
            ProgramTitle = mstrProgramTitle
        End Get
        Set(ByVal Value As String)
            mstrProgramTitle = Value
        End Set
    End Property
    Public Property FormatStyles() As CollectionEx
        Get
            FormatStyles = mobjCXFormatStyles
        End Get
        Set(ByVal Value As CollectionEx)
            mobjCXFormatStyles = Value
        End Set
    End Property
    Public Property TButtons() As CollectionEx
        Get
            TButtons = mobjCXTButtons
        End Get
        Set(ByVal Value As CollectionEx)
            mobjCXTButtons = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads the sections in a fixed order: root attributes, CXConditions, CXFormatStyles,
    ''' TButtons, then cObjects. Each section must exist under the root. A missing one makes
    ''' SelectSingleNode return Nothing, and the following ChildNodes access throws after the
    ''' earlier sections have already been added. Every child node of a section is cast to
    ''' XmlElement by For Each, so a comment or text node there fails the cast.
    ''' </summary>
    Public Sub LoadLayout(ByVal strFileName As String)
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim xmlEl As System.Xml.XmlElement
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objCXCondition As CXCondition
        Dim objCXFormatStyle As CXFormatStyle
        Dim objCXTButton As CXTButton
        Dim objCXObjectLay As CXObjectLay
        Dim strSelect As String
        ' With no resolver set, Load does not fetch external resources that the file refers to,
        ' such as a DTD.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(strFileName)
        xmlEl = xmlDoc.DocumentElement()
        ' first, the application settings
        strSelect = xmlEl.Name 'Of node thats holds the application settings.
        With xmlEl
            ProgramIcon = .GetAttribute("ProgramIcon")
            ProgramTitle = .GetAttribute("ProgramTitle")
            ' FontIsSet must convert to Boolean even when no font is wanted. When it is True, the
            ' font is regular style, measured in points, with character set 0.
            If CBool(.GetAttribute("FontIsSet")) Then
                DefaultFont = New Font(.GetAttribute("FontName"), CSng(.GetAttribute("FontSize")), FontStyle.Regular, GraphicsUnit.Point, 0)
            End If
        End With

        'load conditions
        xmlEl = CType(xmlDoc.SelectSingleNode("//" & strSelect & "/CXConditions"), System.Xml.XmlElement)
        ' Each child element becomes one CXCondition named after its own tag, and that tag is also
        ' its key in CXConditions.
        For Each xmlEl2 In xmlEl.ChildNodes
            objCXCondition = New CXCondition
            objCXCondition.FormatName = xmlEl2.GetAttribute("Format")
            objCXCondition.Name = xmlEl2.Name
            objCXCondition.Value1 = xmlEl2.GetAttribute("Value1")
            objCXCondition.Operator = CType(CInt(xmlEl2.GetAttribute("Operator")), coConditionOperatorEnum)
            objCXCondition.Value2 = xmlEl2.GetAttribute("Value2")
            CXConditions.Add(objCXCondition, objCXCondition.Name)
        Next
        'load formats
        xmlEl = CType(xmlDoc.SelectSingleNode("//" & strSelect & "/CXFormatStyles"), System.Xml.XmlElement)
        For Each xmlEl2 In xmlEl.ChildNodes
            objCXFormatStyle = New CXFormatStyle
            objCXFormatStyle.Name = xmlEl2.Name
            ' FromOle treats the integer as an OLE colour with red in the low byte. For example,
            ' 255 gives pure red and 16711680 gives pure blue.
            objCXFormatStyle.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(xmlEl2.GetAttribute("BackColor")))
            objCXFormatStyle.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(xmlEl2.GetAttribute("ForeColor")))
            objCXFormatStyle.Font = TranslateFont(xmlEl2)
            objCXFormatStyle.Alignment = CType(CInt(xmlEl2.GetAttribute("Alignment")), FieldControlAlignEnum)
            objCXFormatStyle.BackgroundPicture = xmlEl2.GetAttribute("BackgroundPicture")
            objCXFormatStyle.BMPIcon = xmlEl2.GetAttribute("BMPIcon")
            objCXFormatStyle.Icon = xmlEl2.GetAttribute("Icon")
            FormatStyles.Add(objCXFormatStyle, objCXFormatStyle.Name)
        Next
        'load TButtons
        xmlEl = CType(xmlDoc.SelectSingleNode("//" & strSelect & "/TButtons"), System.Xml.XmlElement)
        ' The button's key is its element tag. Value and Style go through CShort, so they must fit
        ' in -32768..32767.
        For Each xmlEl2 In xmlEl.ChildNodes
            objCXTButton = New CXTButton
            objCXTButton.Description = xmlEl2.GetAttribute("Description")
            objCXTButton.Caption = xmlEl2.GetAttribute("Caption")
            objCXTButton.ToolTip = xmlEl2.GetAttribute("ToolTip")
            objCXTButton.Key = xmlEl2.Name
            objCXTButton.MainMenu = CBool(xmlEl2.GetAttribute("MainMenu"))
            objCXTButton.BMPIcon = xmlEl2.GetAttribute("BMPIcon")
            objCXTButton.Icon = xmlEl2.GetAttribute("Icon")
            objCXTButton.TagVariant = xmlEl2.GetAttribute("TagVariant")
            objCXTButton.Value = CShort(xmlEl2.GetAttribute("Value"))
            objCXTButton.Style = CShort(xmlEl2.GetAttribute("Style"))

            ' Both lists are found by a fresh query from the root that uses the button's tag, not
            ' by a query relative to xmlEl2. If two buttons share a tag, both get the lists under
            ' the first. Each list element must exist, because TranslatePKFields reads its
            ' ChildNodes.
            objCXTButton.EnabledObjects = TranslatePKFields(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/TButtons/" & xmlEl2.Name & "/EnabledObjects"), System.Xml.XmlElement))
            objCXTButton.VisibleObjects = TranslatePKFields(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/TButtons/" & xmlEl2.Name & "/VisibleObjects"), System.Xml.XmlElement))

            TButtons.Add(objCXTButton, objCXTButton.Key)
        Next

        'load objects
        xmlEl = CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects"), System.Xml.XmlElement)
        ' Object layouts are keyed by their Name attribute, but their nested sections are still
        ' found by the element tag, so the two can differ.
        For Each xmlEl2 In xmlEl.ChildNodes
            objCXObjectLay = New CXObjectLay
            objCXObjectLay.Caption = xmlEl2.GetAttribute("Caption")
            objCXObjectLay.ColCaption = xmlEl2.GetAttribute("ColCaption")
            objCXObjectLay.Category = xmlEl2.GetAttribute("Category")
            objCXObjectLay.DetailFormType = CType(CInt(xmlEl2.GetAttribute("DetailFormType")), CXDetailFormTypeEnum)
            objCXObjectLay.EvenColor = System.Drawing.ColorTranslator.FromOle(CInt(xmlEl2.GetAttribute("EvenColor")))
            objCXObjectLay.FormatName = xmlEl2.GetAttribute("Format")
            objCXObjectLay.GroupBoxVisible = CBool(xmlEl2.GetAttribute("GroupBoxVisible"))
            objCXObjectLay.HeaderFormat = xmlEl2.GetAttribute("HeaderFormat")
            objCXObjectLay.Name = xmlEl2.GetAttribute("Name")
            objCXObjectLay.OddColor = System.Drawing.ColorTranslator.FromOle(CInt(xmlEl2.GetAttribute("OddColor")))
            objCXObjectLay.PreviewCol = xmlEl2.GetAttribute("PreviewCol")
            objCXObjectLay.ReadOnlyFormat = xmlEl2.GetAttribute("ReadOnlyFormat")
            objCXObjectLay.ShowInSwitchboard = CBool(xmlEl2.GetAttribute("ShowInSwitchboard"))
            objCXObjectLay.TagVariant = xmlEl2.GetAttribute("TagVariant")
            objCXObjectLay.UIType = CType(CInt(xmlEl2.GetAttribute("UIType")), UITypeEnum)
            objCXObjectLay.UseOddEvenColor = CBool(xmlEl2.GetAttribute("UseOddEvenColor"))
            objCXObjectLay.StartupMode = CType(CInt(xmlEl2.GetAttribute("StartupMode")), CXStartupMode)
            objCXObjectLay.IncludeChild = CBool(xmlEl2.GetAttribute("IncludeChild"))
            objCXObjectLay.IncludeGrandChild = CBool(xmlEl2.GetAttribute("IncludeGrandChild"))
            ' Groups is read through TranslateSortedFields, so it holds CXSortField entries shaped
            ' like those in SortFields.
            objCXObjectLay.ColumnLists = TranslateColumnLists(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/ColumnLists"), System.Xml.XmlElement))
            objCXObjectLay.PKFields = TranslatePKFields(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/PKFields"), System.Xml.XmlElement))
            objCXObjectLay.FKFields = TranslateFKTables(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/FKFields "), System.Xml.XmlElement))
            objCXObjectLay.SortFields = TranslateSortedFields(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/SortFields "), System.Xml.XmlElement))
            objCXObjectLay.Groups = TranslateSortedFields(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/Groups "), System.Xml.XmlElement))
            objCXObjectLay.Columns = TranslateColumns(CType(xmlDoc.SelectSingleNode("//" & strSelect & "/cObjects/" & xmlEl2.Name & "/Columns "), System.Xml.XmlElement))
            CXObjectLays.Add(objCXObjectLay, objCXObjectLay.Name)
        Next
    End Sub
    ''' <summary>
    ''' Keys each CXField by FieldName, which is the element tag, not the dbName attribute. If any
    ''' converted attribute is missing or malformed, the exception discards the partly built
    ''' collection.
    ''' </summary>
    Private Function TranslateColumns(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objField As CXField
        For Each xmlEl2 In xmlEl.ChildNodes
            objField = New CXField
            With objField
                .FieldName = xmlEl2.Name
                .AggregateFunctionType = CType(CInt(xmlEl2.GetAttribute("AggregateFunctionType")), AggregateFunctionTypeEnum)
                .dbName = xmlEl2.GetAttribute("dbName")
                .FieldCaption = xmlEl2.GetAttribute("FieldCaption")
                .FieldControl = CInt(xmlEl2.GetAttribute("FieldControl"))
                .FieldControlAlign = CType(CInt(xmlEl2.GetAttribute("FieldControlAlign")), FieldControlAlignEnum)
                .FieldDomainName = xmlEl2.GetAttribute("FieldDomainName")
                .FieldDomainType = CType(CInt(xmlEl2.GetAttribute("FieldDomainType")), LookupFunctionTypeEnum)
                .FieldFormat = xmlEl2.GetAttribute("FieldFormat")
                .FieldMask = xmlEl2.GetAttribute("FieldMask")
                .FieldReadOnly = CBool(xmlEl2.GetAttribute("FieldReadOnly"))
                .FormatName = xmlEl2.GetAttribute("Format")
                .GroupPrefix = xmlEl2.GetAttribute("GroupPrefix")
                .SubTotalPrefix = xmlEl2.GetAttribute("SubTotalPrefix")
                .TagVariant = xmlEl2.GetAttribute("TagVariant")
                .DataType = xmlEl2.GetAttribute("DataType")
                .Width = CInt(xmlEl2.GetAttribute("Width"))
                .WordWrap = CBool(xmlEl2.GetAttribute("WordWrap"))
                .BoundObjectFieldName = xmlEl2.GetAttribute("BoundObjectFieldName")
                .BoundObjectName = xmlEl2.GetAttribute("BoundObjectName")
                .BoundObjectDisplayName = xmlEl2.GetAttribute("BoundObjectDisplayName")
                .FieldControlCategory = CType(CInt(xmlEl2.GetAttribute("FieldControlCategory")), FieldControlCategoryEnum)
                .FieldCaptionControl = CInt(xmlEl2.GetAttribute("FieldCaptionControl"))
                ' Only the first child is read, and TranslatePKFields handles it, so fmtConditions
                ' holds NameItem entries named after that child's own child tags, not CXCondition
                ' objects.
                If xmlEl2.ChildNodes.Count > 0 Then
                    .fmtConditions = TranslatePKFields(CType(xmlEl2.ChildNodes(0), System.Xml.XmlElement))
                End If
            End With
            objCol.Add(objField, objField.FieldName)
        Next
        TranslateColumns = objCol
    End Function
    ''' <summary>
    ''' Uses the same mapping as TranslateSortedFields: each child element becomes a CXSortField
    ''' named after its tag.
    ''' </summary>
    Private Function TranslateGroups(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objSortColumn As CXSortField
        For Each xmlEl2 In xmlEl.ChildNodes
            objSortColumn = New CXSortField
            objSortColumn.FieldName = xmlEl2.Name
            objSortColumn.SortOrder = CType(CInt(xmlEl2.GetAttribute("SortOrder")), SortOrderEnum)
            objCol.Add(objSortColumn, objSortColumn.FieldName)
        Next
        TranslateGroups = objCol
    End Function

    ''' <summary>
    ''' SortOrder is cast from an integer attribute with no range check, and a missing SortOrder
    ''' makes CInt throw.
    ''' </summary>
    Private Function TranslateSortedFields(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objSortColumn As CXSortField
        For Each xmlEl2 In xmlEl.ChildNodes
            objSortColumn = New CXSortField
            objSortColumn.FieldName = xmlEl2.Name
            objSortColumn.SortOrder = CType(CInt(xmlEl2.GetAttribute("SortOrder")), SortOrderEnum)
            objCol.Add(objSortColumn, objSortColumn.FieldName)
        Next
        TranslateSortedFields = objCol
    End Function
    ''' <summary>
    ''' Reads only tags and ignores attributes, so each child becomes a NameItem named after it.
    ''' PKFields, the button object lists and column format conditions all use it. An element
    ''' without children yields an empty collection.
    ''' </summary>
    Private Function TranslatePKFields(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objNameItem As NameItem
        For Each xmlEl2 In xmlEl.ChildNodes
            objNameItem = New NameItem
            objNameItem.Name = xmlEl2.Name
            objCol.Add(objNameItem, objNameItem.Name)
        Next
        TranslatePKFields = objCol
    End Function
    ''' <summary>
    ''' Reads two levels: each child is a table named by its tag, and TranslateFKFields turns that
    ''' table's own children into FKField entries.
    ''' </summary>
    Private Function TranslateFKTables(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objFKTable As FKTable
        For Each xmlEl2 In xmlEl.ChildNodes
            objFKTable = New FKTable
            objFKTable.TableName = xmlEl2.Name
            objFKTable.FKFields = TranslateFKFields(xmlEl2)
            objCol.Add(objFKTable, objFKTable.TableName)
        Next
        TranslateFKTables = objCol
    End Function

    ''' <summary>
    ''' ParentPK is kept as the raw attribute string, which is empty when the attribute is absent.
    ''' </summary>
    Private Function TranslateFKFields(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim objFKField As FKField
        For Each xmlEl2 In xmlEl.ChildNodes
            objFKField = New FKField
            objFKField.Name = xmlEl2.Name
            objFKField.ParentPK = xmlEl2.GetAttribute("ParentPK")
            objCol.Add(objFKField, objFKField.Name)
        Next
        TranslateFKFields = objCol
    End Function

    ''' <summary>
    ''' Each child becomes a CXColumnList named after its tag, and the list's column names are added
    ''' to its Columns collection as NameItem entries.
    ''' </summary>
    Private Function TranslateColumnLists(ByVal xmlEl As System.Xml.XmlElement) As CollectionEx
        Dim objCol As New CollectionEx
        Dim xmlEl2 As System.Xml.XmlElement
        Dim xmlEl3 As System.Xml.XmlElement
        Dim objColumnList As CXColumnList
        Dim objNameItem As NameItem
        For Each xmlEl2 In xmlEl.ChildNodes
            objColumnList = New CXColumnList
            objColumnList.Name = xmlEl2.Name
            ' The columns are the children of the list element's first child node, not of the list
            ' element itself. A list element with no child makes Item(0) return Nothing, and the
            ' loop then throws.
            For Each xmlEl3 In xmlEl2.ChildNodes.Item(0).ChildNodes
                objNameItem = New NameItem
                objNameItem.Name = xmlEl3.Name
                objColumnList.Columns.Add(objNameItem, objNameItem.Name)
            Next
            objCol.Add(objColumnList, objColumnList.Name)
        Next
        TranslateColumnLists = objCol
    End Function

    ''' <summary>
    ''' Returns Nothing when FontIsSet is False, which leaves the style without a font. Otherwise
    ''' FontName, FontSize, the four style flags and FontCharset must all convert, and FontCharset
    ''' must fit in a byte (0..255).
    ''' </summary>
    Private Function TranslateFont(ByVal xmlEl2 As System.Xml.XmlElement) As Font
        If CBool(xmlEl2.GetAttribute("FontIsSet")) Then
            TranslateFont = New Font(xmlEl2.GetAttribute("FontName"), CSng(xmlEl2.GetAttribute("FontSize")), GetFontStyle(CBool(xmlEl2.GetAttribute("FontBold")), CBool(xmlEl2.GetAttribute("FontStrikethrough")), CBool(xmlEl2.GetAttribute("FontUnderline")), CBool(xmlEl2.GetAttribute("FontItalic"))), GraphicsUnit.Point, CByte(xmlEl2.GetAttribute("FontCharset")))
        Else
            TranslateFont = Nothing
        End If
    End Function
    ''' <summary>
    ''' Starts from the default FontStyle, Regular (0), and ORs in one flag for each True argument.
    ''' For example, bold and underline give 1 Or 4 = 5, and all False gives Regular.
    ''' </summary>
    Private Function GetFontStyle(ByVal blnFontBold As Boolean, ByVal blnFontStrikethrough As Boolean, ByVal blnFontUnderline As Boolean, ByVal blnFontItalic As Boolean) As FontStyle
        Dim objFontStyle As FontStyle
        With objFontStyle
            If blnFontBold = True Then
                objFontStyle = objFontStyle Or FontStyle.Bold
            End If
            If blnFontStrikethrough = True Then
                objFontStyle = objFontStyle Or FontStyle.Strikeout
            End If
            If blnFontUnderline = True Then
                objFontStyle = objFontStyle Or FontStyle.Underline
            End If
            If blnFontItalic = True Then
                objFontStyle = objFontStyle Or FontStyle.Italic
            End If
            GetFontStyle = objFontStyle
        End With
    End Function
    ''' <summary>
    ''' Looks up the object's FormatName in FormatStyles. Any exception from the lookup or the cast,
    ''' or a Nothing result, gives an empty string. Otherwise the result is the style's BMPIcon.
    ''' </summary>
    Public Function GetObjectIcon(ByVal obj As CXObjectLay) As String
        Dim objFormatStyle As CXFormatStyle
        Try
            objFormatStyle = DirectCast(FormatStyles.Item(obj.FormatName), CXFormatStyle)
        Catch
            GetObjectIcon = ""
            Exit Function
        End Try
        If Not objFormatStyle Is Nothing Then
            GetObjectIcon = objFormatStyle.BMPIcon
        Else
            GetObjectIcon = ""
        End If
    End Function
End Class

''' <summary>
''' Cast from the integer DetailFormType attribute: 0 gives dftMDIChild and 1 gives dftModal. Any
''' other integer is kept as an unnamed value.
''' </summary>
Public Enum CXDetailFormTypeEnum
    dftMDIChild = 0
    dftModal = 1
End Enum

''' <summary>
''' Cast from the integer StartupMode attribute: 0 browse, 1 search, 2 edit.
''' </summary>
Public Enum CXStartupMode
    spmBrowse = 0
    spmSearch = 1
    spmEdit = 2
End Enum
