' Builds a parameterised condition on one column and adds the matching parameter values to the
' command it is given. WhereClause branches on Operator. Between and NotBetween go to
' BetweenAndClause, and the other operators build a single "[table].[column] op @name" test.
' InitSelectCmdParams converts Value1 and Value2 with Type.GetType(DataType) before adding them.
' Parameter names are "@" plus FilterIndex plus SafeColumnName, with suffix 1 or 2 for range
' bounds, so the clause text and the parameters must come from the same call.
Namespace Filters
Public Class CXRangeFilter
    Inherits CXFilterBase
    ''' <summary>
    ''' The values stay strings until a parameter is added and they are converted to DataType.
    ''' </summary>
    Private mOperator As ConditionOperator
    Private mValue1, mValue2 As String

    Public Property [Operator]() As ConditionOperator
        Get
            Return mOperator
        End Get
        Set(ByVal Value As ConditionOperator)
            mOperator = Value
        End Set
    End Property

    Public Property Value1() As String
        Get
            Return mValue1
        End Get
        Set(ByVal Value As String)
            mValue1 = Value
        End Set
    End Property

    Public Property Value2() As String
        Get
            Return mValue2
        End Get
        Set(ByVal Value As String)
            mValue2 = Value
        End Set
    End Property

    'Private functions
    Private Function BetweenAndClause(ByVal strSrcTable As String, ByVal [IsNot] As Boolean, ByRef cmd As Object, ByVal FilterIndex As Integer) As String
        ' VB string comparison treats Nothing like "", so a bound counts as present only when it
        ' is Nothing-free and non-empty.
        Dim blnNot1, blnNot2 As Boolean
        blnNot1 = Value1 <> String.Empty And Value1 <> ""
        blnNot2 = Value2 <> String.Empty And Value2 <> ""
        Dim v1, v2 As String

        ' Example: table "[Orders]", column "Unit Price", index 0 gives "[Orders].[Unit Price]
        ' Between @0Unit_Price1 AND @0Unit_Price2". NotBetween instead gives "< @0Unit_Price1 OR >
        ' @0Unit_Price2".
        If blnNot1 And blnNot2 Then
            v1 = "@" & FilterIndex & SafeColumnName() & "1"
            v2 = "@" & FilterIndex & SafeColumnName() & "2"
            If [IsNot] Then
                BetweenAndClause = strSrcTable & ".[" & ColumnName & "] < " & v1 & " OR " & strSrcTable & ".[" & ColumnName & "] > " & v2
            Else
                BetweenAndClause = strSrcTable & ".[" & ColumnName & "] Between " & v1 & " AND " & v2
            End If
            InitSelectCmdParams(cmd, True, FilterIndex)
        ElseIf blnNot1 Then
            BetweenAndClause = strSrcTable & ".[" & ColumnName & "] = @" & FilterIndex & SafeColumnName()
            InitSelectCmdParams(cmd, False, FilterIndex)
        ElseIf blnNot2 Then
            BetweenAndClause = strSrcTable & ".[" & ColumnName & "] = @" & FilterIndex & SafeColumnName()
            ' Value2 is added here directly because the single-parameter path of
            ' InitSelectCmdParams always uses Value1.
            cmd.Parameters.Add("@" & FilterIndex & SafeColumnName(), Convert.ChangeType(Value2, Type.GetType(DataType)))
        Else
            ' Returning "" makes CXFilters leave this filter out of the clause.
            BetweenAndClause = ""
        End If
    End Function

    ''' <summary>
    ''' DataType must be a name Type.GetType resolves, such as "System.Int32", which turns "12" into
    ''' 12. For a name it cannot resolve, Type.GetType returns Nothing and ChangeType throws. The
    ''' calls on cmd are late-bound, so cmd must expose Parameters.Add(name, value).
    ''' </summary>
    Private Sub InitSelectCmdParams(ByRef cmd As Object, ByVal blnBetween As Boolean, ByVal FilterIndex As Integer)
        If blnBetween Then
            cmd.Parameters.Add("@" & FilterIndex & SafeColumnName() & "1", Convert.ChangeType(Value1, Type.GetType(DataType)))
            cmd.Parameters.Add("@" & FilterIndex & SafeColumnName() & "2", Convert.ChangeType(Value2, Type.GetType(DataType)))
        Else
            cmd.Parameters.Add("@" & FilterIndex & SafeColumnName(), Convert.ChangeType(Value1, Type.GetType(DataType)))
        End If

    End Sub

    Public Overrides Function WhereClause(ByVal strSrcTable As String, ByRef cmd As Object, ByVal FilterIndex As Integer) As String
        ' Callers pass the bare table name, and it gets bracketed once here.
        strSrcTable = "[" & strSrcTable & "]"
        If [Operator] = ConditionOperator.Between Or [Operator] = ConditionOperator.NotBetween Then
            Return BetweenAndClause(strSrcTable, [Operator] = ConditionOperator.NotBetween, cmd, FilterIndex)
        Else
            Dim blnNot1 As Boolean = Value1 <> String.Empty And Value1 <> ""

            ' Without Value1, a non-range operator yields "" and adds no parameter.
            If blnNot1 Then

                ' Example: GreaterThanOrEqualTo, table "Lines", column "Qty", index 2 gives
                ' "[Lines].[Qty] >= @2Qty". For LikeWise and NotContains the pattern is the
                ' parameter value, so any wildcards must already be in Value1.
                Select Case [Operator]
                    Case ConditionOperator.GreaterThan
                        WhereClause = strSrcTable & ".[" & ColumnName & "] > @" & FilterIndex & SafeColumnName
                    Case ConditionOperator.GreaterThanOrEqualTo
                        WhereClause = strSrcTable & ".[" & ColumnName & "] >= @" & FilterIndex & SafeColumnName
                    Case ConditionOperator.LessThan
                        WhereClause = strSrcTable & ".[" & ColumnName & "] <@" & FilterIndex & SafeColumnName
                    Case ConditionOperator.LessThanOrEqualTo
                        WhereClause = strSrcTable & ".[" & ColumnName & "] <=@" & FilterIndex & SafeColumnName
                    Case ConditionOperator.Equal
                        WhereClause = strSrcTable & ".[" & ColumnName & "] = @" & FilterIndex & SafeColumnName
                    Case ConditionOperator.NotEqual
                        WhereClause = strSrcTable & ".[" & ColumnName & "] <> @" & FilterIndex & SafeColumnName
                    Case ConditionOperator.LikeWise
                        WhereClause = strSrcTable & ".[" & ColumnName & "] Like @" & FilterIndex & SafeColumnName

                    Case ConditionOperator.NotContains
                        WhereClause = strSrcTable & ".[" & ColumnName & "] Not Like @" & FilterIndex & SafeColumnName

                    Case ConditionOperator.IsEmpty
                    Case ConditionOperator.NotIsEmpty
                    Case ConditionOperator.IsNull
                    Case ConditionOperator.NotIsNull
                End Select

                ' Adds the unsuffixed "@" + index + column parameter from Value1, matching the
                ' name used in the clause above.
                InitSelectCmdParams(cmd, False, FilterIndex)
            Else
                Return ""
            End If


        End If

    End Function

    ''' <summary>
    ''' Copies column, type, operator and both values, so the clone builds the same clause and
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CloneMe() As CXFilterBase
        Dim objNewFilter As CXFilterBase

        objNewFilter = New CXRangeFilter
        objNewFilter.ColumnName = ColumnName
        objNewFilter.DataType = DataType

        With CType(objNewFilter, CXRangeFilter)
            .Operator = [Operator]
            .Value1 = Value1
            .Value2 = Value2
        End With

        Return objNewFilter
    End Function
End Class
End Namespace
