' Builds and runs OleDb queries against the Categories table, using the CXDBInfoAttribute list on
' the class as its column map, and writes changes back. A caller sets ConnectString, ShowedFields,
' Filters and the include flags, then calls LoadDataSet, Load, LoadDataReader, Delete or a Save
' overload. LoadDataSet fills a DataSet with Category rows and, on request, related Product,
' OrderDetail, OrderDetailSN and OrderDetailColor rows linked by DataRelations. Load turns the
' Category rows into Category objects through DBRowsToObject. Each Save overload opens one
' connection and one ReadCommitted transaction, hands the work to CXSharedDBFunctions through the
' Friend Update overloads, and rolls back on any exception once the transaction has begun.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Reflection
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports NorthWind.NorthWindStatefulObjects
Namespace NorthWindQueryObjects

''' <summary>
''' Each attribute maps one Categories column to a property, and its FieldNumber equals the
''' emCategoryFields flag for that column. PropertyName sends the Picture column to the Picture_
''' property. Load, GetFieldSQL and the Update overloads all read these attributes through
''' GetCustomAttributes.
''' </summary>
<CXDBInfoAttribute(DBTableName:="Categories", DBFieldName:="CategoryID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=2), _
CXDBInfoAttribute(DBTableName:="Categories", DBFieldName:="CategoryName", DataType:=emDataType.dbText, Size:=15, FieldNumber:=8), _
CXDBInfoAttribute(DBTableName:="Categories", DBFieldName:="Description", Size:=536870910, FieldNumber:=4), _
CXDBInfoAttribute(DBTableName:="Categories", DBFieldName:="Picture", DataType:=System.Data.OleDb.OleDbType.LongVarBinary, Size:=1073741823, PropertyName:="Picture_", FieldNumber:=16)> _
Public Class CategoryReq
    Implements IRequestObject, ICloneable

    Private mstrConnectString As String
    ''' <summary>
    ''' Field flags are distinct powers of two, so they can be combined with Or; for example
    ''' emfCategoryID Or emfCategoryName gives 2 + 8 = 10. The combined value goes to GetMap and
    ''' DBSelectFieldSQL to choose columns.
    ''' </summary>
    Public Enum emCategoryFields
        emfAllFields = 0
        emfCategoryID = 2
        emfDescription = 4
        emfCategoryName = 8
        emfPicture_ = 16
    End Enum

    ''' <summary>
    ''' Both constructors start this at emfAllFields. It is read by GetFieldSQL and Load.
    ''' </summary>
    Private mlngShowedFields As emCategoryFields
    ''' <summary>
    ''' With IncludeChildren set, LoadDataSet adds Product rows and Delete removes matching Products
    ''' first. IncludeGrandChildren is read only inside the IncludeChildren branch of LoadDataSet,
    ''' so on its own it changes nothing.
    ''' </summary>
    Private mblnIncludeChildren As Boolean = False
    Private mblnIncludeGrandChildren As Boolean = False
    ''' <summary>
    ''' This filter set becomes the WHERE clause of every query. Both constructors create an empty
    ''' one, but the setter stores whatever it is given.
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
    Public Property ShowedFields() As emCategoryFields
        Get
            ShowedFields = mlngShowedFields
        End Get
        Set(ByVal Value As emCategoryFields)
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
    Public Property IncludeGrandChildren() As Boolean
        Get
            IncludeGrandChildren = mblnIncludeGrandChildren
        End Get
        Set(ByVal Value As Boolean)
            mblnIncludeGrandChildren = Value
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

    ''' <summary>
    ''' Both constructors give the same start state: all fields, an empty filter set and no
    ''' children. Only this one sets ConnectString, which must be set before any load, delete or
    ''' save.
    ''' </summary>
    Public Sub New(ByVal strConnectString As String)
        ConnectString = strConnectString
        mlngShowedFields = emCategoryFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub

    Public Sub New()
        mlngShowedFields = emCategoryFields.emfAllFields
        mobjFilters = New CXFilters
    End Sub
    ''' <summary>
    ''' Every caller passes Categories as the source table. The joined child queries are therefore
    ''' restricted, through their joins, to the same filtered categories.
    ''' </summary>
    Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As OleDbCommand) As String
        WhereClause = Filters.WhereClause(strSrcTable, cmd)
    End Function

    Public Function LoadDataSet() As DataSet Implements IRequestObject.LoadDataSet
        Dim da As New OleDbDataAdapter()
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim ds As New DataSet
        Dim strSQL As String
        Dim ParentKeys() As DataColumn
        Dim ChildKeys() As DataColumn
        Dim rel As DataRelation
        ' One adapter, command and connection serve every fill; each later query only replaces the
        ' command's parameters and CommandText.
        da.SelectCommand = cmd
        cmd.Connection = cn
        strSQL = GetFieldSQL()
        strSQL = strSQL & " FROM Categories  "
        strSQL = strSQL & WhereClause("Categories", cmd) & " "
        cmd.CommandText = strSQL
        cmd.CommandType = System.Data.CommandType.Text
        Try
            ' The connection is opened once here, so the adapter leaves it open across all the
            ' Fill calls and the close below is what releases it.
            cn.Open()
            ' The table names given to Fill are the names that the relations, DBRowsToObject and
            ' Save(DataSet) look up later.
            da.Fill(ds, "Category")
            If mblnIncludeChildren Then
                Dim reqProduct As New ProductReq("")
                ' The filter is rebuilt on the same command for this query, so the parameter list
                ' from the previous query is emptied first.
                cmd.Parameters.Clear()
                strSQL = reqProduct.GetFieldSQL()
                ' Joining to Categories lets the Categories filter decide which products are
                ' loaded.
                strSQL = strSQL & " FROM Products  INNER JOIN Categories ON Products.CategoryID = Categories.CategoryID "
                strSQL = strSQL & WhereClause("Categories", cmd)
                cmd.CommandText = strSQL
                da.Fill(ds, "Product")
                ReDim ParentKeys(0)
                ReDim ChildKeys(0)
                ParentKeys(0) = ds.Tables("Category").Columns("CategoryID")
                ChildKeys(0) = ds.Tables("Product").Columns("CategoryID")
                ' createConstraints is False, so adding the relation creates no unique or foreign
                ' key constraints on the tables. DBRowsToObject finds each category's products
                ' through this relation name.
                rel = New DataRelation("CategoryProduct", ParentKeys, ChildKeys, False)
                ds.Relations.Add(rel)
                ' Grandchildren are reachable only through this nested branch, after Product has
                ' been filled and related.
                If mblnIncludeGrandChildren Then
                    Dim reqOrderDetail As New OrderDetailReq("")
                    cmd.Parameters.Clear()
                    strSQL = reqOrderDetail.GetFieldSQL()
                    strSQL = strSQL & " FROM (([Order Details]  INNER JOIN Products  ON [Order Details].ProductID = Products.ProductID)) INNER JOIN Categories ON Products.CategoryID = Categories.CategoryID "
                    strSQL = strSQL & WhereClause("Categories", cmd)
                    cmd.CommandText = strSQL
                    da.Fill(ds, "OrderDetail")
                    ReDim ParentKeys(0)
                    ReDim ChildKeys(0)
                    ParentKeys(0) = ds.Tables("Product").Columns("ProductID")
                    ChildKeys(0) = ds.Tables("OrderDetail").Columns("ProductID")
                    rel = New DataRelation("ProductOrderDetail", ParentKeys, ChildKeys, False)
                    ds.Relations.Add(rel)
                    Dim reqOrderDetailSN As New OrderDetailSNReq("")
                    cmd.Parameters.Clear()
                    strSQL = reqOrderDetailSN.GetFieldSQL()
                    ' Serial number rows belong to an order detail by both OrderID and ProductID,
                    ' so their relation below uses a two-column key.
                    strSQL = strSQL & " FROM (([Order Detail SerialNumbers]  INNER JOIN [Order Details] ON [Order Detail SerialNumbers].OrderID = [Order Details].OrderID AND [Order Detail SerialNumbers].ProductID = [Order Details].ProductID) INNER JOIN Products ON [Order Details].ProductID = Products.ProductID) INNER JOIN Categories ON Products.CategoryID = Categories.CategoryID "
                    strSQL = strSQL & WhereClause("Categories", cmd)
                    cmd.CommandText = strSQL
                    da.Fill(ds, "OrderDetailSN")
                    ' ReDim to upper bound 1 gives two-element arrays for the composite key;
                    ' ParentKeys(k) pairs with ChildKeys(k).
                    ReDim ParentKeys(1)
                    ReDim ChildKeys(1)
                    ParentKeys(0) = ds.Tables("OrderDetail").Columns("OrderID")
                    ChildKeys(0) = ds.Tables("OrderDetailSN").Columns("OrderID")
                    ParentKeys(1) = ds.Tables("OrderDetail").Columns("ProductID")
                    ChildKeys(1) = ds.Tables("OrderDetailSN").Columns("ProductID")
                    rel = New DataRelation("OrderDetailOrderDetailSN", ParentKeys, ChildKeys, False)
                    ds.Relations.Add(rel)
                    Dim reqOrderDetailColor As New OrderDetailColorReq("")
                    cmd.Parameters.Clear()
                    strSQL = reqOrderDetailColor.GetFieldSQL()
                    ' Same two-column pattern as the serial numbers, this time for color rows.
                    strSQL = strSQL & " FROM (([Order Detail Color]  INNER JOIN [Order Details] ON [Order Detail Color].OrderID = [Order Details].OrderID AND [Order Detail Color].ProductID = [Order Details].ProductID) INNER JOIN Products ON [Order Details].ProductID = Products.ProductID) INNER JOIN Categories ON Products.CategoryID = Categories.CategoryID "
                    strSQL = strSQL & WhereClause("Categories", cmd)
                    cmd.CommandText = strSQL
                    da.Fill(ds, "OrderDetailColor")
                    ReDim ParentKeys(1)
                    ReDim ChildKeys(1)
                    ParentKeys(0) = ds.Tables("OrderDetail").Columns("OrderID")
                    ChildKeys(0) = ds.Tables("OrderDetailColor").Columns("OrderID")
                    ParentKeys(1) = ds.Tables("OrderDetail").Columns("ProductID")
                    ChildKeys(1) = ds.Tables("OrderDetailColor").Columns("ProductID")
                    rel = New DataRelation("OrderDetailOrderDetailColor", ParentKeys, ChildKeys, False)
                    ds.Relations.Add(rel)
                End If
            End If
            cn.Close()
            LoadDataSet = ds
        Catch e As Exception
            ' Closing here as well means a failed Fill or relation add does not leave the
            ' connection open before the exception is rethrown.
            cn.Close()
            Throw e
        End Try
    End Function

    ''' <summary>
    ''' Builds the property map for the current ShowedFields, loads the DataSet (with children if
    ''' requested) and turns each Category row into a Category. The result is an ArrayList of
    ''' Category objects, empty when no row matches.
    ''' </summary>
    Public Function Load() As ArrayList
        Dim arr As New ArrayList
        Dim objDBMap As ArrayList
        objDBMap = CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
        Dim ds As DataSet = LoadDataSet()
        For Each dr As DataRow In ds.Tables("Category").Rows
            arr.Add(DBRowsToObject(dr, objDBMap))
        Next
        Load = arr
    End Function

    ''' <summary>
    ''' Copies each mapped column of the row into a new Category, then attaches child Product
    ''' objects found through the CategoryProduct relation. The children are built with ProductReq's
    ''' own DBRowsToObject.
    ''' </summary>
    Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As Category
        Dim objCategory As New Category
        Dim i As Integer
        ' The map is walked from 1 to Count and read at i - 1, which covers indexes 0 to Count -
        ' 1.
        For i = 1 To objMap.Count
            With DirectCast(objMap.Item(i - 1), CXDBInfoAttribute)
                CXSharedDBFunctions.DataRowToCXObject(objRow, objCategory, .PropertyDBName, .PropertyName, .IsPrimaryKey)
            End With
        Next
        Dim childReq As New ProductReq("")
        ' Any exception during child loading is swallowed, for example when the DataSet has no
        ' CategoryProduct relation because IncludeChildren was False. In that case Product is left
        ' unassigned.
        Try
            Dim childRows() As DataRow = objRow.GetChildRows("CategoryProduct")
            Dim childColl As New ArrayList
            Dim childMap As ArrayList
            ' The child map is built with 0, which is emfAllFields in this class's enum, not with
            ' this request's ShowedFields.
            childMap = CXSharedDBFunctions.GetMap(childReq.GetType.GetCustomAttributes(False), 0)
            ' UBound of an empty array is -1, so a category with no products gets an empty list
            ' instead of no list.
            For i = 0 To UBound(childRows)
                childColl.Add(childReq.DBRowsToObject(childRows(i), childMap))
            Next
            objCategory.Product = childColl
        Catch
        End Try
        DBRowsToObject = objCategory
    End Function

    ''' <summary>
    ''' Runs only the Categories query and never the child tables. CommandBehavior.CloseConnection
    ''' ties the connection to the reader, so the caller must close the reader to release it. The
    ''' connection is closed here only when setup or execution throws.
    ''' </summary>
    Public Function LoadDataReader() As OleDbDataReader
        Dim cn As New OleDbConnection(ConnectString)
        Dim cmd As New OleDbCommand
        Dim strSQL As String
        Try
            cmd.Connection = cn
            strSQL = GetFieldSQL()
            strSQL = strSQL & " FROM Categories  "
            strSQL = strSQL & WhereClause("Categories", cmd) & " "
            cmd.CommandText = strSQL
            cmd.CommandType = System.Data.CommandType.Text
            cn.Open()
            LoadDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch e As Exception
            cn.Close()
            Throw e
        End Try
    End Function

    ''' <summary>
    ''' Deletes the Categories rows matching Filters. With IncludeChildren it first deletes the
    ''' Products rows whose CategoryID belongs to a matching category. Both statements run on one
    ''' connection without a transaction.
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
                ' Products are deleted first because the subquery can find the matching categories
                ' only while they still exist.
                strSQL = "DELETE FROM Products WHERE CategoryID IN (SELECT CategoryID FROM Categories "
                strSQL = strSQL & WhereClause("Categories", cmd) & ")"
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                ' The Categories delete rebuilds the filter on the same command, so the parameters
                ' used by the Products delete are cleared.
                cmd.Parameters.Clear()
            End If
            strSQL = "DELETE FROM Categories "
            strSQL = strSQL & WhereClause("Categories", cmd) & " "
            cmd.CommandText = strSQL
            cmd.ExecuteNonQuery()
            cn.Close()
        Catch e As Exception
            cn.Close()
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Applies the changes described by strXML through DBUpdateXML inside one transaction. trans
    ''' stays Nothing if Open or BeginTransaction throws, which is why the rollback checks it first.
    ''' </summary>
    Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Update(strXML, cn, trans)
            trans.Commit()
            cn.Close()
        Catch e As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Writes the category first. Then, only when ProductIsLoaded is True, it writes each Product
    ''' through ProductReq.Update on the same connection and transaction, so a failure on any
    ''' product also rolls back the category.
    ''' </summary>
    Public Sub Save(ByVal obj As Category)
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Update(obj, cn, trans)
            Dim i As Integer
            If obj.ProductIsLoaded Then
                Dim objProductReq As New ProductReq("")
                Dim colProduct As ArrayList = obj.Product
                For i = 0 To colProduct.Count - 1
                    objProductReq.Update(DirectCast(colProduct(i), Product), cn, trans)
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
    ''' Applies pending row changes from a DataSet shaped like LoadDataSet's output. Category rows
    ''' are written first, then Product rows, and each row's RowState picks insert, update or
    ''' delete. Unchanged and Detached rows are skipped, and no other table is written.
    ''' </summary>
    Public Sub Save(ByVal obj As DataSet) Implements IRequestObject.Save
        Dim cn As New OleDbConnection(ConnectString)
        Dim trans As OleDbTransaction
        Dim row As DataRow
        Dim rows As DataRowCollection
        Try
            cn.Open()
            trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' A missing Category table makes Tables return Nothing and .Rows throw. The When
            ' filter swallows only that case, so any other error reaches the outer handler and
            ' rolls back.
            Try
                rows = obj.Tables("Category").Rows
                For Each row In rows
                    Select Case row.RowState
                        Case DataRowState.Added
                            Update(row, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            Update(row, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            Update(row, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("Category") Is Nothing
            End Try
            ' Same pattern as above: a DataSet without a Product table is accepted and the step is
            ' skipped.
            Try
                rows = obj.Tables("Product").Rows
                Dim reqProduct As New ProductReq("")
                For Each row In rows
                    Select Case row.RowState
                        Case DataRowState.Added
                            reqProduct.Update(row, cn, trans, CXUpdateType.cxuInsert)
                        Case DataRowState.Modified
                            reqProduct.Update(row, cn, trans, CXUpdateType.cxuUpdate)
                        Case DataRowState.Deleted
                            reqProduct.Update(row, cn, trans, CXUpdateType.cxuDelete)
                    End Select
                Next
            Catch When obj.Tables("Product") Is Nothing
            End Try
            ' The commit happens only after both tables have been processed without an unhandled
            ' error.
            trans.Commit()
            cn.Close()
        Catch e As Exception
            If Not trans Is Nothing Then trans.Rollback()
            cn.Close()
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' The Update overloads take the caller's connection and transaction, so a parent request can
    ''' write this entity inside its own transaction, as Save(Category) does with ProductReq.Update.
    ''' Each overload passes this class's attributes as the column map.
    ''' </summary>
    Friend Sub Update(ByVal obj As Category, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    ''' <summary>
    ''' UpdateType picks insert, update or delete for the row; Save(DataSet) derives it from
    ''' RowState.
    ''' </summary>
    Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal UpdateType As CXUpdateType)
        CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType.GetCustomAttributes(False), cn, trans, UpdateType)
    End Sub

    Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType.GetCustomAttributes(False), cn, trans)
    End Sub

    ''' <summary>
    ''' Returns only the column-list part of the SELECT, chosen by ShowedFields, and callers append
    ''' FROM and WHERE. LoadDataSet calls the same method on the child request classes to build
    ''' their queries.
    ''' </summary>
    Friend Function GetFieldSQL() As String
        GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), mlngShowedFields)
    End Function

    ''' <summary>
    ''' Copies every setting into a new request on the same connection string. Filters goes through
    ''' Filters.Clone rather than being assigned directly.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim obj As New CategoryReq(ConnectString)
        obj.ShowedFields = ShowedFields
        obj.IncludeGrandChildren = IncludeGrandChildren
        obj.IncludeChildren = IncludeChildren
        obj.Filters = CType(Filters.Clone, CXFilters)
        Clone = obj
    End Function
End Class
End Namespace
