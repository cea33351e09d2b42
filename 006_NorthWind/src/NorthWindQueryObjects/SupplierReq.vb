' Reads and writes the Suppliers table over OleDb. It returns rows as a DataSet, an open data
' reader or an ArrayList of NorthWindStatefulObjects.Supplier, and saves from a Supplier, a
' DataSet or an XML string. The CXDBInfoAttribute list above the class is read by reflection on
' every call and given to CXSharedDBFunctions, which uses it with ShowedFields to build column
' lists, map rows and write changes. Loads and Delete narrow their rows with the clause from
' Filters. Every Save overload wraps one Update call in its own ReadCommitted transaction on a
' fresh connection.
Imports System.Collections
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.CXAttribute

Namespace NorthWindQueryObjects
''' <summary>
''' FieldNumber values pair with emSupplierFields members, from Address 2 to SupplierID 4096. The
''' attributes are not listed in enum order, so match them by number rather than by position.
''' </summary>
<CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="Fax", DataType:=emDataType.dbText, Size:=24, FieldNumber:=128), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="Phone", DataType:=emDataType.dbText, Size:=24, FieldNumber:=512), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="HomePage", Size:=536870910, FieldNumber:=256), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="City", DataType:=emDataType.dbText, Size:=15, FieldNumber:=4), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="Country", DataType:=emDataType.dbText, Size:=15, FieldNumber:=64), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="ContactTitle", DataType:=emDataType.dbText, Size:=30, FieldNumber:=32), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="PostalCode", DataType:=emDataType.dbText, Size:=10, FieldNumber:=1024), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="CompanyName", DataType:=emDataType.dbText, Size:=40, FieldNumber:=8), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="Address", DataType:=emDataType.dbText, Size:=60, FieldNumber:=2), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="ContactName", DataType:=emDataType.dbText, Size:=30, FieldNumber:=16), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="SupplierID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=4096), _
CXDBInfoAttribute(DBTableName:="Suppliers", DBFieldName:="Region", DataType:=emDataType.dbText, Size:=15, FieldNumber:=2048)> _
Public Class SupplierReq
    Implements IRequestObject, ICloneable
