' Lists the comparisons CXRangeFilter.WhereClause switches on, each with an explicit Integer
' value.
Namespace Filters
Public Enum ConditionOperator As Integer
    LikeWise = 0
    Between = 1
    Equal = 2
    GreaterThan = 3
    GreaterThanOrEqualTo = 4
    IsEmpty = 5
    IsNull = 6
    LessThan = 7
    LessThanOrEqualTo = 8
    NotBetween = 9
    NotContains = 10
    NotEqual = 11
    NotIsEmpty = 12
    NotIsNull = 13
End Enum
End Namespace
