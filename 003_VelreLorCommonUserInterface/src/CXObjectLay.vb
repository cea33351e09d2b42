#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : User Interface Objects
' File        : CXObjectLay.vb
'==============================================================================
'                         CODE CONFIGURATION
'==============================================================================
' Namespace Imports Statement
Imports System
Imports System.Drawing
Imports Microsoft.VisualBasic.Constants
Imports VelreLor.Common
'==============================================================================
'                            SOURCE CODE
'==============================================================================
#End Region
'----------------------------------------------------------------------------------------
' Description:  Handles all the business and user interface logic for object with respective
'               property screens in conjunction with SystemNavEditor utility.
'----------------------------------------------------------------------------------------
Public Class CXObjectLay


    'Private Variables
    Private mstrObjectName As String
    ''' <summary>
    ''' Backing field for Caption; several names differ from their properties: mstrObjectName backs
    ''' Name, mstrCollectionCaption backs ColCaption and mstrFormat backs FormatName.
    ''' </summary>
    Private mstrObjectCaption As String
    Private mstrCategory As String
    Private mstrCollectionCaption As String
    ''' <summary>
    ''' HeaderFormat, HeaderFormat2, FormatName and ReadOnlyFormat hold plain strings that this
    ''' class never parses or checks.
    ''' </summary>
    Private mstrHeaderFormat As String
    Private mstrHeaderFormat2 As String
    Private mstrFormat As String
    Private mstrReadOnlyFormat As String
    Private mstrPreviewCol As String
    ''' <summary>
    ''' Defaults: UseOddEvenColor on, OddColor SystemColors.Window and EvenColor SystemColors.Info;
    ''' this class only stores them and applies neither color.
    ''' </summary>
    Private mblnUseOddEvenColor As Boolean = True
    Private mobjOddColor As Color = SystemColors.Window
    Private mobjEvenColor As Color = SystemColors.Info
    Private mblnShowInSwitchboard As Boolean
    Private mblnGroupBoxVisible As Boolean
    ''' <summary>
    ''' Stores any object for the caller; nothing in this class reads it.
    ''' </summary>
    Private mvntTagVariant As Object
    ''' <summary>
    ''' The enum fields behind UIType, DetailFormType and StartupMode start at their zero-valued
    ''' member until a setter runs.
    ''' </summary>
    Private mvarUIType As UITypeEnum
    Private mintDetailFormType As CXDetailFormTypeEnum
    Private mintStartupMode As CXStartupMode
    ''' <summary>
    ''' Both flags default to False.
    ''' </summary>
    Private mblnIncludeChild As Boolean
    Private mblnIncludeGrandChild As Boolean
    ''' <summary>
    ''' Each collection is created with the object, so its getter returns a usable empty
    ''' CollectionEx unless a setter has replaced it; a setter swaps the instance, so a reference a
    ''' caller took earlier keeps pointing at the old collection.
    ''' </summary>
    Private mcolSortFields As New CollectionEx()
    Private mcolGroups As New CollectionEx()
    Private mcolCXColumnLists As New CollectionEx()
    Private mcolProperties As New CollectionEx()
    Private mcolPKFields As New CollectionEx()
    Private mcolFKFields As New CollectionEx()


    Public Property IncludeChild() As Boolean
        'Indicates a default for ExpandChildren property of ObjectView.
        'Value of "true" will cause initially set the controlnto expand the Child Objects
        Get
            Return mblnIncludeChild
        End Get
        Set(ByVal Value As Boolean)
            mblnIncludeChild = Value
        End Set
    End Property


    ''' <summary>
    ''' Set independently of IncludeChild; nothing here turns IncludeChild on when this one is True.
    ''' </summary>
    Public Property IncludeGrandChild() As Boolean
        'Indicates a default for ExpandChildren property of ObjectView.
        'Value of "true" will cause initially set the controlnto expand the Child Objects
        Get
            Return mblnIncludeGrandChild
        End Get
        Set(ByVal Value As Boolean)
            mblnIncludeGrandChild = Value
        End Set
    End Property

    Public Property StartupMode() As CXStartupMode
        Get
            Return mintStartupMode
        End Get
        Set(ByVal Value As CXStartupMode)
            mintStartupMode = Value
        End Set
    End Property

    Public Property DetailFormType() As CXDetailFormTypeEnum
        Get
            Return mintDetailFormType
        End Get
        Set(ByVal Value As CXDetailFormTypeEnum)
            mintDetailFormType = Value
        End Set
    End Property

    'Holds a collection of CXPropertyGroup Objects
    Public Property Groups() As CollectionEx
        Get
            ' Returns the live collection, so adding or removing items through it changes this
            ' object directly.
            Return mcolGroups
        End Get
        Set(ByVal Value As CollectionEx)
            mcolGroups = Value
        End Set
    End Property

    Public Property ColumnLists() As CollectionEx
        Get
            ' Items are stored as plain Object; nothing here checks their type.
            Return mcolCXColumnLists
        End Get
        Set(ByVal Value As CollectionEx)
            mcolCXColumnLists = Value
        End Set
    End Property


    Public Property PKFields() As CollectionEx
        Get
            ' PKFields and FKFields are separate collections; nothing in this class links them or
            ' checks their contents.
            Return mcolPKFields
        End Get
        Set(ByVal Value As CollectionEx)
            mcolPKFields = Value
        End Set
    End Property

    Public Property FKFields() As CollectionEx
        Get
            Return mcolFKFields
        End Get
        Set(ByVal Value As CollectionEx)
            mcolFKFields = Value
        End Set
    End Property

    Public Property SortFields() As CollectionEx
        Get
            Return mcolSortFields
        End Get
        Set(ByVal Value As CollectionEx)
            mcolSortFields = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            ' Name and the other string properties start as Nothing and accept any value,
            ' including Nothing, without checks.
            Return mstrObjectName
        End Get
        Set(ByVal Value As String)
            mstrObjectName = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return mstrObjectCaption
        End Get
        Set(ByVal Value As String)
            mstrObjectCaption = Value
        End Set
    End Property

    Public Property Category() As String
        Get
            Return mstrCategory
        End Get
        Set(ByVal Value As String)
            mstrCategory = Value
        End Set
    End Property

    Public Property ShowInSwitchboard() As Boolean
        Get
            Return mblnShowInSwitchboard
        End Get
        Set(ByVal Value As Boolean)
            mblnShowInSwitchboard = Value
        End Set
    End Property

    Public Property GroupBoxVisible() As Boolean
        Get
            Return mblnGroupBoxVisible
        End Get
        Set(ByVal Value As Boolean)
            mblnGroupBoxVisible = Value
        End Set
    End Property

    Public Property TagVariant() As Object
        Get
            Return mvntTagVariant
        End Get
        Set(ByVal Value As Object)
            mvntTagVariant = Value
        End Set
    End Property

    Public Property ColCaption() As String
        Get
            Return mstrCollectionCaption
        End Get
        Set(ByVal Value As String)
            mstrCollectionCaption = Value
        End Set
    End Property

    Public Property HeaderFormat() As String
        Get
            Return mstrHeaderFormat
        End Get
        Set(ByVal Value As String)
            mstrHeaderFormat = Value
        End Set
    End Property

    Public Property HeaderFormat2() As String
        Get
            Return mstrHeaderFormat2
        End Get
        Set(ByVal Value As String)
            mstrHeaderFormat2 = Value
        End Set
    End Property

    Public Property FormatName() As String
        Get
            Return mstrFormat
        End Get
        Set(ByVal Value As String)
            mstrFormat = Value
        End Set
    End Property

    Public Property ReadOnlyFormat() As String
        Get
            Return mstrReadOnlyFormat
        End Get
        Set(ByVal Value As String)
            mstrReadOnlyFormat = Value
        End Set
    End Property

    Public Property UseOddEvenColor() As Boolean
        Get
            Return mblnUseOddEvenColor
        End Get
        Set(ByVal Value As Boolean)
            mblnUseOddEvenColor = Value
        End Set
    End Property

    Public Property OddColor() As Color
        Get
            ' OddColor and EvenColor stay stored even when UseOddEvenColor is False; turning the
            ' flag off does not reset them.
            Return mobjOddColor
        End Get
        Set(ByVal Value As Color)
            mobjOddColor = Value
        End Set
    End Property

    Public Property EvenColor() As Color
        Get
            Return mobjEvenColor
        End Get
        Set(ByVal Value As Color)
            mobjEvenColor = Value
        End Set
    End Property

    Public Property PreviewCol() As String
        Get
            Return mstrPreviewCol
        End Get
        Set(ByVal Value As String)
            mstrPreviewCol = Value
        End Set
    End Property




    'Defines the DefaultView for the Object
    Public Property UIType() As UITypeEnum
        Get
            Return mvarUIType
        End Get
        Set(ByVal Value As UITypeEnum)
            mvarUIType = Value
        End Set
    End Property


    'Holds a collection of cxPropertyLayout Objects
    Public Property Columns() As CollectionEx
        Get
            ' GetNameByField casts every value in this collection to CXField, so storing any other
            ' type makes that search throw InvalidCastException when it reaches the item.
            Return mcolProperties
        End Get
        Set(ByVal Value As CollectionEx)
            mcolProperties = Value
        End Set
    End Property
    ' Method:       GetNameByField
    ' Description:  Method used to extract a FieldName from DatabaseName
    Public Function GetNameByField(ByVal strFieldName As String) As String
        ' Linear search in insertion order that returns the FieldName of the first CXField whose
        ' dbName matches; later matches are never reached.
        Dim objColumIterator As DictionaryEntry
        ' Uses the Columns property, so after a setter replaces the collection the search runs
        ' over the new one.
        For Each objColumIterator In Columns
            Dim strField As String = CType(objColumIterator.Value, CXField).dbName
            ' The third argument makes the comparison case-insensitive, so "ORDER_ID" matches a
            ' dbName of "order_id"; String.Compare treats two Nothing values as equal, so a
            ' Nothing argument matches a column whose dbName is Nothing.
            If String.Compare(strFieldName, strField, True) = 0 Then
                ' A match whose FieldName is Nothing also returns Nothing, the same result as no
                ' match.
                Return CType(objColumIterator.Value, CXField).FieldName
            End If
        Next
        ' Reached when no dbName matches, including when Columns is empty.
        Return Nothing
    End Function

End Class
