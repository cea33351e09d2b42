' Describes how one database column maps onto a class, and can be applied to a class several times
' so that each attribute stands for one column. CXDBFieldSQLHelper queues these attributes and
' dequeues them to build column lists. It takes FieldSQL for select lists, FieldOnlySQL for update
' targets and "@" plus PropertyName for parameter names. Names resolve in this order:
' PropertyName, then FieldAlias, then DBFieldName. An attribute with only DBTableName and
' DBFieldName set is therefore enough for all three SQL fragments.
Namespace CXAttribute
'AttributeUsage specifes WHERE we can use this attribute.
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=True)> _
Public Class CXDBInfoAttribute
    'This class is a very simple attribute that will be used for anything we have in the CX System.
    'Simple and concise.
    'Our first constructors are going to be very minimal.
    Inherits Attribute

    ''' <summary>
    ''' An empty value here means PropertyName falls back to PropertyDBName, so the property name
    ''' only needs setting when it differs from the alias or field name.
    ''' </summary>
    Private mstrPropertyName As String = ""
    Private mstrDBFieldName As String = ""
    Private mstrDBTableName As String = ""
    ''' <summary>
    ''' When set, the alias replaces the field name both in the select list ("AS" alias) and in
    ''' parameter names built from PropertyName.
    ''' </summary>
    Private mstrFieldAlias As String = ""
    Private mint32FieldNumber As Integer
    Private mblnAutoComputed As Boolean = False
    Private mblnAutoIncremental As Boolean = False
    Private mblnNonUpdatable As Boolean = False
    Private mlngSize As Integer
    Private mlngDataType As Integer
    Private mblnIsPrimaryKey As Boolean = False

    'Added Scale
    Private mbytScale, mbytPrecision As Byte

    ''' <summary>
    ''' Size and DataType are only stored here as plain integers, and nothing in this attribute
    ''' reads them.
    ''' </summary>
    Public Property Size() As Integer
        Get
            Return mlngSize
        End Get
        Set(ByVal Value As Integer)
            mlngSize = Value
        End Set
    End Property

    Public Property DataType() As Integer
        Get
            Return mlngDataType
        End Get
        Set(ByVal Value As Integer)
            mlngDataType = Value
        End Set
    End Property

    ''' <summary>
    ''' Precision and Scale are Bytes, so they hold 0 to 255.
    ''' </summary>
    Public Property Precision() As Byte
        Get
            Return mbytPrecision
        End Get
        Set(ByVal Value As Byte)
            mbytPrecision = Value
        End Set
    End Property

    Public Property Scale() As Byte
        Get
            Return mbytScale
        End Get
        Set(ByVal Value As Byte)
            mbytScale = Value
        End Set
    End Property

    Public Property IsPrimaryKey() As Boolean
        Get
            Return mblnIsPrimaryKey
        End Get
        Set(ByVal Value As Boolean)
            mblnIsPrimaryKey = Value
        End Set
    End Property

    ''' <summary>
    ''' NonUpdatable, AutoIncremental and AutoComputed are flags kept for callers, and no SQL built
    ''' by this attribute depends on them.
    ''' </summary>
    Public Property NonUpdatable() As Boolean
        Get
            Return mblnNonUpdatable
        End Get
        Set(ByVal Value As Boolean)
            mblnNonUpdatable = Value
        End Set
    End Property

    Public Property AutoIncremental() As Boolean
        Get
            Return mblnAutoIncremental
        End Get
        Set(ByVal Value As Boolean)
            mblnAutoIncremental = Value
        End Set
    End Property

    Public Property AutoComputed() As Boolean
        Get
            Return mblnAutoComputed
        End Get
        Set(ByVal Value As Boolean)
            mblnAutoComputed = Value
        End Set
    End Property

    Public Property PropertyName() As String
        Get
            'If the property name hasn't be set, then return the DBName.
            If mstrPropertyName = "" Then
                Return PropertyDBName
            Else
                Return mstrPropertyName
            End If
        End Get
        Set(ByVal Value As String)
            mstrPropertyName = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the alias when one exists, otherwise the raw field name.
    ''' </summary>
    Public ReadOnly Property PropertyDBName() As String
        Get
            'If we have an alias, use it.
            If FieldAlias <> "" Then Return FieldAlias

            Return DBFieldName
        End Get

    End Property

    Public Property DBFieldName() As String
        Get
            Return mstrDBFieldName
        End Get
        Set(ByVal Value As String)
            mstrDBFieldName = Value
        End Set
    End Property

    Public Property DBTableName() As String
        Get
            Return mstrDBTableName
        End Get
        Set(ByVal Value As String)
            mstrDBTableName = Value
        End Set
    End Property

    Public Property FieldAlias() As String
        Get
            Return mstrFieldAlias
        End Get
        Set(ByVal Value As String)
            mstrFieldAlias = Value
        End Set
    End Property

    Public Property FieldNumber() As Integer
        Get
            Return mint32FieldNumber
        End Get
        Set(ByVal Value As Integer)
            mint32FieldNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: DBTableName "Orders", DBFieldName "CustID" gives "[Orders].[CustID]", or
    ''' "[Orders].[CustID] AS CustomerId" once FieldAlias is "CustomerId".
    ''' </summary>
    Public ReadOnly Property FieldSQL() As String
        Get
            If FieldAlias = "" Then
                Return "[" & DBTableName & "].[" & DBFieldName & "]"
            End If

            Return "[" & DBTableName & "].[" & DBFieldName & "] AS " & FieldAlias
        End Get
    End Property

    ''' <summary>
    ''' The table qualifier is left off because update SET lists and insert column lists already
    ''' name a single table.
    ''' </summary>
    Public ReadOnly Property FieldOnlySQL() As String
        Get
            Return "[" & DBFieldName & "]"
        End Get
    End Property
End Class
End Namespace
