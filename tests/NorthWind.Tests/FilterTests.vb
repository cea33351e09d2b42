Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject.Filters

Public Class FilterTests

    ''' <summary>
    ''' Builds one range filter whose values are read as System.String unless strType says
    ''' otherwise.
    ''' </summary>
    Private Shared Function Range(ByVal strColumn As String, ByVal enmOperator As ConditionOperator, ByVal strValue1 As String, Optional ByVal strValue2 As String = "", Optional ByVal strType As String = "System.String") As CXRangeFilter
        Dim objFilter As New CXRangeFilter
        objFilter.ColumnName = strColumn
        objFilter.DataType = strType
        objFilter.Operator = enmOperator
        objFilter.Value1 = strValue1
        objFilter.Value2 = strValue2
        Return objFilter
    End Function

    <Fact>
    Public Sub FiltersInAGroupAreJoinedWithAnd()
        Dim objFilters As New CXFilters
        objFilters.Add(Range("CompanyName", ConditionOperator.LikeWise, "A%"))
        objFilters.Add(Range("Unit Price", ConditionOperator.Between, "1", "9", "System.Decimal"))
        ' An Equal filter with an empty value adds no condition and no parameter. The count of 3
        ' below is one for Like plus two for Between.
        objFilters.Add(Range("City", ConditionOperator.Equal, ""))
        Dim objCmd As New SqlCommand
        Dim cmd As Object = objCmd

        Dim strWhere As String = objFilters.WhereClause("Products", cmd)

        Assert.Equal(" WHERE ([Products].[CompanyName] Like @0CompanyName) AND ([Products].[Unit Price] Between @0Unit_Price1 AND @0Unit_Price2)", strWhere)
        Assert.Equal(3, objCmd.Parameters.Count)
        ' The Between bound is stored as the decimal 9, following the filter's System.Decimal
        ' type.
        Assert.Equal(9D, objCmd.Parameters("@0Unit_Price2").Value)
    End Sub

    <Fact>
    Public Sub GroupsAreJoinedWithOrAndKeepTheirIndex()
        Dim objAll As New CXFilters
        Dim objFirst As New CXFilters
        Dim objSecond As New CXFilters
        objFirst.Add(Range("City", ConditionOperator.Equal, "London"))
        ' Index 1 gives this group's parameters the prefix @1, while the first group keeps @0.
        objSecond.Index = 1
        ' NotBetween is written as "below the low bound OR above the high bound".
        objSecond.Add(Range("City", ConditionOperator.NotBetween, "A", "C"))
        objAll.Add(objFirst)
        objAll.Add(objSecond)
        Dim cmd As Object = New SqlCommand

        Assert.Equal(" WHERE (([Customers].[City] = @0City)) Or (([Customers].[City] < @1City1 OR [Customers].[City] > @1City2))", objAll.WhereClause("Customers", cmd))
        ' Once the collection holds groups, adding a single filter beside them throws.
        Assert.Throws(Of Exception)(Function() objAll.Add(Range("City", ConditionOperator.Equal, "x")))
    End Sub

End Class
