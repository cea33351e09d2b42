' Describes one column of an object layout: how the column is named in the database and on screen,
' which controls and alignment show it, how it is masked, formatted, grouped and aggregated, and
' which other object it is bound to. CXLayoutFile.TranslateColumns creates one CXField for each
' child of a Columns element and sets every property from that element's attributes. It adds the
' field to the column collection keyed by FieldName. The class only stores these values and checks
' nothing. With Option Strict on, the loader must convert every attribute string explicitly before
' assigning it here.
Option Strict On
Option Explicit On
''' <summary>
''' Values match the integers in a layout file's FieldControlAlign and Alignment attributes. CType
''' from an integer does not check the range, so an attribute of 5 is kept as an unnamed value
''' rather than rejected.
''' </summary>
Public Enum FieldControlAlignEnum
    fcLeft = 0
    fcCenter = 1
    fcRight = 2
End Enum
''' <summary>
''' Read from the integer AggregateFunctionType attribute. For example, 0 gives afAggregateNone and
''' 3 gives afAvg, and an integer outside 0..7 is kept as an unnamed value.
''' </summary>
Public Enum AggregateFunctionTypeEnum
    afAggregateNone = 0
    afCount = 1
    afSum = 2
    afAvg = 3
    afMin = 4
    afMax = 5
    afStdDev = 6
    afValueCount = 7
End Enum

Public Class CXField
    Private mstrFieldName As String
    Private mstrDBName As String
    Private mstrFieldCaption As String
    ''' <summary>
    ''' These are plain integers, not enums: the loader stores CInt of the FieldControl and
    ''' FieldCaptionControl attributes without interpreting them.
    ''' </summary>
    Private mlngFieldControl As Integer
    Private mlngFieldCaptionControl As Integer
    ''' <summary>
    ''' Despite the mint prefix, this holds an enum, which TranslateColumns casts from the integer
    ''' FieldControlCategory attribute.
    ''' </summary>
    Private mintFieldControlCategory As FieldControlCategoryEnum
    Private mlngFieldControlAlign As FieldControlAlignEnum
    Private mblnFieldReadOnly As Boolean
    Private mstrFieldMask As String
    ''' <summary>
    ''' TranslateColumns casts the domain type from an integer attribute and reads the domain name
    ''' as a plain string. Nothing here checks that the two fit together.
    ''' </summary>
    Private mlngFieldDomainType As LookupFunctionTypeEnum
    Private mstrFieldDomainName As String
    Private mstrDataType As String
    Private mlngFieldType As FieldTypeEnum
    ''' <summary>
    ''' Typed Object, but TranslateColumns assigns the TagVariant attribute string, which is empty
    ''' when the attribute is absent.
    ''' </summary>
    Private mvntTagVariant As Object
    ''' <summary>
    ''' Two separate format strings. FieldFormat comes from the FieldFormat attribute, and
    ''' mstrFormat (exposed as FormatName) comes from the Format attribute, so keep them apart when
    ''' editing the loader.
    ''' </summary>
    Private mstrFieldFormat As String
    Private mstrFormat As String
    ''' <summary>
    ''' Starts at -1, so a CXField built in code without a width reports -1. Loading a layout
    ''' overwrites it with CInt of the Width attribute, which must then be present and numeric.
    ''' </summary>
    Private mlngWidth As Integer = -1
    Private mstrGroupPrefix As String
    Private mstrSubTotalPrefix As String
    Private mlngAggregateFunctionType As AggregateFunctionTypeEnum
    Private mblnWordWrap As Boolean
    Private mstrBoundObjectName As String
    Private mstrBoundObjectFieldName As String
    Private mstrBoundObjectDisplayName As String
    Private mstrCategory As String
    Private mstrTabPage As String
    Private mstrFrame As String
    ''' <summary>
    ''' Created together with the object, so fmtConditions is an empty collection, not Nothing, for
    ''' a column whose element has no child. TranslateColumns replaces it when a child exists.
    ''' </summary>
    Private mobjfmtConditions As New CollectionEx

    Public Property DataType() As String
        Get
            DataType = mstrDataType
        End Get
        Set(ByVal Value As String)
            mstrDataType = Value
        End Set
    End Property
    Public Property TabPage() As String
        Get
            TabPage = mstrTabPage
        End Get
        Set(ByVal Value As String)
            mstrTabPage = Value
        End Set
    End Property
    Public Property Frame() As String
        Get
            Frame = mstrFrame
        End Get
        Set(ByVal Value As String)
            mstrFrame = Value
        End Set
    End Property
    Public Property FieldControlCategory() As FieldControlCategoryEnum
        Get
            FieldControlCategory = mintFieldControlCategory
        End Get
        Set(ByVal Value As FieldControlCategoryEnum)
            mintFieldControlCategory = Value
        End Set
    End Property
    Public Property Category() As String
        Get
            Category = mstrCategory
        End Get
        Set(ByVal Value As String)
            mstrCategory = Value
        End Set
    End Property
    Public Property BoundObjectName() As String
        Get
            BoundObjectName = mstrBoundObjectName
        End Get
        Set(ByVal Value As String)
            mstrBoundObjectName = Value
        End Set
    End Property
    Public Property BoundObjectFieldName() As String
        Get
            BoundObjectFieldName = mstrBoundObjectFieldName
        End Get
        Set(ByVal Value As String)
            mstrBoundObjectFieldName = Value
        End Set
    End Property
    Public Property BoundObjectDisplayName() As String
        Get
            BoundObjectDisplayName = mstrBoundObjectDisplayName
        End Get
        Set(ByVal Value As String)
            mstrBoundObjectDisplayName = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter swaps the whole collection instance, so code still holding the old reference
    ''' keeps seeing the old contents.
    ''' </summary>
    Public Property fmtConditions() As CollectionEx
        Get
            fmtConditions = mobjfmtConditions
        End Get
        Set(ByVal Value As CollectionEx)
            mobjfmtConditions = Value
        End Set
    End Property
    Public Property dbName() As String
        Get
            dbName = mstrDBName
        End Get
        Set(ByVal Value As String)
            mstrDBName = Value
        End Set
    End Property

    Public Property FieldName() As String
        Get
            FieldName = mstrFieldName
        End Get
        Set(ByVal Value As String)
            mstrFieldName = Value
        End Set
    End Property
    Public Property WordWrap() As Boolean
        Get
            WordWrap = mblnWordWrap
        End Get
        Set(ByVal Value As Boolean)
            mblnWordWrap = Value
        End Set
    End Property
    Public Property FieldCaption() As String
        Get
            FieldCaption = mstrFieldCaption
        End Get
        Set(ByVal Value As String)
            mstrFieldCaption = Value
        End Set
    End Property
    Public Property FieldControl() As Integer
        Get
            FieldControl = mlngFieldControl
        End Get
        Set(ByVal Value As Integer)
            mlngFieldControl = Value
        End Set
    End Property
    Public Property FieldCaptionControl() As Integer
        Get
            FieldCaptionControl = mlngFieldCaptionControl
        End Get
        Set(ByVal Value As Integer)
            mlngFieldCaptionControl = Value
        End Set
    End Property
    Public Property FieldControlAlign() As FieldControlAlignEnum
        Get
            FieldControlAlign = mlngFieldControlAlign
        End Get
        Set(ByVal Value As FieldControlAlignEnum)
            mlngFieldControlAlign = Value
        End Set
    End Property
    Public Property FieldReadOnly() As Boolean
        Get
            FieldReadOnly = mblnFieldReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mblnFieldReadOnly = Value
        End Set
    End Property
    Public Property FieldMask() As String
        Get
            FieldMask = mstrFieldMask
        End Get
        Set(ByVal Value As String)
            mstrFieldMask = Value
        End Set
    End Property
    Public Property FieldDomainType() As LookupFunctionTypeEnum
        Get
            FieldDomainType = mlngFieldDomainType
        End Get
        Set(ByVal Value As LookupFunctionTypeEnum)
            mlngFieldDomainType = Value
        End Set
    End Property
    Public Property FieldDomainName() As String
        Get
            FieldDomainName = mstrFieldDomainName
        End Get
        Set(ByVal Value As String)
            mstrFieldDomainName = Value
        End Set
    End Property
    Public Property FieldType() As FieldTypeEnum
        Get
            FieldType = mlngFieldType
        End Get
        Set(ByVal Value As FieldTypeEnum)
            mlngFieldType = Value
        End Set
    End Property
    Public Property FieldFormat() As String
        Get
            FieldFormat = mstrFieldFormat
        End Get
        Set(ByVal Value As String)
            mstrFieldFormat = Value
        End Set
    End Property
    Public Property FormatName() As String
        Get
            FormatName = mstrFormat
        End Get
        Set(ByVal Value As String)
            mstrFormat = Value
        End Set
    End Property
    Public Property Width() As Integer
        Get
            Width = mlngWidth
        End Get
        Set(ByVal Value As Integer)
            mlngWidth = Value
        End Set
    End Property
    Public Property TagVariant() As Object
        Get
            TagVariant = mvntTagVariant
        End Get
        Set(ByVal Value As Object)
            mvntTagVariant = Value
        End Set
    End Property
    Public Property GroupPrefix() As String
        Get
            GroupPrefix = mstrGroupPrefix
        End Get
        Set(ByVal Value As String)
            mstrGroupPrefix = Value
        End Set
    End Property
    Public Property SubTotalPrefix() As String
        Get
            SubTotalPrefix = mstrSubTotalPrefix
        End Get
        Set(ByVal Value As String)
            mstrSubTotalPrefix = Value
        End Set
    End Property
    Public Property AggregateFunctionType() As AggregateFunctionTypeEnum
        Get
            AggregateFunctionType = mlngAggregateFunctionType
        End Get
        Set(ByVal Value As AggregateFunctionTypeEnum)
            mlngAggregateFunctionType = Value
        End Set
    End Property
End Class
