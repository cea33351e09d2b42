Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Reflection
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports NorthWind.NorthWindStatefulObjects
Namespace NorthWindQueryObjects

''' <summary>
''' Each attribute maps one Orders column to a property of Order. FieldNumber equals the matching
''' emOrderFields value.
''' </summary>
<CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="OrderID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=256), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="CustomerID", DataType:=emDataType.dbText, Size:=5, FieldNumber:=512), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="EmployeeID", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=2), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="OrderDate", DataType:=System.Data.OleDb.OleDbType.Date, Size:=8, FieldNumber:=4), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="RequiredDate", DataType:=System.Data.OleDb.OleDbType.Date, Size:=8, FieldNumber:=8), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShippedDate", DataType:=System.Data.OleDb.OleDbType.Date, Size:=8, FieldNumber:=1024), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipVia", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=64), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="Freight", DataType:=System.Data.OleDb.OleDbType.Currency, Size:=8, FieldNumber:=2048), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipName", DataType:=emDataType.dbText, Size:=40, FieldNumber:=32), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipAddress", DataType:=emDataType.dbText, Size:=60, FieldNumber:=16384), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipCity", DataType:=emDataType.dbText, Size:=15, FieldNumber:=16), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipRegion", DataType:=emDataType.dbText, Size:=15, FieldNumber:=128), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipPostalCode", DataType:=emDataType.dbText, Size:=10, FieldNumber:=4096), _
CXDBInfoAttribute(DBTableName:="Orders", DBFieldName:="ShipCountry", DataType:=emDataType.dbText, Size:=15, FieldNumber:=8192)> _
Public Class OrderReq
    Implements IRequestObject, ICloneable

    ''' <summary>
    ''' Handed to every OleDbConnection this class opens; the parameterless constructor leaves it
    ''' unset, so ConnectString must be assigned before any load, delete or save.
    ''' </summary>
    Private mstrConnectString As String
    ''' <summary>
    ''' The non-zero values are distinct powers of two, so they combine with Or.
    ''' </summary>
    Public Enum emOrderFields
        ''' <summary>
        ''' emfAllFields is the value both constructors store and the value DBRowsToObject passes to
        ''' GetMap for order lines; each other member is a single bit.
        ''' </summary>
        emfAllFields = 0
        emfEmployeeID = 2
        emfOrderDate = 4
        emfRequiredDate = 8
        emfShipCity = 16
        emfShipName = 32
        emfShipVia = 64
        emfShipRegion = 128
        ''' <summary>
        ''' Flags combine by Or, for example emfOrderID Or emfCustomerID gives 256 + 512 = 768.
        ''' </summary>
        emfOrderID = 256
        emfCustomerID = 512
        emfShippedDate = 1024
        emfFreight = 2048
        emfShipPostalCode = 4096
        emfShipCountry = 8192
        emfShipAddress = 16384
    End Enum

    ''' <summary>
    ''' Bit mask of emOrderFields that GetFieldSQL and Load pass to CXSharedDBFunctions, so the
    ''' selected columns and the properties filled from them come from one value.
    ''' </summary>
    Private mlngShowedFields As emOrderFields
    ''' <summary>
    ''' Drives three methods: LoadDataSet fills the OrderDetail table only when set, and Delete
    ''' removes order lines first only when set.
    ''' </summary>
    Private mblnIncludeChildren As Boolean = False
    ''' <summary>
    ''' Both constructors create an empty collection, so WhereClause can run before any filter is
    ''' added.
    ''' </summary>
    Private mobjFilters As CXFilters

    Public Property Filters() As CXFilters Implements IRequestObject.Filters
        Get
            Filters = mobjFilters
        End Get
        Set(ByVal Value As CXFilters)
            mobjFilters = Value
        End Set
    End Property
    Public Property ShowedFields() As emOrderFields
        Get
            ShowedFields = mlngShowedFields
        End Get
        Set(ByVal Value As emOrderFields)
            mlngShowedFields = Value
        End Set
    End Property
    Public Property IncludeChildren() As Boolean
        Get
            IncludeChildren = mblnIncludeChildren
        End Get
        Set(ByVal Value As Boolean)
            mblnIncludeChildren = Value
        End Set
    End Property
    Public Property ConnectString() As String Implements IRequestObject.ConnectString
        Get
            ConnectString = mstrConnectString
        End Get
        Set(ByVal vData As String)
            mstrConnectString = vData
        End Set
    End Property

    Public Sub New(ByVal strConnectString As String)
        ConnectString = strConnectString
        mlngShowedFields = emOrderFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    Public Sub New()
        mlngShowedFields = emOrderFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    ''' <summary>
    ''' The table name and command go to the filter collection, which returns the clause text;
    ''' LoadDataSet, LoadDataReader and Delete append it after their FROM or DELETE part.
    ''' </summary>
    Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As OleDbCommand) As String
        WhereClause = Filters.WhereClause(strSrcTable, cmd)
    End Function

    ''' <summary>
    ''' Fills the table "Order" and, with IncludeChildren, "OrderDetail" for the same orders,
    ''' linked by the relation "OrderOrderDetail" on OrderID.
    ''' </summary>
    Public Function LoadDataSet() As DataSet Implements IRequestObject.LoadDataSet
        Dim da As New OleDbDataAdapter()
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim ds As New DataSet
        Dim strSQL As String
        ' Arrays of one element (upper bound 0), holding the single key column on each side of the
        ' relation.
        Dim ParentKeys(0) As DataColumn
        Dim ChildKeys(0) As DataColumn
        da.SelectCommand = cmd
        cmd.Connection = cn
        ' GetFieldSQL supplies the select list, and each caller appends its own FROM and WHERE.
        strSQL = GetFieldSQL()
        strSQL = strSQL & " FROM Orders  "
        strSQL = strSQL & WhereClause("Orders", cmd) & " "
        cmd.CommandText = strSQL
        cmd.CommandType = System.Data.CommandType.Text
        Try
            ' The connection is opened once so that both Fill calls share it, instead of each Fill
            ' opening and closing it.
            cn.Open()
            da.Fill(ds, "Order")
            If mblnIncludeChildren Then
                ' This request is used only for its GetFieldSQL here, so the order-line column
                ' list comes from OrderDetailReq's own mapping; the query still runs on this
                ' command and connection.
                Dim reqOrderDetail As New OrderDetailReq("")
                ' The second WhereClause call reuses the same command, so parameters from the
                ' first query are removed before the clause is rebuilt.
                cmd.Parameters.Clear()
                strSQL = reqOrderDetail.GetFieldSQL()
                ' Joining back to Orders lets the order filter restrict the order lines as well.
                strSQL = strSQL & " FROM ([Order Details]  INNER JOIN Products ON [Order Details].ProductID = Products.ProductID) INNER JOIN Orders ON [Order Details].OrderID = Orders.OrderID "
                strSQL = strSQL & WhereClause("Orders", cmd)
                cmd.CommandText = strSQL
                da.Fill(ds, "OrderDetail")
                ' The relation needs an OrderID column in both filled tables.
                ParentKeys(0) = ds.Tables("Order").Columns("OrderID")
                ChildKeys(0) = ds.Tables("OrderDetail").Columns("OrderID")
                ' The last argument False adds no constraints, so order lines whose OrderID has no
                ' row in "Order" do not make Add throw.
                ds.Relations.Add(New DataRelation("OrderOrderDetail", ParentKeys, ChildKeys, False))
            End If
            cn.Close()
            LoadDataSet = ds
        Catch e As Exception
            ' The connection is closed on failure as well, and the exception is then rethrown to
            ' the caller.
            cn.Close()
            Throw e
        End Try
    End Function

    Public Function Load() As ArrayList
        Dim arr As New ArrayList
        Dim objDBMap As ArrayList
        ' GetMap returns the CXDBInfoAttribute entries selected by the mask, which DBRowsToObject
        ' walks for each row.
        objDBMap = CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
        Dim ds As DataSet = LoadDataSet()
        ' Rows of "OrderDetail" are not read here; they reach each Order through the relation
        ' inside DBRowsToObject.
        For Each dr As DataRow In ds.Tables("Order").Rows
            arr.Add(DBRowsToObject(dr, objDBMap))
        Next
        Load = arr
    End Function

    Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As Order
        Dim objOrder As New Order
        Dim i As Integer
        ' The loop runs from 1 to Count and reads item i - 1, so every map entry from index 0 to
        ' Count - 1 is visited once.
        For i = 1 To objMap.Count
            With DirectCast(objMap.Item(i - 1), CXDBInfoAttribute)
                CXSharedDBFunctions.DataRowToCXObject(objRow, objOrder, .PropertyDBName, .PropertyName, .IsPrimaryKey)
            End With
        Next
        ' Created outside the Try only to reach its mapping attributes and its DBRowsToObject.
        Dim childReq As New OrderDetailReq("")
        Try
            ' Without IncludeChildren the relation does not exist, GetChildRows throws and
            ' OrderDetail stays Nothing.
            Dim childRows() As DataRow = objRow.GetChildRows("OrderOrderDetail")
            Dim childColl As New ArrayList
            ' The mask 0 is passed for order lines, so their map does not depend on this request's
            ' ShowedFields.
            Dim childMap As ArrayList = CXSharedDBFunctions.GetMap(childReq.GetType.GetCustomAttributes(False), 0)
            ' With no child rows UBound is -1, the loop is skipped and the order gets an empty
            ' list instead of Nothing.
            For i = 0 To UBound(childRows)
                childColl.Add(childReq.DBRowsToObject(childRows(i), childMap))
            Next
            objOrder.OrderDetail = childColl
        Catch
        End Try
        ' Any exception from the child step is swallowed by the empty Catch, so the order is still
        ' returned with its own fields filled.
        DBRowsToObject = objOrder
    End Function

    Public Function LoadDataReader() As OleDbDataReader
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim strSQL As String
        Try
            cmd.Connection = cn
            strSQL = GetFieldSQL()
            strSQL = strSQL & " FROM Orders  "
            strSQL = strSQL & WhereClause("Orders", cmd) & " "
            cmd.CommandText = strSQL
            cmd.CommandType = System.Data.CommandType.Text
            cn.Open()
            ' With CloseConnection the connection stays open after success and closes when the
            ' caller closes the returned reader; only on failure is it closed here.
            LoadDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch e As Exception
            cn.Close()
            Throw e
        End Try
    End Function

    ''' <summary>
    ''' With IncludeChildren the order lines of the filtered orders go first.
    ''' </summary>
    Public Sub Delete()
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim strSQL As String
        Try
            cmd.Connection = cn
            cmd.CommandType = System.Data.CommandType.Text
            cn.Open()
            If Me.IncludeChildren Then
                ' The subquery repeats the order filter, so exactly the lines of the orders about
                ' to be deleted are removed first.
                strSQL = "DELETE FROM [Order Details] WHERE OrderID IN (SELECT OrderID FROM Orders "
                strSQL = strSQL & WhereClause("Orders", cmd) & ")"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                ' The command and its parameters are reused for the second statement, so the first
                ' statement's parameters are cleared before WhereClause runs again.
                cmd.Parameters.Clear()
            End If
            strSQL = "DELETE FROM Orders "
            strSQL = strSQL & WhereClause("Orders", cmd) & " "
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()
            cn.Close()
        Catch e As Exception
            cn.Close()
            Throw e
        End Try
    End Sub

    Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            ' The whole XML update runs in one ReadCommitted transaction and is either committed
            ' or rolled back.
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Update(strXML, cn, trans)
            trans.Commit()
            cn.Close()
        Catch e As Exception
            ' If Open or BeginTransaction fails, trans is still Nothing and only the connection is
            ' closed.
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' The order lines are written in the same transaction, when OrderDetailIsLoaded is True.
    ''' </summary>
    Public Sub Save(ByVal obj As Order)
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' The order is written before its lines, inside the same transaction, so a failing
            ' line rolls back the order as well.
            Update(obj, cn, trans)
            Dim i As Integer
            If obj.OrderDetailIsLoaded Then
                Dim objOrderDetailReq As New OrderDetailReq("")
                Dim colOrderDetail As ArrayList = obj.OrderDetail
                ' Each line goes through OrderDetailReq.Update with this connection and
                ' transaction, in list order.
                For i = 0 To colOrderDetail.Count - 1
                    objOrderDetailReq.Update(DirectCast(colOrderDetail(i), OrderDetail), cn, trans)
                Next
            End If
            trans.Commit()
            cn.Close()
        Catch e As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Order rows are written before OrderDetail rows. Unchanged and Detached rows are skipped.
    ''' </summary>
    Public Sub Save(ByVal obj As DataSet) Implements IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Dim row As DataRow
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Try
                ' Rows in the Deleted state are still enumerated by Rows, which lets the delete
                ' case below reach them.
                For Each row In obj.Tables("Order").Rows
                    Select Case row.RowState
                        Case DataRowState.Added
                            Update(row, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            Update(row, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            Update(row, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("Order") Is Nothing
            End Try
            ' Order lines are handled after orders so that inserted orders exist before lines that
            ' point to them.
            Try
                Dim reqOrderDetail As New OrderDetailReq("")
                For Each row In obj.Tables("OrderDetail").Rows
                    Select Case row.RowState
                        Case DataRowState.Added
                            reqOrderDetail.Update(row, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            reqOrderDetail.Update(row, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            reqOrderDetail.Update(row, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("OrderDetail") Is Nothing
            End Try
            ' Commit happens only after both tables are written; a failure in either one rolls
            ' back all rows.
            trans.Commit()
            cn.Close()
        Catch e As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw e
        End Try
    End Sub

    Friend Sub Update(ByVal obj As Order, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        ' Each Update overload passes this class's attributes, so the Orders mapping above decides
        ' the table, key and columns written.
        CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal UpdateType As CXUpdateType)
        ' The update type chosen from the RowState in Save(DataSet) decides between insert, update
        ' and delete.
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType.GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub

    Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        ' Used by Save(strXML) with its connection and transaction, so the XML change joins that
        ' transaction.
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    Friend Function GetFieldSQL() As String
        ' Also called on this class from LoadDataReader, and OrderDetailReq's version is used the
        ' same way in LoadDataSet.
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        ' The copy shares the connection string and mask values, while Filters is cloned so that
        ' filters added to the copy do not change this request.
        Dim obj As New OrderReq(ConnectString)
        obj.ShowedFields = ShowedFields
        obj.IncludeChildren = IncludeChildren
        obj.Filters = CType(Filters.Clone, CXFilters)
        Clone = obj
    End Function
End Class
End Namespace
