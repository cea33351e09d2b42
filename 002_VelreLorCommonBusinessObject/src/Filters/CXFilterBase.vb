' Base for filters on a single column. It holds the column name and a DataType type name, and it
' requires each subclass to produce a WHERE fragment and a copy of its own type. Clone forwards to
' CloneMe, so CXFilters can copy filters without knowing their concrete type.
Option Compare Text

Namespace Filters
Public MustInherit Class CXFilterBase
    Implements ICloneable
    Private mstrColumnName As String
    Private mstrDataType As String

    Public Property ColumnName() As String
        Get
            Return mstrColumnName
        End Get
        Set(ByVal Value As String)
            mstrColumnName = Value
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return mstrDataType
        End Get
        Set(ByVal Value As String)
            mstrDataType = Value
        End Set
    End Property

    ''' <summary>
    ''' The result is used inside parameter names, for example "Order Date" becomes "Order_Date".
    ''' </summary>
    Protected Function SafeColumnName() As String
        'Just takes out all the spaces.
        Return Replace(ColumnName, " ", "_")
    End Function

    ''' <summary>
    ''' Implementations add their parameters to cmd and prefix the parameter names with FilterIndex.
    ''' </summary>
    Public MustOverride Function WhereClause(ByVal strSrcTable As String, ByRef cmd As Object, ByVal FilterIndex As Integer) As String

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return CloneMe()
    End Function

    Protected MustOverride Function CloneMe() As CXFilterBase

End Class
End Namespace
