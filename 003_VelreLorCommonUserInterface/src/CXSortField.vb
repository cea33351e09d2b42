''' <summary>
''' Pairs a field name with a sort order and offers SafeFieldName, which wraps a name containing a
''' space in square brackets, e.g. "Order Date" becomes "[Order Date]" while "OrderDate" comes back
''' unchanged.
''' </summary>
Public Class CXSortField

    Private mstrFieldName As String
    Private mlngSortOrder As VelreLor.Common.UserInterface.SortOrderEnum

    Public ReadOnly Property SafeFieldName() As String
        Get
            ' Only spaces trigger brackets, not tabs or other characters; a Nothing FieldName
            ' throws NullReferenceException here.
            If mstrFieldName.Replace(" ", "").Length < mstrFieldName.Length Then
                Return "[" & mstrFieldName & "]"
            Else
                Return mstrFieldName
            End If
        End Get
    End Property

    Public Property FieldName() As String
        Get
            Return mstrFieldName
        End Get
        Set(ByVal Value As String)
            mstrFieldName = Value
        End Set
    End Property


    Public Property SortOrder() As VelreLor.Common.UserInterface.SortOrderEnum
        Get
            Return mlngSortOrder
        End Get
        Set(ByVal Value As VelreLor.Common.UserInterface.SortOrderEnum)
            mlngSortOrder = Value
        End Set
    End Property

End Class