#Region "Variables"
    Private mstrConnectString As String
    ''' <summary>
    ''' The field selection given to GetFieldSQL and GetMap as an Integer. Both constructors set it
    ''' to emfAllFields, which is 0.
    ''' </summary>
    Private mlngShowedFields As emSupplierFields
    ''' <summary>
    ''' Never Nothing after construction unless a caller assigns Nothing, because both constructors
    ''' create an empty CXFilters.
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
    Public Property ShowedFields() As emSupplierFields
        Get
            Return mlngShowedFields
        End Get
        Set(ByVal Value As emSupplierFields)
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
#Region "Public Enums"
    ''' <summary>
    ''' Each member is its own power of two, so a selection such as emfCity Or emfCountry is 4 + 64
    ''' = 68.
    ''' </summary>
    Public Enum emSupplierFields
        emfAllFields = 0
        emfAddress = 2
        emfCity = 4
        emfCompanyName = 8
        emfContactName = 16
        emfContactTitle = 32
        emfCountry = 64
        emfFax = 128
        emfHomePage = 256
        emfPhone = 512
        emfPostalCode = 1024
        emfRegion = 2048
        emfSupplierID = 4096
    End Enum
#End Region
#Region "New"
    Public Sub New(ByVal strConnectString As String)
        ConnectString = strConnectString
        mlngShowedFields = emSupplierFields.emfAllFields
        mobjFilters = New CXFilters()
    End Sub
    ''' <summary>
    ''' This constructor does not set ConnectString, so a connection string must be assigned before
    ''' loading, deleting or saving.
    ''' </summary>
    Public Sub New()
        mlngShowedFields = emSupplierFields.emfAllFields
        mobjFilters = New CXFilters()
    End Sub
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' The command is passed so the filters can attach what they need to the same command that runs
    ''' the text. That is why this is called before CommandText is set.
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

        ' The adapter keeps a reference to cmd, so text assigned to cmd afterwards is what Fill
        ' executes.
        objAdapter.SelectCommand = cmd
        cmd.Connection = cn

        strSQL = GetFieldSQL()
        strSQL += " FROM Suppliers  "
        strSQL += WhereClause("Suppliers", cmd) & " "

        cmd.CommandText = strSQL
        cmd.CommandType = CommandType.Text
        Try
            cn.Open()
            ' Fills a table named "Supplier", which Load and Save(DataSet) read by that name. The
            ' connection is closed whether Fill succeeds or throws.
            objAdapter.Fill(objDataset, "Supplier")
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

        ' The field map depends only on the attributes and ShowedFields, so it is computed once,
        ' before the rows are read.
        objMap = CXSharedDBFunctions.GetMap(Me.GetType().GetCustomAttributes(False), CType(ShowedFields, Integer))
        objDataset = LoadDataSet()

        ' Each row becomes a new Supplier in query order. With zero rows, the returned ArrayList
        ' is empty.
        For Each objDataRow In objDataset.Tables("Supplier").Rows
            objArray.Add(DBRowsToObject(objDataRow, objMap))
        Next

        Return objArray
    End Function
	Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As NorthWindStatefulObjects.Supplier
		Dim objObject As New NorthWindStatefulObjects.Supplier
		Dim intPos As Integer

		' The loop runs 1 to Count and indexes with intPos - 1, so it visits map entries 0 to
		' Count - 1. Each CXDBInfoAttribute supplies the column, the property and the key flag
		' used to copy one value into the Supplier.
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
            strSQL += " FROM Suppliers  "
            strSQL += WhereClause("Suppliers", cmd) & " "

            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            cn.Open()
            ' The reader keeps the connection open. Because of CloseConnection, closing the reader
            ' closes the connection, so callers must close what they receive. The catch closes the
            ' connection only when setup or execution fails.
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
            ' The connection opens before the where clause is built, and the DELETE affects
            ' whatever rows the filter text selects.
            cn.Open()
            strSQL = "DELETE FROM Suppliers "
            strSQL += WhereClause("Suppliers", cmd) & " "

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
            ' trans is still Nothing if the connection or the transaction could not be started,
            ' which is why the catch checks it before rolling back.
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
    ''' <summary>
    ''' Writes a single Supplier through DBUpdateObject. A failure in that call rolls the
    ''' transaction back before the error is rethrown.
    ''' </summary>
    Public Sub Save(ByVal obj As NorthWindStatefulObjects.Supplier)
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
            ' If the DataSet lacks a "Supplier" table, obj.Tables returns Nothing and reading Rows
            ' throws. The When filter absorbs only that case, so the commit below goes ahead with
            ' nothing written.
            Try
                objRows = obj.Tables("Supplier").Rows
                For Each objRow In objRows
                    ' Rows are written according to RowState, so Unchanged and Detached rows are
                    ' ignored. Inserts, updates and deletes all share the one transaction and
                    ' commit together.
                    Select Case objRow.RowState
                        Case DataRowState.Added
                            Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("Supplier") Is Nothing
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
	''' The Update overloads use the connection and transaction they are given and leave commit and
	''' rollback to Save. They pass the class's declared attributes so the helpers know the table,
	''' columns and key.
	''' </summary>
	Friend Sub Update(ByVal obj As NorthWindStatefulObjects.Supplier, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
		CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType().GetCustomAttributes(False), cn, trans)
	End Sub
    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction, ByVal UpdateType As CXUpdateType)
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType().GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub
    Friend Sub Update(ByVal strXML As String, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType().GetCustomAttributes(False), cn, trans)
    End Sub
    ''' <summary>
    ''' The text returned here goes before " FROM Suppliers", so it supplies the select part of the
    ''' query for the fields chosen in mlngShowedFields.
    ''' </summary>
    Friend Function GetFieldSQL() As String
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType().GetCustomAttributes(False), CInt(mlngShowedFields))
    End Function
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim objTemp As SupplierReq

        ' Copies the connection string and field choice, and gives the copy the CXFilters returned
        ' by Filters.Clone() rather than sharing the original reference.
        objTemp = New SupplierReq(ConnectString)
        objTemp.ShowedFields = ShowedFields
        objTemp.Filters = CType(Filters.Clone(), CXFilters)

        Clone = objTemp
    End Function
#End Region
End Class
End Namespace
