''' <summary>
''' Enumerations shared by the user-interface layer. They name list and form layouts, field data
''' types, sort directions, filter operators, lookup kinds, control categories and toolbar button
''' styles. Members without an assigned value are numbered from zero in declaration order.
''' </summary>
Public Enum UITypeEnum
    utListForm
    utFormOnly
    utListOnly
End Enum

Public Enum FieldTypeEnum
    ftBoolean
    ftByte
    ftDate
    ftInteger
    ftLong
    ftString
    ftSingle
    ftDouble
    ftCurrency
    ftVariant
    ftByte2
End Enum

Public Enum SortOrderEnum
    ''' <summary>
    ''' Ascending is +1, descending is -1 and none is 0, so negating a value flips the direction and
    ''' leaves none unchanged.
    ''' </summary>
    soSortAscending = 1
    soSortNone = 0
    soSortDescending = -1
End Enum

Public Enum coConditionOperatorEnum
    coEqual
    coNotEqual
    coGreaterThan
    coLessThan
    coGreaterThanOrEqualTo
    coLessThanOrEqualTo
    coBetween
    coNotBetween
    coContains
    coNotContains
End Enum

Public Enum LookupFunctionTypeEnum
    lfLink
    lfLookup
End Enum

Public Enum FieldControlCategoryEnum
    fcTextEdit
    fcComboListEdit
    fcMaskEdit
    fcCheckBox
    fcCalendar
    fcTime
    fcOptionGroup
    fcGrid
    fcSwitchboard
    fcStatusbar
    fcToolbar
    fcOther
    fcPicture
    fcColorPick
    fcFontPick
    fcLabel
    ''' <summary>
    ''' This alias has the same value as fcComboListEdit (1), so comparisons and Select Case cannot
    ''' tell the two apart.
    ''' </summary>
    clcValueListBox = fcComboListEdit
End Enum

''' <summary>
''' Values of a layout toolbar button's Style (CXTButton.Style).
''' </summary>
Public Enum CXButtonStyle
    cxNormal
    cxLatch
    cxRadioButton
    cxSeparator
End Enum
