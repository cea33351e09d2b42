' Stands in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection with the Microsoft Jet
' OLE DB 4.0 provider: a value is converted to the parameter's OleDbType as Jet converts it ("True" for
' a Boolean, "" for an empty number or date) and handed to SQLite in the form the database file keeps.
Imports System.Collections.ObjectModel

Namespace Global.System.Data.OleDb

    Public Class OleDbParameter
        Public Property ParameterName() As String
        Public Property OleDbType() As OleDbType
        Public Property Size() As Integer
        Public Property Value() As Object
        Public Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Property Scale() As Byte
        Public Property Precision() As Byte

        ''' <summary>
        ''' Null and Nothing go as NULL, an empty string for a type that is not text as NULL too.
        ''' Booleans are kept as 1 and 0, dates as text "yyyy-MM-dd HH:mm:ss".
        ''' </summary>
        Friend Function SqliteValue() As Object
            Dim objValue As Object = Value
            If objValue Is Nothing OrElse IsDBNull(objValue) Then Return DBNull.Value
            Select Case OleDbType
                Case OleDbType.Empty, OleDbType.Variant, OleDbType.BSTR, OleDbType.Char, OleDbType.VarChar, _
                    OleDbType.LongVarChar, OleDbType.WChar, OleDbType.VarWChar, OleDbType.LongVarWChar
                Case Else
                    If TypeOf objValue Is String AndAlso CStr(objValue) = "" Then Return DBNull.Value
                    Select Case OleDbType
                        Case OleDbType.Boolean
                            objValue = CBool(objValue)
                        Case OleDbType.TinyInt, OleDbType.UnsignedTinyInt
                            objValue = CByte(objValue)
                        Case OleDbType.SmallInt
                            objValue = CShort(objValue)
                        Case OleDbType.Integer
                            objValue = CInt(objValue)
                        Case OleDbType.BigInt
                            objValue = CLng(objValue)
                        Case OleDbType.Single
                            objValue = CSng(objValue)
                        Case OleDbType.Double
                            objValue = CDbl(objValue)
                        Case OleDbType.Currency, OleDbType.Decimal, OleDbType.Numeric
                            objValue = CDec(objValue)
                        Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp
                            objValue = CDate(objValue)
                    End Select
            End Select
            If TypeOf objValue Is Boolean Then Return If(CBool(objValue), 1, 0)
            If TypeOf objValue Is Date Then Return CDate(objValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Return objValue
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits Collection(Of OleDbParameter)

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType, .Size = size}
            Add(p)
            Return p
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

End Namespace
