' Builds, runs and saves queries against the Order Detail SerialNumbers table, whose three key
' columns are declared by the CXDBInfo attributes on the class. Every SQL path reads those
' attributes through reflection: GetFieldSQL picks the select list from ShowedFields, and the
' Filters collection supplies the WHERE text. Results come back as a DataSet, a live reader or a
' list of OrderDetailSN objects mapped column by column. Writes go through the Save overloads, and
' each one opens its own connection and transaction and hands the work to the matching Update.
Option Explicit On

Imports System
Imports System.Data.OleDb
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.Filters
Imports NorthWind.NorthWindStatefulObjects
Namespace NorthWindQueryObjects
''' <summary>
''' The FieldNumber of each attribute matches a value of emOrderDetailSNFields, which ties
''' ShowedFields to columns. All three columns are marked as primary key, so a row is identified by
''' serial number, product and order together.
''' </summary>
<CXDBInfo(DBTableName:="Order Detail SerialNumbers", DBFieldName:="SerialNumber", DataType:=emDataType.dbText, Size:=50, IsPrimaryKey:=True, FieldNumber:=2), _
CXDBInfo(DBTableName:="Order Detail SerialNumbers", DBFieldName:="ProductID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, FieldNumber:=4), _
CXDBInfo(DBTableName:="Order Detail SerialNumbers", DBFieldName:="OrderID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, FieldNumber:=8)> _
Public Class OrderDetailSNReq
    Implements BaseClass.IRequestObject
    Implements System.ICloneable

#Region " Private data members "
    Dim mstrConnectString As String
    Private mlngShowedFields As emOrderDetailSNFields
    ''' <summary>
    ''' Holds the conditions that become the WHERE clause of LoadDataSet, LoadDataReader and Delete.
    ''' Both constructors create an empty one, so Filters is not Nothing unless a caller sets it so.
    ''' </summary>
    Private mobjFilters As CXFilters
#End Region

#Region " Public properties "
    Public Property Filters() As CXFilters Implements BaseClass.IRequestObject.Filters
        Get
            Filters = mobjFilters
        End Get
        Set(ByVal Value As CXFilters)
            mobjFilters = Value
        End Set
    End Property
    ''' <summary>
    ''' Values equal the FieldNumber of the class attributes, 2, 4 and 8. emfAllFields, 0, is the
    ''' default that both constructors set, and it is passed as is to the library that builds the
    ''' select list.
    ''' </summary>
    Public Enum emOrderDetailSNFields
        emfAllFields = 0
        emfSerialNumber = 2
        emfProductID = 4
        emfOrderID = 8
    End Enum

   Public Property ShowedFields() As emOrderDetailSNFields
        Get
            ShowedFields = mlngShowedFields
        End Get
        Set(ByVal Value As emOrderDetailSNFields)
            mlngShowedFields = Value
        End Set
    End Property

    Public Property ConnectString() As String Implements BaseClass.IRequestObject.ConnectString
        Get
            ConnectString = mstrConnectString
        End Get
        Set(ByVal vData As String)
            mstrConnectString = vData
        End Set
    End Property

#End Region

