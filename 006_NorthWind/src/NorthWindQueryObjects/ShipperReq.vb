' Reads and writes the Shippers table over OleDb. Rows come back as a DataSet, a data reader or a
' list of NorthWindStatefulObjects.Shipper objects, and changes go back from an object, a DataSet
' or an XML string. Every read and write takes the class's CXDBInfoAttribute list by reflection
' and passes it to CXSharedDBFunctions, together with ShowedFields. Queries are built from
' GetFieldSQL, a fixed FROM part and the clause from Filters; Delete reuses that clause. Each Save
' overload opens its own connection and ReadCommitted transaction, then commits only after the
' matching Update overload returns.
Imports System
Imports System.Data
Imports System.Collections
Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.CXAttribute

Namespace NorthWindQueryObjects
''' <summary>
''' Each FieldNumber equals one member of emShipperFields (CompanyName 2, Phone 4, ShipperID 8).
''' Keep the two in step when a column is added.
''' </summary>
<CXDBInfoAttribute(DBTableName:="Shippers", DBFieldName:="Phone", DataType:=emDataType.dbText, Size:=24, FieldNumber:=4), _
CXDBInfoAttribute(DBTableName:="Shippers", DBFieldName:="CompanyName", DataType:=emDataType.dbText, Size:=40, FieldNumber:=2), _
CXDBInfoAttribute(DBTableName:="Shippers", DBFieldName:="ShipperID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=8)> _
Public Class ShipperReq
    Implements IRequestObject, ICloneable

#Region "Variables"
    Private mstrConnectString As String
    ''' <summary>
    ''' Decides which columns reads select. Both constructors start it at emfAllFields (0), and it
    ''' is handed to the shared helpers as an Integer.
    ''' </summary>
    Private mlngShowedFields As emShipperFields
    ''' <summary>
    ''' Both constructors create it, so WhereClause and Clone find an object here unless a caller
    ''' assigns Nothing through Filters.
    ''' </summary>
    Private mobjFilters As CXFilters
#End Region
#Region "Properties"
    Public Property Filters() As CXFilters Implements IRequestObject.Filters
        Get
            Return mobjFilters
        End Get
        Set(ByVal Value As CXFilters)
            mobjFilters = Value
        End Set
    End Property
    Public Property ShowedFields() As emShipperFields
        Get
            Return mlngShowedFields
        End Get
        Set(ByVal Value As emShipperFields)
            mlngShowedFields = Value
        End Set
    End Property
    Public Property ConnectString() As String Implements IRequestObject.ConnectString
        Get
            Return mstrConnectString
        End Get
        Set(ByVal vData As String)
            mstrConnectString = vData
        End Set
    End Property
#End Region

#Region "New"
    Public Sub New(ByVal strConnectString As String)
        ConnectString = strConnectString
        mlngShowedFields = emShipperFields.emfAllFields
        mobjFilters = New CXFilters()
    End Sub
    ''' <summary>
    ''' Leaves ConnectString as Nothing, so it must be assigned before any method that opens a
    ''' connection.
    ''' </summary>
    Public Sub New()
        mlngShowedFields = emShipperFields.emfAllFields
        mobjFilters = New CXFilters()
    End Sub
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Filters gets the very command that will run, so anything it attaches to cmd travels with the
    ''' statement. Callers build the clause before setting CommandText.
    ''' </summary>
    Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As System.Data.OleDb.OleDbCommand) As String
        WhereClause = Filters.WhereClause(strSrcTable, cmd)
    End Function
