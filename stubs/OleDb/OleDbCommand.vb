' Stands in for System.Data.OleDb.OleDbCommand with the Microsoft Jet OLE DB 4.0 provider: the Jet SQL
' the code writes runs on SQLite through Mono.Data.Sqlite, turned into SQLite's dialect (TOP n, DELETE *,
' & concatenation, "strings") and with its @names bound by position, as Jet binds them.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Private mobjParameters As New OleDbParameterCollection

        Public Property Connection() As OleDbConnection
        Public Property Transaction() As OleDbTransaction
        Public Property CommandText() As String
        Public Property CommandType() As CommandType = CommandType.Text

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return mobjParameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return SqliteCommand().ExecuteNonQuery()
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(SqliteCommand().ExecuteReader(behavior))
        End Function

        ''' <summary>
        ''' Every @name in the text takes the next parameter of the collection, whatever its name.
        ''' </summary>
        Private Function SqliteCommand() As SqliteCommand
            Dim intCount As Integer
            Dim cmd As New SqliteCommand(JetToSqlite(CommandText, intCount), Connection.SqliteConnection)
            ' A transaction that has ended no longer binds the command, as with Jet.
            If Not Transaction Is Nothing AndAlso Not Transaction.SqliteTransaction.Connection Is Nothing Then
                cmd.Transaction = Transaction.SqliteTransaction
            End If
            If intCount > mobjParameters.Count Then
                Throw New InvalidOperationException("No value given for one or more required parameters.")
            End If
            For i As Integer = 0 To intCount - 1
                cmd.Parameters.Add(New SqliteParameter("@p" & i, mobjParameters(i).SqliteValue()))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' "Select TOP n ..." becomes "SELECT ... LIMIT n", "DELETE * FROM" becomes "DELETE FROM",
        ''' &amp; becomes ||, a "string" becomes a 'string' and the k-th @name becomes @pk.
        ''' 'Strings' and [names] pass unchanged.
        ''' </summary>
        Friend Shared Function JetToSqlite(ByVal strJet As String, ByRef intParams As Integer) As String
            Dim sb As New StringBuilder
            Dim strLimit As String = ""
            Dim objTop As Match = Regex.Match(strJet, "^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
            Dim i, j As Integer
            If objTop.Success Then
                strJet = "SELECT " & strJet.Substring(objTop.Length)
                strLimit = " LIMIT " & objTop.Groups(1).Value
            End If
            strJet = Regex.Replace(strJet, "^\s*DELETE\s+\*\s+FROM\s", "DELETE FROM ", RegexOptions.IgnoreCase)
            intParams = 0
            i = 0
            Do While i < strJet.Length
                Select Case strJet(i)
                    Case "'"c, "["c
                        j = strJet.IndexOf(If(strJet(i) = "["c, "]"c, "'"c), i + 1)
                        If j < 0 Then j = strJet.Length - 1
                        sb.Append(strJet, i, j - i + 1)
                        i = j
                    Case """"c
                        j = strJet.IndexOf(""""c, i + 1)
                        If j < 0 Then j = strJet.Length
                        sb.Append("'").Append(strJet.Substring(i + 1, j - i - 1).Replace("'", "''")).Append("'")
                        i = j
                    Case "&"c
                        sb.Append("||")
                    Case "@"c
                        j = i + 1
                        Do While j < strJet.Length AndAlso (Char.IsLetterOrDigit(strJet(j)) OrElse strJet(j) = "_"c)
                            j += 1
                        Loop
                        sb.Append("@p").Append(intParams)
                        intParams += 1
                        i = j - 1
                    Case Else
                        sb.Append(strJet(i))
                End Select
                i += 1
            Loop
            Return sb.ToString() & strLimit
        End Function
    End Class

End Namespace
