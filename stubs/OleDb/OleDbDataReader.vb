' Stands in for System.Data.OleDb.OleDbDataReader with the Microsoft Jet OLE DB 4.0 provider: reads the
' rows of a SQLite result and gives SQLite's 64-bit integers (the autonumber keys) back as the 32-bit
' Long Integers Jet keeps.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Inherits Common.DbDataReader
        Private mobjReader As SqliteDataReader

        Friend Sub New(ByVal objReader As SqliteDataReader)
            mobjReader = objReader
        End Sub

        Private Shared Function JetValue(ByVal objValue As Object) As Object
            If TypeOf objValue Is Long Then Return CInt(objValue)
            Return objValue
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Dim objType As Type = mobjReader.GetFieldType(ordinal)
            If objType Is GetType(Long) Then Return GetType(Integer)
            Return objType
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return JetValue(mobjReader.GetValue(ordinal))
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim intCount As Integer = mobjReader.GetValues(values)
            For i As Integer = 0 To intCount - 1
                values(i) = JetValue(values(i))
            Next
            Return intCount
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Dim objTable As DataTable = mobjReader.GetSchemaTable()
            For Each objRow As DataRow In objTable.Rows
                If objRow("DataType") Is GetType(Long) Then objRow("DataType") = GetType(Integer)
            Next
            Return objTable
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        ''' <summary>
        ''' Converts whatever the column holds, so a Double is rounded and a numeric string is
        ''' parsed. The real OleDbDataReader.GetInt32 does no conversion and throws
        ''' InvalidCastException unless the column already holds a 32-bit integer.
        ''' </summary>
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(mobjReader.GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New Common.DbEnumerator(Me)
        End Function

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return mobjReader.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return mobjReader.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return mobjReader.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return mobjReader.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return mobjReader.RecordsAffected
            End Get
        End Property

        Public Overrides Sub Close()
            mobjReader.Close()
        End Sub

        Public Overrides Function Read() As Boolean
            Return mobjReader.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return mobjReader.NextResult()
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mobjReader.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mobjReader.GetOrdinal(name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return mobjReader.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mobjReader.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mobjReader.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mobjReader.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mobjReader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mobjReader.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mobjReader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return mobjReader.GetDateTime(ordinal)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mobjReader.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mobjReader.GetDouble(ordinal)
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mobjReader.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mobjReader.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mobjReader.GetInt16(ordinal)
        End Function

        ''' <summary>
        ''' Returns the SQLite 64-bit value even though GetFieldType reports Integer for that
        ''' column. The real reader throws InvalidCastException when GetInt64 is called on a Jet
        ''' Long Integer column.
        ''' </summary>
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mobjReader.GetInt64(ordinal)
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mobjReader.GetString(ordinal)
        End Function
    End Class

End Namespace