#End Region
#Region "Public Methods"
    Public Function LoadDataSet() As DataSet Implements IRequestObject.LoadDataSet
        Dim objAdapter As New System.Data.OleDb.OleDbDataAdapter
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim objDataset As New DataSet()
        Dim strSQL As String

        ' The adapter holds cmd itself, so text set on cmd after this line still reaches Fill.
        objAdapter.SelectCommand = cmd
        cmd.Connection = cn

        strSQL = GetFieldSQL()
        strSQL += " FROM Shippers  "
        strSQL += WhereClause("Shippers", cmd) & " "

        cmd.CommandText = strSQL
        cmd.CommandType = CommandType.Text
        Try
            cn.Open()
            ' "Shipper" is the table name that Load and Save(DataSet) look up, so renaming it
            ' breaks both. The connection is closed on success and on failure.
            objAdapter.Fill(objDataset, "Shipper")
            cn.Close()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
        Return objDataset
    End Function
    Public Function Load() As ArrayList
        Dim objArray As New ArrayList
        Dim objMap As ArrayList
        Dim objDataRow As DataRow
        Dim objDataset As DataSet

        ' The map is built once, from the class attributes and ShowedFields, and reused for every
        ' row.
        objMap = CXSharedDBFunctions.GetMap(Me.GetType().GetCustomAttributes(False), CType(ShowedFields, Integer))
        objDataset = LoadDataSet()

        ' A query with no rows yields an empty list, not Nothing.
        For Each objDataRow In objDataset.Tables("Shipper").Rows
            objArray.Add(DBRowsToObject(objDataRow, objMap))
        Next

        Return objArray
    End Function
	Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As NorthWindStatefulObjects.Shipper
		Dim objObject As New NorthWindStatefulObjects.Shipper
		Dim intPos As Integer

		' The counter is one-based and is read as intPos - 1. An empty map runs zero times and
		' returns a Shipper with nothing copied. Each entry is a CXDBInfoAttribute that supplies
		' the column name, the property name and whether it is the key.
		For intPos = 1 To objMap.Count
			CXSharedDBFunctions.DataRowToCXObject(objRow, objObject, CType(objMap.Item(intPos - 1), CXDBInfoAttribute).PropertyDBName, CType(objMap.Item(intPos - 1), CXDBInfoAttribute).PropertyName, CType(objMap.Item(intPos - 1), CXDBInfoAttribute).IsPrimaryKey)
		Next
		Return objObject
	End Function
    Public Function LoadDataReader() As System.Data.OleDb.OleDbDataReader
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim strSQL As String

        Try
            cmd.Connection = cn

            strSQL = GetFieldSQL()
            strSQL += " FROM Shippers  "
            strSQL += WhereClause("Shippers", cmd) & " "

            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            cn.Open()
            ' With CloseConnection, the connection closes when the caller closes the returned
            ' reader, so the caller owns the reader and must close it. The connection is closed
            ' here only if building or running the command fails.
            LoadDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
    End Function
    Public Sub Delete()
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim cmd As New System.Data.OleDb.OleDbCommand
        Dim strSQL As String

        Try
            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            ' Unlike the load methods, this opens the connection before the where clause is built.
            ' Which rows are removed depends entirely on what Filters produces.
            cn.Open()
            strSQL = "DELETE FROM Shippers "
            strSQL += WhereClause("Shippers", cmd) & " "

            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()

            cn.Close()
        Catch ex As Exception
            cn.Close()
            Throw ex
        End Try
    End Sub
    Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim trans As System.Data.OleDb.OleDbTransaction

        Try
            cn.Open()
            ' If Open or BeginTransaction throws, trans is still Nothing, so the catch rolls back
            ' only a transaction that was started.
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Update(strXML, cn, trans)
            trans.Commit()
            cn.Close()
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub
    Public Sub Save(ByVal obj As NorthWindStatefulObjects.Shipper)
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim trans As System.Data.OleDb.OleDbTransaction

        Try
            cn.Open()
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Update(obj, cn, trans)
            trans.Commit()
            cn.Close()
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub
    Public Sub Save(ByVal obj As DataSet) Implements IRequestObject.Save
        Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
        Dim trans As System.Data.OleDb.OleDbTransaction
        Dim objRow As DataRow
        Dim objRows As DataRowCollection

        Try
            cn.Open()
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            ' If the DataSet has no "Shipper" table, reading Rows fails and the filtered catch
            ' below swallows that error, so the empty transaction is still committed. Any other
            ' error reaches the outer catch and rolls back.
            Try
                objRows = obj.Tables("Shipper").Rows
                For Each objRow In objRows
                    ' Only Added, Modified and Deleted rows are written; Unchanged and Detached
                    ' rows are skipped. All rows share one transaction, so a failure on any row
                    ' also undoes the rows written before it.
                    Select Case objRow.RowState
                        Case DataRowState.Added
                            Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("Shipper") Is Nothing
            End Try
            trans.Commit()
            cn.Close()
        Catch ex As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw ex
        End Try
    End Sub
	''' <summary>
	''' These Update overloads run inside the caller's connection and transaction and never commit.
	''' They pass the class's own attributes (False excludes inherited ones), which describe the
	''' table, the columns and the key.
	''' </summary>
	Friend Sub Update(ByVal obj As NorthWindStatefulObjects.Shipper, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
		CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType().GetCustomAttributes(False), cn, trans)
	End Sub
    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction, ByVal UpdateType As CXUpdateType)
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType().GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub
    Friend Sub Update(ByVal strXML As String, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType().GetCustomAttributes(False), cn, trans)
    End Sub
    ''' <summary>
    ''' Its result is placed before " FROM Shippers", so it must supply the opening select part of
    ''' the statement for the columns chosen by mlngShowedFields.
    ''' </summary>
    Friend Function GetFieldSQL() As String
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType().GetCustomAttributes(False), CInt(mlngShowedFields))
    End Function
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim objTemp As ShipperReq

        ' The copy gets the same connection string and field choice, plus the CXFilters returned
        ' by Filters.Clone() instead of the same filters reference.
        objTemp = New ShipperReq(ConnectString)
        objTemp.ShowedFields = ShowedFields
        objTemp.Filters = CType(Filters.Clone(), CXFilters)

        Clone = objTemp
    End Function
#End Region

#Region "Public Enums"
    ''' <summary>
    ''' The values are distinct powers of two, so members can be combined with Or. For example,
    ''' emfCompanyName Or emfPhone = 6. emfAllFields is 0, the default set by both constructors.
    ''' </summary>
    Public Enum emShipperFields
        emfAllFields = 0
        emfCompanyName = 2
        emfPhone = 4
        emfShipperID = 8
    End Enum
#End Region

End Class
End Namespace