#Region " Public Methods "

    Sub New(ByVal strConnectString As String)

        Me.ConnectString = strConnectString
        mlngShowedFields = emOrderDetailSNFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    ''' <summary>
    ''' Leaves the connection string unset, so ConnectString must be assigned before any load,
    ''' delete or save opens a connection.
    ''' </summary>
    Sub New()
        mlngShowedFields = emOrderDetailSNFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    ''' <summary>
    ''' The filter collection builds the text and also receives the command. Callers therefore build
    ''' the clause only after cmd exists and append it after the FROM or DELETE text.
    ''' </summary>
    Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As OleDbCommand) As String
        WhereClause = Filters.WhereClause(strSrcTable, cmd)
    End Function
    Public Function LoadDataSet() As DataSet Implements BaseClass.IRequestObject.LoadDataSet
        Dim da As New OleDbDataAdapter
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim ds As New DataSet
        Dim strSQL As String

        da.SelectCommand = cmd
        cmd.Connection = cn

        strSQL = GetFieldSQL()

        strSQL = strSQL & " FROM [Order Detail SerialNumbers]  "
        strSQL = strSQL & WhereClause("Order Detail SerialNumbers", cmd) & " "
        cmd.CommandText = strSQL
        cmd.CommandType = CommandType.Text

        ' The connection is closed on both paths and the exception is rethrown, so a failed Fill
        ' does not leave it open.
        Try
            cn.Open()
            da.Fill(ds, "OrderDetailSN")
            cn.Close()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        LoadDataSet = ds
    End Function
    ''' <summary>
    ''' Builds the attribute map once for the current ShowedFields, then turns each row of the
    ''' OrderDetailSN table into a new object. An empty result gives an empty list.
    ''' </summary>
    Public Function Load() As ArrayList

        Dim objCollection As New ArrayList
        Dim objMap As ArrayList

        objMap = CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), ShowedFields)
        Dim ds As DataSet = LoadDataSet()
        Dim objRow As DataRow
        For Each objRow In ds.Tables("OrderDetailSN").Rows
            objCollection.Add(DBRowsToObject(objRow, objMap))
        Next
        Load = objCollection

    End Function

    Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As OrderDetailSN
        Dim obj As New OrderDetailSN
        Dim CurrentAttribute As CXDBInfoAttribute
        Dim i As Integer
        ' The map is walked with a one-based counter, hence the i - 1 index. Each attribute copies
        ' one column into the property it names.
        For i = 1 To objMap.Count
            CurrentAttribute = CType(objMap(i - 1), CXDBInfoAttribute)
            CXSharedDBFunctions.DataRowToCXObject(objRow, obj, CurrentAttribute.PropertyDBName, CurrentAttribute.PropertyName, CurrentAttribute.IsPrimaryKey)
        Next
        DBRowsToObject = obj
    End Function

    ''' <summary>
    ''' Returns an open reader. CommandBehavior.CloseConnection ties the connection to it, so the
    ''' caller must close the reader to release the connection. The connection is closed here only
    ''' if a failure happens before the reader exists.
    ''' </summary>
    Public Function LoadDataReader() As OleDbDataReader
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim dr As OleDbDataReader

        Try
            cmd.Connection = cn
            Dim strSQL As String
            strSQL = GetFieldSQL()
            strSQL = strSQL & " FROM [Order Detail SerialNumbers]  "
            strSQL = strSQL & WhereClause("Order Detail SerialNumbers", cmd) & " "
            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            cn.Open()
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try

        LoadDataReader = dr
    End Function

    ''' <summary>
    ''' Deletes whatever rows the current Filters select, in one command and without a transaction.
    ''' </summary>
    Public Sub Delete()
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim strSQL As String

        Try
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            cn.Open()
            strSQL = "DELETE FROM [Order Detail SerialNumbers] "
            strSQL = strSQL & WhereClause("Order Detail SerialNumbers", cmd) & " "
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()
            cn.Close()
        Catch expDB As Exception
            cn.Close()
            Throw expDB
        End Try

    End Sub

    ''' <summary>
    ''' Uses its own connection and a ReadCommitted transaction, and commits only when the Update
    ''' call returns.
    ''' </summary>
    Public Sub Save(ByVal strXML As String) Implements BaseClass.IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Update(strXML, cn, trans)
            trans.Commit()
            cn.Close()
        Catch ex As Exception
            ' trans is still Nothing when Open or BeginTransaction fails, so rollback is attempted
            ' only when a transaction was started.
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub

    Public Sub Save(ByVal obj As OrderDetailSN)
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Update(obj, cn, trans)
            trans.Commit()
            cn.Close()
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub

    Public Sub Save(ByVal obj As DataSet) Implements BaseClass.IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Try
                Dim objRows As DataRowCollection = obj.Tables("OrderDetailSN").Rows
                Dim objRow As DataRow
                For Each objRow In objRows
                    ' Unchanged and Detached rows match no case and are skipped. For example, a
                    ' table with one added row and one deleted row issues one insert and one
                    ' delete within the same transaction.
                    Select Case objRow.RowState
                        Case DataRowState.Added
                            Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("OrderDetailSN") Is Nothing
            End Try

            trans.Commit()
            cn.Close()
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' The Update overloads take the caller's connection and transaction, so they run inside a
    ''' transaction that has already begun, such as the one each Save opens. They pass the class
    ''' attributes so the library knows the table and its keys.
    ''' </summary>
    Friend Sub Update(ByVal obj As OrderDetailSN, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal UpdateType As CXUpdateType)
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType.GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub
    Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub
    ''' <summary>
    ''' Reads mlngShowedFields at call time, so ShowedFields must be set before loading.
    ''' </summary>
    Friend Function GetFieldSQL() As String
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
    End Function


#End Region

    ''' <summary>
    ''' Copies the connection string and ShowedFields and clones the filters, so changing the
    ''' filters on the copy leaves this request's filters untouched.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim objNew As New OrderDetailSNReq(ConnectString)

        objNew.ShowedFields = ShowedFields
        objNew.Filters = Me.Filters.Clone

        Clone = objNew
    End Function
End Class
End Namespace
