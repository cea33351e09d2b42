' Stands in for System.Data.OleDb.OleDbConnection and OleDbTransaction with the Microsoft Jet OLE DB 4.0
' provider, which Mono and Linux lack: the file named by the Jet connection string's Data Source is
' opened as a SQLite database through Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private mstrConnectionString As String
        Private mobjConnection As SqliteConnection

        Public Sub New(ByVal strConnectionString As String)
            mstrConnectionString = strConnectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return mstrConnectionString
            End Get
            Set(ByVal Value As String)
                mstrConnectionString = Value
            End Set
        End Property

        Friend ReadOnly Property SqliteConnection() As SqliteConnection
            Get
                Return mobjConnection
            End Get
        End Property

        ''' <summary>
        ''' Opens the Data Source of the Jet connection string, a Windows path whose backslashes
        ''' are turned into this system's separators. As with Jet, a missing file is an error.
        ''' </summary>
        Public Sub Open()
            Dim objJet As New Common.DbConnectionStringBuilder
            Dim objSqlite As New SqliteConnectionStringBuilder
            objJet.ConnectionString = mstrConnectionString
            objSqlite.DataSource = CStr(objJet("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            objSqlite.FailIfMissing = True
            mobjConnection = New SqliteConnection(objSqlite.ConnectionString)
            mobjConnection.Open()
        End Sub

        ''' <summary>
        ''' Does nothing on a connection that is not open.
        ''' </summary>
        Public Sub Close()
            If Not mobjConnection Is Nothing Then mobjConnection.Close()
        End Sub

        Public Function BeginTransaction(ByVal isolationLevel As IsolationLevel) As OleDbTransaction
            Return New OleDbTransaction(mobjConnection.BeginTransaction(isolationLevel))
        End Function
    End Class

    Public Class OleDbTransaction
        Private mobjTransaction As SqliteTransaction

        Friend Sub New(ByVal objTransaction As SqliteTransaction)
            mobjTransaction = objTransaction
        End Sub

        Friend ReadOnly Property SqliteTransaction() As SqliteTransaction
            Get
                Return mobjTransaction
            End Get
        End Property

        Public Sub Commit()
            mobjTransaction.Commit()
        End Sub

        Public Sub Rollback()
            mobjTransaction.Rollback()
        End Sub
    End Class

End Namespace
