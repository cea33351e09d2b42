''' <summary>
''' Holds one named condition read from a layout file: an operator, up to two operand values and the
''' name of a format. The class has no logic of its own. CXLayoutFile.LoadLayout fills it from one
''' child element of the CXConditions section and takes Name from that element's tag. It keeps
''' Value1 and Value2 as the raw attribute strings, and Operator is cast from an integer attribute.
''' </summary>
Public Class CXCondition
    Private mstrName As String
    Private mlngOperator As coConditionOperatorEnum
    Private mvntValue1 As Object
    Private mvntValue2 As Object
    Private mstrFormat As String

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
    Public Property [Operator]() As coConditionOperatorEnum
        Get
            [Operator] = mlngOperator
        End Get
        Set(ByVal Value As coConditionOperatorEnum)
            mlngOperator = Value
        End Set
    End Property
    Public Property Value1() As Object
        Get
            Value1 = mvntValue1
        End Get
        Set(ByVal Value As Object)
            mvntValue1 = Value
        End Set
    End Property
    Public Property Value2() As Object
        Get
            Value2 = mvntValue2
        End Get
        Set(ByVal Value As Object)
            mvntValue2 = Value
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
End Class
