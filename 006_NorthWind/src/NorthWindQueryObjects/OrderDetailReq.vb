' Builds and runs OleDb queries on the Order Details table joined to Products, returning a
' DataSet, a data reader or a list of OrderDetail objects, and deletes or saves those rows. The
' CXDBInfo attributes on the class hold the column metadata; GetFieldSQL, the Update overloads and
' the row mapping in CXSharedDBFunctions all read them by reflection, so the select list and the
' write-back share one description. Filters supply the WHERE text and bind its parameters onto the
' command, and ShowedFields narrows the selected columns. With IncludeChildren set, LoadDataSet
' also fills the serial-number and color tables and relates them to the details by OrderID and
' ProductID, and Delete removes those child rows before the parent rows. Each Save opens its own
' connection and transaction and commits only after every write has succeeded.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports System.Data.OleDb.OleDbDataAdapter
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.CXAttribute


Namespace NorthWindQueryObjects

    ''' <summary>
    ''' Each FieldNumber equals the matching emOrderDetailFields bit (Discount 2, OrderID 4,
    ''' ProductID 8, ProductName &amp;H10, Quantity &amp;H20, UnitPrice &amp;H40), so the mask in
    ''' ShowedFields can pick these entries out. ProductName comes from Products through the join
    ''' and is marked NonUpdatable, while OrderID and ProductID together form the key.
    ''' </summary>
    <CXDBInfo(DBTableName:="Order Details", DBFieldName:="ProductID", DataType:=System.Data.OleDb.OleDbType.Integer, _
        Size:=4, IsPrimaryKey:=True, FieldNumber:=8)> <CXDBInfo(DBTableName:="Order Details", DBFieldName:="OrderID", _
        DataType:=System.Data.OleDb.OleDbType.Integer, Size:=4, IsPrimaryKey:=True, FieldNumber:=4)> <CXDBInfo _
        (DBTableName:="Order Details", DBFieldName:="Discount", DataType:=System.Data.OleDb.OleDbType.Single, Size:=4, FieldNumber:= _
        2)> <CXDBInfo(DBTableName:="Order Details", DBFieldName:="Quantity", DataType:=System.Data.OleDb.OleDbType.SmallInt, Size:=2, _
        FieldNumber:=32)> <CXDBInfo(DBTableName:="Products", DBFieldName:="ProductName", FieldAlias:="ProductName", _
        NonUpdatable:=True, FieldNumber:=16)> <CXDBInfo(DBTableName:="Order Details", DBFieldName:="UnitPrice", _
        DataType:=System.Data.OleDb.OleDbType.Currency, Size:=8, FieldNumber:=64)> Public Class OrderDetailReq
        Implements IRequestObject, ICloneable
        ''' <summary>
        ''' Each load, delete and save opens a new OleDbConnection from this string. Child request
        ''' objects below are built with an empty string because they only build SQL, map rows or
        ''' write through a connection passed to them.
        ''' </summary>
        Private mstrConnectString As String
        ''' <summary>
        ''' Bit mask of emOrderDetailFields combined with Or, e.g. emfOrderID Or emfQuantity =
        ''' &amp;H4 Or &amp;H20 = &amp;H24. Both constructors start it at emfAllFields (zero).
        ''' </summary>
        Private mlngShowedFields As emOrderDetailFields
        ''' <summary>
        ''' When False, loads and deletes touch only Order Details; the child tables are left alone.
        ''' </summary>
        Private mblnIncludeChildren As Boolean = False


        ''' <summary>
        ''' LoadDataSet, LoadDataReader and Delete all call WhereClause on this object, so it must
        ''' not be Nothing when a query is built. The constructors start it as an empty CXFilters.
        ''' </summary>
        Public Property Filters() As CXFilters Implements _
            IRequestObject.Filters
            Get
                Return Me.mobjFilters
            End Get
            Set(ByVal Value As VelreLor.Common.BusinessObject.Filters.CXFilters)
                Me.mobjFilters = Value
            End Set
        End Property

        Public Property ShowedFields() As emOrderDetailFields
            Get
                Return Me.mlngShowedFields
            End Get
            Set(Value As emOrderDetailFields)
                Me.mlngShowedFields = Value
            End Set
        End Property

        Public Property IncludeChildren() As Boolean
            Get
                Return Me.mblnIncludeChildren
            End Get
            Set(Value As Boolean)
                Me.mblnIncludeChildren = Value
            End Set
        End Property

        Private mobjFilters As CXFilters

        Public Property ConnectString() As String Implements IRequestObject.ConnectString
            Get
                ConnectString = mstrConnectString
            End Get
            Set(ByVal vData As String)
                mstrConnectString = vData
            End Set
        End Property

        ''' <summary>
        ''' The connection string is stored first; the field mask and the filter collection then get
        ''' their starting values.
        ''' </summary>
        Public Sub New(ByVal strConnectString As String)
            ConnectString = strConnectString
            Me.mlngShowedFields = emOrderDetailFields.emfAllFields
            Me.mobjFilters = New CXFilters
        End Sub

        ''' <summary>
        ''' ConnectString stays Nothing here and has to be set before any load, delete or save.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.mlngShowedFields = emOrderDetailFields.emfAllFields
            Me.mobjFilters = New CXFilters
        End Sub

        ''' <summary>
        ''' The command is passed along so the filter can add its parameters to it. The table name
        ''' qualifies the filter columns, which keeps them unambiguous once Products is joined in.
        ''' </summary>
        Private Function WhereClause(ByVal strSrcTable As String, _
            ByRef cmd As OleDbCommand) As String
            Return Filters.WhereClause(strSrcTable, CObj(cmd))
        End Function

        Public Function LoadDataSet() As DataSet Implements IRequestObject.LoadDataSet
            Dim strSQL As String
            Dim drtDataAdapter As New OleDbDataAdapter
            Dim cn As New OleDbConnection(ConnectString)
            Dim cm As New OleDbCommand
            Dim objDataSet As New DataSet

            ' The adapter keeps this one command for every Fill, so each child query below swaps
            ' CommandText and clears the parameters on the same object.
            drtDataAdapter.SelectCommand = cm
            cm.Connection = cn

            ' Load OrderDetail...
            strSQL = Me.GetFieldSQL
            strSQL = strSQL & " FROM [Order Details] " & _
                " INNER JOIN Products " & _
                " ON [Order Details].ProductID = Products.ProductID "
            ' The filter is applied to the Order Details columns, so the rows selected depend only
            ' on the detail key and values.
            strSQL = strSQL & Me.WhereClause("Order Details", cm) & " "
            cm.CommandText = strSQL
            cm.CommandType = CommandType.Text
            Try
                ' Opening the connection before Fill keeps it open across the later child fills,
                ' since Fill leaves an already-open connection open.
                cn.Open()
                drtDataAdapter.Fill(objDataSet, "OrderDetail")
                If Me.IncludeChildren = True Then
                    Dim dtrNew As DataRelation
                    Dim objParentCols() As DataColumn
                    Dim objChildCols() As DataColumn
                    ' Load Order Detail SN
                    Dim clsSNReq As New OrderDetailSNReq("")
                    ' WhereClause adds its parameters again for each query, so the previous set is
                    ' cleared first, or the command would carry the parameters twice.
                    cm.Parameters.Clear()
                    strSQL = clsSNReq.GetFieldSQL()
                    ' Joining back to Order Details lets the same filter on the parent's columns
                    ' pick only the serial numbers of the details loaded above.
                    strSQL = strSQL & " FROM [Order Detail SerialNumbers] " & "INNER JOIN [Order Details] " & "ON [Order Detail SerialNumbers].OrderID = [Order Details].OrderID AND " & "[Order Detail SerialNumbers].ProductID = [Order Details].ProductID "
                    strSQL = strSQL & Me.WhereClause("Order Details", cm)
                    cm.CommandText = strSQL
                    drtDataAdapter.Fill(objDataSet, "OrderDetailSN")
                    ' ReDim(1) gives two slots, 0 and 1, one for each column of the composite
                    ' OrderID + ProductID key.
                    ReDim objParentCols(1)
                    ReDim objChildCols(1)
                    objParentCols(0) = objDataSet.Tables("OrderDetail").Columns("OrderID")
                    objChildCols(0) = objDataSet.Tables("OrderDetailSN").Columns("OrderID")
                    objParentCols(1) = objDataSet.Tables("OrderDetail").Columns("ProductID")
                    objChildCols(1) = objDataSet.Tables("OrderDetailSN").Columns("ProductID")
                    ' The last argument, False, stops the relation from adding unique and
                    ' foreign-key constraints to the tables. The relation name is the one
                    ' DBRowsToObject reads back.
                    dtrNew = New DataRelation("OrderDetailOrderDetailSN", objParentCols, objChildCols, False)
                    objDataSet.Relations.Add(dtrNew)
                    ' Load Order Detail Color
                    Dim clsColorReq As New OrderDetailColorReq("")
                    cm.Parameters.Clear()
                    strSQL = clsColorReq.GetFieldSQL()
                    ' Same pattern as the serial numbers: the join to Order Details lets the
                    ' parent filter choose which color rows are read.
                    strSQL = strSQL & " FROM [Order Detail Color] " & "INNER JOIN [Order Details] " & "ON [Order Detail Color].OrderID = [Order Details].OrderID AND " & "[Order Detail Color].ProductID = [Order Details].ProductID "
                    strSQL = strSQL & Me.WhereClause("Order Details", cm)
                    cm.CommandText = strSQL
                    drtDataAdapter.Fill(objDataSet, "OrderDetailColor")
                    ReDim objParentCols(1)
                    ReDim objChildCols(1)
                    objParentCols(0) = objDataSet.Tables("OrderDetail").Columns("OrderID")
                    objChildCols(0) = objDataSet.Tables("OrderDetailColor").Columns("OrderID")
                    objParentCols(1) = objDataSet.Tables("OrderDetail").Columns("ProductID")
                    objChildCols(1) = objDataSet.Tables("OrderDetailColor").Columns("ProductID")
                    ' Named "OrderDetailOrderDetailColor" to match the lookup in DBRowsToObject.
                    dtrNew = New DataRelation("OrderDetailOrderDetailColor", objParentCols, objChildCols, False)
                    objDataSet.Relations.Add(dtrNew)
                End If
                ' The connection is closed on success and on failure; the failure path then throws
                ' the exception again to the caller.
                cn.Close()
            Catch ex As Exception
                cn.Close()
                Throw ex
            End Try
            LoadDataSet = objDataSet
        End Function

        ''' <summary>
        ''' The map is built from the class attributes and the ShowedFields mask, and every row of
        ''' the OrderDetail table becomes one OrderDetail object in the order the rows were filled.
        ''' </summary>
        Public Function Load() As ArrayList
            Dim objArray As New ArrayList
            Dim objMap As ArrayList = _
                CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), Me.ShowedFields)
            Dim objDataSet As DataSet = Me.LoadDataSet

            ' Populate list of objects and return object
            Dim objRow As DataRow
            For Each objRow In objDataSet.Tables("OrderDetail").Rows
                objArray.Add(DBRowsToObject(objRow, objMap))
            Next
            Load = objArray
        End Function

        ''' <summary>
        ''' Copies each mapped column into a new OrderDetail, then fills its two child lists from
        ''' the DataSet relations made in LoadDataSet.
        ''' </summary>
        Friend Function DBRowsToObject(ByVal objRow As DataRow, _
            ByVal objMap As ArrayList) As NorthWindStatefulObjects.OrderDetail
            Dim intMapCt As Integer
            Dim objInfo As CXDBInfoAttribute
            Dim objOrderDetail As New NorthWindStatefulObjects.OrderDetail
            With objOrderDetail
                ' The loop is one-based and reads index intMapCt - 1; an empty map means no
                ' iterations and an object with no values copied.
                For intMapCt = 1 To objMap.Count
                    objInfo = CType(objMap.Item(intMapCt - 1), CXDBInfoAttribute)
                    CXSharedDBFunctions.DataRowToCXObject(objRow, CObj(objOrderDetail), objInfo.PropertyDBName, objInfo.PropertyName, objInfo.IsPrimaryKey)
                Next
                ' Add OrderDetailSN collection objects
                Dim objChildRows() As DataRow
                Dim clsSNReq As New OrderDetailSNReq("")
                Try
                    ' When the DataSet has no such relation (IncludeChildren was False),
                    ' GetChildRows raises an exception, the empty catch takes it, and
                    ' OrderDetailSN is left unassigned instead of becoming an empty list.
                    objChildRows = objRow.GetChildRows("OrderDetailOrderDetailSN")
                    Dim objList As New ArrayList
                    Dim objNewMap As ArrayList
                    Dim intChildRowCt As Integer
                    objNewMap = CXSharedDBFunctions.GetMap(clsSNReq.GetType.GetCustomAttributes(False))
                    ' For a detail with no child rows, UBound returns -1, the loop is skipped and
                    ' an empty list is assigned.
                    For intChildRowCt = 0 To UBound(objChildRows)
                        objList.Add( _
                            clsSNReq.DBRowsToObject(objChildRows(intChildRowCt), _
                            objNewMap))
                    Next
                    .OrderDetailSN = objList
                Catch ex As Exception
                    'do nothing
                End Try
                ' Add OrderDetailColor collection objects
                Dim clsColorReq As New OrderDetailColorReq("")
                Try
                    ' Same handling as the serial numbers: a missing relation leaves
                    ' OrderDetailColor unassigned.
                    objChildRows = objRow.GetChildRows("OrderDetailOrderDetailColor")
                    Dim objList As New ArrayList
                    Dim objNewMap As ArrayList
                    Dim intChildRowCt As Integer
                    objNewMap = CXSharedDBFunctions.GetMap(clsColorReq.GetType.GetCustomAttributes(False))
                    For intChildRowCt = 0 To UBound(objChildRows)
                        objList.Add( _
                            clsColorReq.DBRowsToObject(objChildRows(intChildRowCt), _
                            objNewMap))
                    Next
                    .OrderDetailColor = objList
                Catch ex As Exception
                    'do nothing
                End Try
            End With
            DBRowsToObject = objOrderDetail
        End Function

        ''' <summary>
        ''' Uses the same SELECT as LoadDataSet but returns a live reader.
        ''' CommandBehavior.CloseConnection closes the connection when the caller closes the reader,
        ''' so the caller owns both.
        ''' </summary>
        Public Function LoadDataReader() As OleDbDataReader
            Dim strSQL As String
            Dim cn As New OleDbConnection(ConnectString)
            Dim cm As New OleDbCommand

            Try
                cm.Connection = cn
                strSQL = Me.GetFieldSQL
                strSQL = strSQL & " FROM [Order Details] " & _
                    " INNER JOIN Products " & _
                    " ON [Order Details].ProductID = Products.ProductID "
                strSQL = strSQL & Me.WhereClause("Order Details", cm) & " "
                cm.CommandText = strSQL
                cm.CommandType = CommandType.Text
                cn.Open()
                Return cm.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                ' Only the failure path closes the connection here; on success it stays open for
                ' the returned reader.
                cn.Close()
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' The statements run on one open connection without a transaction, so each DELETE takes
        ''' effect on its own as it runs.
        ''' </summary>
        Public Sub Delete()
            Dim strSQL As String
            Dim cn As New OleDbConnection(ConnectString)
            Dim cm As New OleDbCommand

            Try
                cm.Connection = cn
                cm.CommandType = CommandType.Text
                cn.Open()
                ' Child rows are removed before the parent rows so that they are not left pointing
                ' at deleted details.
                If Me.IncludeChildren = True Then
                    ' First delete any Child rows then the parent rows
                    ' Delete any SN Child rows
                    strSQL = "DELETE FROM [Order Detail SerialNumbers] WHERE EXISTS (SELECT * FROM [Order Details] " & _
                        "WHERE [Order Details].OrderID = [Order Detail SerialNumbers].OrderID AND " & _
                        "[Order Details].ProductID = [Order Detail SerialNumbers].ProductID"
                    ' The filter text starts with " WHERE ", so Replace swaps only the first
                    ' occurrence for " AND " and appends the filter conditions to the EXISTS
                    ' subquery's own WHERE. For example, " WHERE [Order Details].OrderID = ?"
                    ' becomes " AND [Order Details].OrderID = ?" before the closing parenthesis.
                    strSQL = strSQL & Replace(Me.WhereClause("Order Details", cm), " WHERE ", " AND ", 1, 1) & ")"
                    cm.CommandText = strSQL
                    cm.ExecuteNonQuery()
                    ' Clearing here lets the next WhereClause call bind a fresh set of parameters
                    ' for its statement.
                    cm.Parameters.Clear()
                    ' Delete any Color Child rows
                    strSQL = "DELETE FROM [Order Detail Color] WHERE EXISTS (SELECT * FROM [Order Details] " & _
                        "WHERE [Order Details].OrderID = [Order Detail Color].OrderID AND " & _
                        "[Order Details].ProductID = [Order Detail Color].ProductID"
                    strSQL = strSQL & Replace(Me.WhereClause("Order Details", cm), " WHERE ", " AND ", 1, 1) & ")"
                    cm.CommandText = strSQL
                    cm.ExecuteNonQuery()
                    cm.Parameters.Clear()
                End If
                ' Parent Rows
                strSQL = "DELETE FROM [Order Details] "
                ' The same filter that chose the children now deletes the matching detail rows.
                strSQL = strSQL & Me.WhereClause("Order Details", cm) & " "
                cm.CommandText = strSQL
                cm.ExecuteNonQuery()
                cn.Close()
            Catch ex As Exception
                cn.Close()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' The XML is written in one ReadCommitted transaction. Rollback runs only if
        ''' BeginTransaction succeeded, since trans is still Nothing if Open failed.
        ''' </summary>
        Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
            Dim cn As New OleDbConnection(ConnectString)
            Dim trans As OleDbTransaction = Nothing
            Try
                cn.Open()
                trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                Update(strXML, cn, trans)
                trans.Commit()
                cn.Close()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                cn.Close()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' The parent row is written first and then its children, all under one transaction. A
        ''' child list is written only when its IsLoaded flag is set, so collections that were never
        ''' loaded are not touched.
        ''' </summary>
        Public Sub Save(ByVal obj As NorthWindStatefulObjects.OrderDetail)
            Dim cn As New OleDbConnection(ConnectString)
            Dim trans As OleDbTransaction = Nothing
            Try
                cn.Open()
                trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                Update(obj, cn, trans)
                Dim objList As ArrayList
                ' Save any OrderDetailSN child objects
                Dim clsSNReq As OrderDetailSNReq
                If obj.OrderDetailSNIsLoaded = True Then
                    clsSNReq = New OrderDetailSNReq("")
                    objList = obj.OrderDetailSN
                    Dim intCt As Integer
                    For intCt = 0 To objList.Count - 1
                        clsSNReq.Update(CType(objList.Item(intCt), NorthWindStatefulObjects.OrderDetailSN), cn, trans)
                    Next
                End If
                ' Save any OrderDetailColor child objects
                Dim clsColorReq As OrderDetailColorReq
                If obj.OrderDetailColorIsLoaded = True Then
                    clsColorReq = New OrderDetailColorReq("")
                    objList = obj.OrderDetailColor
                    Dim intCt As Integer
                    For intCt = 0 To objList.Count - 1
                        clsColorReq.Update(CType(objList.Item(intCt), NorthWindStatefulObjects.OrderDetailColor), cn, trans)
                    Next
                End If
                trans.Commit()
                cn.Close()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                cn.Close()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Saves the three tables in order: details, serial numbers, colors. Rows in the Added,
        ''' Modified and Deleted states map to insert, update and delete; Unchanged and Detached
        ''' rows are skipped.
        ''' </summary>
        Public Sub Save(ByVal obj As DataSet) Implements IRequestObject.Save
            Dim cn As New OleDbConnection(ConnectString)
            Dim trans As OleDbTransaction = Nothing
            Try
                cn.Open()
                trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                Dim objRow As DataRow
                Dim objRows As DataRowCollection
                Dim clsSNReq As OrderDetailSNReq
                Dim clsColorReq As OrderDetailColorReq
                Try
                    objRows = obj.Tables("OrderDetail").Rows
                    For Each objRow In objRows
                        ' Save the OrderDetail rows
                        Select Case objRow.RowState
                            Case DataRowState.Added
                                Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                            Case DataRowState.Modified
                                Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("OrderDetail") Is Nothing
                End Try
                Try
                    objRows = obj.Tables("OrderDetailSN").Rows
                    clsSNReq = New OrderDetailSNReq("")
                    For Each objRow In objRows
                        ' Save any OrderDetailSN child objects
                        Select Case objRow.RowState
                            Case DataRowState.Added
                                clsSNReq.Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                            Case DataRowState.Modified
                                clsSNReq.Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                clsSNReq.Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("OrderDetailSN") Is Nothing
                End Try
                Try
                    objRows = obj.Tables("OrderDetailColor").Rows()
                    clsColorReq = New OrderDetailColorReq("")
                    For Each objRow In objRows
                        ' Save any child objects
                        Select Case objRow.RowState
                            Case DataRowState.Added
                                clsColorReq.Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                            Case DataRowState.Modified
                                clsColorReq.Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                clsColorReq.Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("OrderDetailColor") Is Nothing
                End Try
                trans.Commit()
                cn.Close()
            Catch ex As Exception
                If trans IsNot Nothing Then trans.Rollback()
                cn.Close()
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Runs on the caller's connection and transaction and never commits, so the calling Save
        ''' controls the outcome.
        ''' </summary>
        Friend Sub Update(ByVal obj As NorthWindStatefulObjects.OrderDetail, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
            CXSharedDBFunctions.DBUpdateObject(obj, _
                Me.GetType.GetCustomAttributes(False), _
                 cn, trans)
        End Sub

        ''' <summary>
        ''' Which SQL statement is issued is chosen by UpdateType; the column metadata comes from
        ''' this class's attributes.
        ''' </summary>
        Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, _
            ByVal UpdateType As CXUpdateType)
            CXSharedDBFunctions.DBUpdateDataRow(objRow, _
                Me.GetType.GetCustomAttributes(False), _
                cn, trans, UpdateType)
        End Sub

        ''' <summary>
        ''' Writes through the caller's connection and transaction, like the other Update overloads.
        ''' </summary>
        Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
            CXSharedDBFunctions.DBUpdateXML(strXML, _
                Me.GetType.GetCustomAttributes(False), _
                 cn, trans)
        End Sub

        ''' <summary>
        ''' Builds the select list from the class attributes and the field mask. LoadDataSet and
        ''' LoadDataReader then add FROM, the join and WHERE after it.
        ''' </summary>
        Friend Function GetFieldSQL() As String
            Return CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), Me.mlngShowedFields)
        End Function

        ''' <summary>
        ''' Flag values that match the FieldNumber values in the class attributes, so members can be
        ''' combined with Or.
        ''' </summary>
        Public Enum emOrderDetailFields As Integer
            emfAllFields = &H0
            emfDiscount = &H2
            emfOrderID = &H4
            emfProductID = &H8
            emfProductName = &H10
            emfQuantity = &H20
            emfUnitPrice = &H40
        End Enum

        ''' <summary>
        ''' The filters are cloned instead of shared, so changing the copy's filters leaves this
        ''' object's filters as they are; the other settings are copied by value.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim objCopy As New OrderDetailReq(Me.ConnectString)
            objCopy.ShowedFields = Me.ShowedFields
            objCopy.IncludeChildren = Me.IncludeChildren
            objCopy.Filters = CType(Me.Filters.Clone, CXFilters)
            Return objCopy
        End Function

    End Class

End Namespace
