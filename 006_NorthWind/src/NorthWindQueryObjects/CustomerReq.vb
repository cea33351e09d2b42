' Runs OleDb commands against the Customers table and maps its rows to Customer objects. The class
' attributes tie each Customer property to a column, a size and a flag value. ShowedFields picks
' which of those columns the SELECT list holds, and Filters supplies the WHERE clause. LoadDataSet
' fills a DataSet table named Customer; Load turns it into Customer objects, and Save(DataSet)
' writes it back by row state. Each Save overload opens a connection and a ReadCommitted
' transaction and hands both to a Friend Update overload, so the writes commit or roll back
' together.
Option Explicit On 

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.BaseClass
Imports NorthWind.NorthWindStatefulObjects
Imports Rules = VelreLor.Common.BusinessObject

Namespace NorthWindQueryObjects
''' <summary>
''' Each CXDBInfo attribute binds one Customers column to a property, and its FieldNumber equals the
''' matching emCustomerFields flag, e.g. City 4 and Phone 512. PropertyName is given only for the
''' four columns whose names contain a space, so "Cell Phone 2" maps to CellPhone2. The other
''' attributes carry no PropertyName, and their column names already match Customer's properties.
''' CustomerID alone is marked as the primary key.
''' </summary>
<CXDBInfo(PropertyName:="CellPhone2", DBTableName:="Customers", DBFieldName:="Cell Phone 2", DataType:=emDataType.dbText, Size:=24, FieldNumber:=32768)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="CustomerID", DataType:=emDataType.dbText, Size:=5, IsPrimaryKey:=True, FieldNumber:=128)> _
<CXDBInfo(PropertyName:="CellPhone", DBTableName:="Customers", DBFieldName:="Cell Phone", DataType:=emDataType.dbText, Size:=24, FieldNumber:=16384)> _
<CXDBInfo(PropertyName:="Fax2", DBTableName:="Customers", DBFieldName:="Fax 2", DataType:=emDataType.dbText, Size:=24, FieldNumber:=8192)> _
<CXDBInfo(PropertyName:="Phone2", DBTableName:="Customers", DBFieldName:="Phone 2", DataType:=emDataType.dbText, Size:=24, FieldNumber:=4096)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="Region", DataType:=emDataType.dbText, Size:=15, FieldNumber:=2048)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="PostalCode", DataType:=emDataType.dbText, Size:=10, FieldNumber:=1024)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="Phone", DataType:=emDataType.dbText, Size:=24, FieldNumber:=512)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="Fax", DataType:=emDataType.dbText, Size:=24, FieldNumber:=256)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="CompanyName", DataType:=emDataType.dbText, Size:=40, FieldNumber:=8)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="Country", DataType:=emDataType.dbText, Size:=15, FieldNumber:=64)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="ContactTitle", DataType:=emDataType.dbText, Size:=30, FieldNumber:=32)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="ContactName", DataType:=emDataType.dbText, Size:=30, FieldNumber:=16)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="Address", DataType:=emDataType.dbText, Size:=60, FieldNumber:=2)> _
<CXDBInfo(DBTableName:="Customers", DBFieldName:="City", DataType:=emDataType.dbText, Size:=15, FieldNumber:=4)> _
Public Class CustomerReq
    Implements IRequestObject, ICloneable

    '--------------------------- Public --------------------------------
    '----- fIelds consts (for ShowedFIelds property)
    Public Enum emCustomerFields
        ''' <summary>
        ''' Has the value 0, because it is the first member and has no initializer; both
        ''' constructors start ShowedFields here.
        ''' </summary>
        emfAllFields 'AND not(emfCustomerID OR emfCompanyName...)
        ''' <summary>
        ''' Every other member is a distinct power of two, so several fields combine with Or into
        ''' one value, e.g. emfCity Or emfPhone = 4 + 512 = 516.
        ''' </summary>
        emfAddress = 2 '\         (0000000000000010)
        emfCity = 4 ' \        (0000000000000100)
        emfCompanyName = 8 ' \       (0000000000001000)
        emfContactName = 16 ' \      (0000000000010000)
        emfContactTitle = 32 ' \     (0000000000100000)
        emfCountry = 64 '\    (0000000001000000)
        emfCustomerID = 128 ' \   (0000000010000000)
        emfFax = 256 ' \  (0000000100000000)
        emfPhone = 512 ' \ (0000001000000000)
        emfPostalCode = 1024
        emfRegion = 2048
        emfPhone2 = 4096
        emfFax2 = 8192
        emfCellPhone = 16384
        emfCellPhone2 = 32768
    End Enum
    '----- ShowedFields property

    Public Property Filters() As CXFilters Implements IRequestObject.Filters
        Get
            Return mobjFilters
        End Get
        Set(ByVal Value As CXFilters)
            mobjFilters = Value
        End Set
    End Property
    ''' <summary>
    ''' GetFieldSQL uses this value for the SELECT list and Load uses it for GetMap, so it decides
    ''' both the columns fetched and the Customer properties filled.
    ''' </summary>
    Public Property ShowedFields() As emCustomerFields
        Get
            Return mlngShowedFields
        End Get
        Set(ByVal Value As emCustomerFields)
            mlngShowedFields = Value
        End Set
    End Property

    '----- ConnectString property
    Public Property ConnectString() As String Implements IRequestObject.ConnectString
        Get
            ConnectString = mstrConnectString
        End Get
        Set(ByVal vData As String)
            mstrConnectString = vData
        End Set
    End Property

    '----- Constructors
    Public Sub New(ByVal strConnectString As String)
        ConnectString = strConnectString
        mlngShowedFields = emCustomerFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    ''' <summary>
    ''' Leaves ConnectString as Nothing, so it must be set before any load, Delete or Save opens a
    ''' connection.
    ''' </summary>
    Public Sub New()
        mlngShowedFields = emCustomerFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    '--------------------------- Private -------------------------------
    '----- Members
    Private mstrConnectString As String
    Private mlngShowedFields As emCustomerFields
    Private mobjFilters As CXFilters

    '----- Build the WHERE clause
    Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As System.Data.OleDb.OleDbCommand) As String
        WhereClause = Filters.WhereClause(strSrcTable, cmd)
    End Function

    '--------------------------- Members -------------------------------
    '----- Return a System.Data.DataSet that contains the data for a given request
    Public Function LoadDataSet() As System.Data.DataSet Implements IRequestObject.LoadDataSet


        Dim daCust As OleDbDataAdapter = New OleDbDataAdapter
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim cms As OleDbCommand = New OleDbCommand
        Dim ds As DataSet = New DataSet

        daCust.SelectCommand = cms
        cms.Connection = cn
        Dim strSelect As String


        '----- Get SQL
        strSelect = GetFieldSQL()
        ' GetFieldSQL supplies everything before FROM, and the clause from Filters follows the
        ' table name.
        strSelect &= " FROM Customers  "
        strSelect &= WhereClause("Customers", cms) & " "

        cms.CommandText = strSelect
        cms.CommandType = CommandType.Text

        '----- Get the data
        Try
            cn.Open()
            ' Load and Save(DataSet) both look up the table name Customer, so renaming it here
            ' breaks both.
            daCust.Fill(ds, "Customer")
            cn.Close()
        Catch Expt As Exception
            ' Closes the connection before rethrowing, so a failed open or fill does not leave it
            ' open; the DataSet is returned only on success.
            cn.Close()
            Throw Expt
        End Try

        Return ds
    End Function

    Public Function Load() As ArrayList
        Dim colOutput As ArrayList = New ArrayList
        ' Holds the attributes selected by ShowedFields; it is built once and reused for every
        ' row.
        Dim arMap As ArrayList = CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), ShowedFields)
        Dim dsData As DataSet = LoadDataSet()
        Dim objRow As DataRow

        '----- loop through the rows, and build the list here
        For Each objRow In dsData.Tables("Customer").Rows
            ' Adds one Customer per row, in the filled table's row order; an empty result gives an
            ' empty list, not Nothing.
            colOutput.Add(DBRowsToObject(objRow, arMap))
        Next objRow

        Return colOutput
    End Function
    ''' <summary>
    ''' Walks the map by zero-based index (x - 1) and copies each mapped column into the property
    ''' the attribute names. With an empty map, the Customer comes back with no property set. Each
    ''' item must be a CXDBInfoAttribute, since the assignment converts it to that type.
    ''' </summary>
    Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As Customer
        Dim objCust As New Customer, x As Integer, objAttr As VelreLor.Common.BusinessObject.CXAttribute.CXDBInfoAttribute
        For x = 1 To objMap.Count
            objAttr = objMap.Item(x - 1)
            CXSharedDBFunctions.DataRowToCXObject(objRow, objCust, objAttr.PropertyDBName, objAttr.PropertyName, objAttr.IsPrimaryKey)
        Next
        Return objCust
    End Function

    Public Function LoadDataReader() As OleDbDataReader
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim cms As OleDbCommand = New OleDbCommand
        Dim dr As OleDbDataReader
        Dim strSelect As String

        '----- Get the data
        Try
            cms.Connection = cn
            '----- Get SQL
            strSelect = GetFieldSQL()
            strSelect &= " FROM Customers  "
            strSelect &= WhereClause("Customers", cms) & " "

            cms.CommandText = strSelect
            cms.CommandType = CommandType.Text


            cn.Open()
            ' CloseConnection ties the connection's life to the reader: the caller must close the
            ' returned reader, and that closes the connection.
            dr = cms.ExecuteReader(CommandBehavior.Default Or CommandBehavior.CloseConnection)
        Catch Expt As Exception
            ' Reached only before a reader exists, so the connection is closed here instead.
            cn.Close()
            Throw Expt
        End Try


        Return dr
    End Function


    ''' <summary>
    ''' Deletes every Customers row that matches the clause Filters builds; that clause is the only
    ''' limit on what is removed. Unlike the Save overloads, it runs outside a transaction.
    ''' </summary>
    Public Sub Delete()
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim cms As OleDbCommand = New OleDbCommand
        Dim strSql As String

        '----- Delete the data
        Try
            cms.Connection = cn
            cms.CommandType = CommandType.Text
            cn.Open()
            strSql = "DELETE FROM Customers "
            strSql &= WhereClause("Customers", cms) & " "
            cms.CommandText = strSql
            '----- Execute the SQL Statement
            cms.ExecuteNonQuery()
            cn.Close()
        Catch Expt As Exception
            cn.Close()
            Throw Expt
        End Try


    End Sub
    ''' <summary>
    ''' Opens its own connection and transaction, so the XML changes commit as one unit or roll back
    ''' together on any exception.
    ''' </summary>
    Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Update(strXML, cn, trans)
            trans.Commit()
            cn.Close()
        Catch Expt As Exception
            ' trans is still Nothing when Open or BeginTransaction fails, so a rollback is tried
            ' only once a transaction exists.
            If trans IsNot Nothing Then trans.Rollback()
            cn.Close()
            Throw Expt
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the XML overload, but writes one Customer through
    ''' DBUpdateObject.
    ''' </summary>
    Public Sub Save(ByVal obj As Customer)
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Update(obj, cn, trans)
            trans.Commit()
            cn.Close()
        Catch Expt As Exception
            If trans IsNot Nothing Then trans.Rollback()
            cn.Close()
            Throw Expt
        End Try
    End Sub

    Public Sub Save(ByVal obj As DataSet) Implements IRequestObject.Save
        Dim cn As OleDbConnection = New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction

        Try
            cn.Open()
            trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Dim objRow As DataRow
            Dim rowsCol As DataRowCollection
            ' The inner handler swallows an exception only when the DataSet has no Customer table.
            ' In that case no rows are written and the empty transaction still commits. Any other
            ' exception reaches the outer handler and rolls everything back.
            Try
              rowsCol = obj.Tables("Customer").Rows
              For Each objRow In rowsCol
                ' Added rows are inserted, Modified rows updated and Deleted rows removed;
                ' Unchanged and Detached rows match no Case and are skipped.
                Select Case objRow.RowState
                  Case DataRowState.Added
                    Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                  Case DataRowState.Modified
                    Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                  Case DataRowState.Deleted
                    Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                End Select
              Next objRow
            Catch When obj.Tables("Customer") Is Nothing
            End Try
            trans.Commit()
            cn.Close()
        Catch Expt As Exception
            If trans IsNot Nothing Then trans.Rollback()
            cn.Close()
            Throw Expt
        End Try
    End Sub

    '----- Update TAble
    Friend Sub Update(ByVal obj As Customer, ByVal cn As OleDbConnection, _
        ByVal trans As OleDbTransaction)
        ' Each Update overload takes the caller's connection and transaction and never commits, so
        ' it joins the unit of work that the Save overload opened. The class attributes serve as
        ' the column map.
        CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub
    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, _
        ByVal trans As OleDbTransaction, ByVal UpdateType As CXUpdateType)
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType.GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub
    Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, _
        ByVal trans As OleDbTransaction)
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    '----- Return the SQL Request string
    Friend Function GetFieldSQL() As String
        ' Supplies the SQL before FROM; LoadDataSet and LoadDataReader append the table name and
        ' the filter clause.
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
    End Function

    '----- Clone the object
    Public Function Clone() As Object Implements ICloneable.Clone
        ' Filters.Clone gives the copy its own CXFilters, so adding filters to the copy leaves
        ' this request's Filters object unchanged. ShowedFields is an enum and copies by value.
        Dim objOutput As New CustomerReq(ConnectString)

        objOutput.ShowedFields = ShowedFields
        objOutput.Filters = CType(Filters.Clone, CXFilters)
        Return objOutput
    End Function
End Class
End Namespace
