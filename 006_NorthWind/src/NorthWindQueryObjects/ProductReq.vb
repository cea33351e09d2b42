' Builds and runs OleDb queries against the Products table for the filter held in Filters, and
' returns the results as a DataSet, an open reader or a list of Product objects; it also deletes
' and saves. Column mapping comes from the CXDBInfoAttribute list on the class, which GetFieldSQL
' and the Update overloads pass to CXSharedDBFunctions together with ShowedFields. LoadDataSet can
' add an Order Details table and, one level deeper, serial number and color tables, linked by
' DataRelations that DBRowsToObject later walks. Each public method opens its own connection, and
' each Save passes one ReadCommitted transaction down to the Friend Update overloads, including
' child OrderDetailReq updates.
Option Strict On
Option Explicit On 

Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.Filters
Imports NorthWind.NorthWindStatefulObjects

Namespace NorthWindQueryObjects

    ''' <summary>
    ''' Each FieldNumber equals the matching emProductFields value, a distinct power of two, so
    ''' ShowedFields can combine columns; for example, emfProductID Or emfProductName gives 8 + 16 =
    ''' 24. ProductID alone is marked as primary key, auto-incremental and non-updatable.
    ''' </summary>
    <CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="CategoryID", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=2), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="Discontinued", DataType:=System.Data.OleDb.OleDbType.Boolean, Size:=2, FieldNumber:=4), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="ProductID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=8), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="ProductName", DataType:=emDataType.dbText, Size:=40, FieldNumber:=16), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="QuantityPerUnit", DataType:=emDataType.dbText, Size:=20, FieldNumber:=32), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="ReorderLevel", DataType:=System.Data.OleDb.OleDbType.SmallInt, Size:=2, FieldNumber:=64), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="SupplierID", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=128), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="UnitPrice", DataType:=System.Data.OleDb.OleDbType.Currency, Size:=8, FieldNumber:=256), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="UnitsInStock", DataType:=System.Data.OleDb.OleDbType.SmallInt, Size:=2, FieldNumber:=512), _
    CXDBInfoAttribute(DBTableName:="Products", DBFieldName:="UnitsOnOrder", DataType:=System.Data.OleDb.OleDbType.SmallInt, Size:=2, FieldNumber:=1024)> _
    Public Class ProductReq
        Implements IRequestObject
        Implements System.ICloneable

        ''' <summary>
        ''' Read by every method that opens a connection. It stays Nothing under the parameterless
        ''' constructor until ConnectString is assigned.
        ''' </summary>
        Private mstrConnectString As String

        ''' <summary>
        ''' Flag values for ShowedFields. Zero, emfAllFields, is the default in both constructors
        ''' and is the value DBRowsToObject passes for the order detail map; it holds no bit, so
        ''' combining it with Or changes nothing.
        ''' </summary>
        Public Enum emProductFields
            emfAllFields = 0
            emfCategoryID = 2
            emfDiscontinued = 4
            emfProductID = 8
            emfProductName = 16
            emfQuantityPerUnit = 32
            emfReorderLevel = 64
            emfSupplierID = 128
            emfUnitPrice = 256
            emfUnitsInStock = 512
            emfUnitsOnOrder = 1024
        End Enum


        Private mlngShowedFields As emProductFields
        ''' <summary>
        ''' Both flags start False. IncludeGrandChildren only takes effect in LoadDataSet when
        ''' IncludeChildren is also True, because its block sits inside the children block.
        ''' </summary>
        Private mblnIncludeChildren As Boolean = False
        Private mblnIncludeGrandChildren As Boolean = False
        Private mobjFilters As CXFilters

        Property Filters() As CXFilters Implements IRequestObject.Filters
            Get
                Return mobjFilters
            End Get
            Set(ByVal Value As CXFilters)
                mobjFilters = Value
            End Set
        End Property

        Property ShowedFields() As emProductFields
            Get
                Return Me.mlngShowedFields
            End Get
            Set(ByVal Value As emProductFields)
                Me.mlngShowedFields = Value
            End Set
        End Property

        Property IncludeChildren() As Boolean
            Get
                Return Me.mblnIncludeChildren
            End Get
            Set(ByVal Value As Boolean)
                Me.mblnIncludeChildren = Value
            End Set
        End Property

        Property IncludeGrandChildren() As Boolean
            Get
                Return Me.mblnIncludeGrandChildren
            End Get
            Set(ByVal Value As Boolean)
                Me.mblnIncludeGrandChildren = Value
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

        Sub New(ByVal strConnectString As String)
            Me.ConnectString = strConnectString
            mlngShowedFields = emProductFields.emfAllFields
            mobjFilters = New CXFilters
        End Sub

        ''' <summary>
        ''' Leaves ConnectString unset, so it must be assigned before any load, delete or save.
        ''' </summary>
        Sub New()
            mlngShowedFields = emProductFields.emfAllFields
            mobjFilters = New CXFilters
        End Sub

        ''' <summary>
        ''' Hands the command to the filter so the WHERE text for strSrcTable is built against that
        ''' command. Callers clear cmd.Parameters before they reuse the command for another
        ''' statement.
        ''' </summary>
        Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As System.Data.OleDb.OleDbCommand) As String
            Return Filters.WhereClause(strSrcTable, CType(cmd, Object))
        End Function

        ''' <summary>
        ''' Fills "Product" first, then optionally "OrderDetail", "OrderDetailSN" and
        ''' "OrderDetailColor", all through the same adapter and command. Each child query joins
        ''' back to Products and uses the same WhereClause, so children are limited to the selected
        ''' products.
        ''' </summary>
        Public Function LoadDataSet() As System.Data.DataSet Implements IRequestObject.LoadDataSet
            Dim da As New System.Data.OleDb.OleDbDataAdapter
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim cmd As New System.Data.OleDb.OleDbCommand
            Dim dataSource As New System.Data.DataSet
            da.SelectCommand = cmd
            cmd.Connection = cn
            Dim strSQL As String
            strSQL = Me.GetFieldSQL
            strSQL = strSQL & " FROM Products  "
            ' Fill runs this text because cmd is the adapter's SelectCommand; the trailing space
            ' keeps appended text separate.
            strSQL = strSQL & Me.WhereClause("Products", cmd) & " "
            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            Try
                cn.Open()
                da.Fill(dataSource, "Product")
                If Me.IncludeChildren Then
                    ' This instance is used only for its GetFieldSQL text, so it gets no
                    ' connection string.
                    Dim objreqOrderDetail As New OrderDetailReq("")
                    ' Removes parameters added by the previous WhereClause call so the rebuilt
                    ' filter does not stack a second set on the shared command.
                    cmd.Parameters.Clear()
                    strSQL = objreqOrderDetail.GetFieldSQL
                    strSQL = strSQL & " FROM ([Order Details]  INNER JOIN Products  ON [Order Details].ProductID = Products.ProductID) "
                    strSQL = strSQL & Me.WhereClause("Products", cmd)
                    cmd.CommandText = strSQL
                    da.Fill(dataSource, "OrderDetail")
                    Dim dcPK(0) As DataColumn
                    Dim dcFK(0) As DataColumn
                    Dim drRel As DataRelation
                    dcPK(0) = dataSource.Tables("Product").Columns("ProductID")
                    dcFK(0) = dataSource.Tables("OrderDetail").Columns("ProductID")
                    ' Passing False creates no unique or foreign key constraints on the two
                    ' tables. Both tables need a ProductID column; if ShowedFields leaves it out,
                    ' the column lookup returns Nothing and building the relation fails.
                    drRel = New DataRelation("ProductOrderDetail", dcPK, dcFK, False)
                    dataSource.Relations.Add(drRel)
                    If Me.IncludeGrandChildren Then
                        Dim objreqOrderDetailSN As New OrderDetailSNReq("")
                        cmd.Parameters.Clear()
                        strSQL = objreqOrderDetailSN.GetFieldSQL
                        strSQL = strSQL & " FROM ([Order Detail SerialNumbers]  INNER JOIN [Order Details] ON [Order Detail SerialNumbers].OrderID = [Order Details].OrderID AND [Order Detail SerialNumbers].ProductID = [Order Details].ProductID) INNER JOIN Products ON [Order Details].ProductID = Products.ProductID "
                        strSQL = strSQL & Me.WhereClause("Products", cmd)
                        cmd.CommandText = strSQL
                        da.Fill(dataSource, "OrderDetailSN")
                        ' Serial number rows link to order detail rows by the two-column key
                        ' OrderID plus ProductID, matching the join in the query.
                        Dim dcPK_SN(1) As DataColumn
                        Dim dcFK_SN(1) As DataColumn
                        Dim drRel_SN As DataRelation
                        dcPK_SN(0) = dataSource.Tables("OrderDetail").Columns("OrderID")
                        dcFK_SN(0) = dataSource.Tables("OrderDetailSN").Columns("OrderID")
                        dcPK_SN(1) = dataSource.Tables("OrderDetail").Columns("ProductID")
                        dcFK_SN(1) = dataSource.Tables("OrderDetailSN").Columns("ProductID")
                        drRel_SN = New DataRelation("OrderDetailOrderDetailSN", dcPK_SN, dcFK_SN, False)
                        dataSource.Relations.Add(drRel_SN)
                        ' Color rows are loaded and related exactly like the serial number rows,
                        ' with the same two-column key.
                        Dim objreqOrderDetailColor As New OrderDetailColorReq("")
                        cmd.Parameters.Clear()
                        strSQL = objreqOrderDetailColor.GetFieldSQL
                        strSQL = strSQL & " FROM ([Order Detail Color]  INNER JOIN [Order Details] ON [Order Detail Color].OrderID = [Order Details].OrderID AND [Order Detail Color].ProductID = [Order Details].ProductID) INNER JOIN Products ON [Order Details].ProductID = Products.ProductID "
                        strSQL = strSQL & Me.WhereClause("Products", cmd)
                        cmd.CommandText = strSQL
                        da.Fill(dataSource, "OrderDetailColor")
                        Dim dcPK_Color(1) As DataColumn
                        Dim dcFK_Color(1) As DataColumn
                        Dim drRel_Color As DataRelation
                        dcPK_Color(0) = dataSource.Tables("OrderDetail").Columns("OrderID")
                        dcFK_Color(0) = dataSource.Tables("OrderDetailColor").Columns("OrderID")
                        dcPK_Color(1) = dataSource.Tables("OrderDetail").Columns("ProductID")
                        dcFK_Color(1) = dataSource.Tables("OrderDetailColor").Columns("ProductID")
                        drRel_Color = New DataRelation("OrderDetailOrderDetailColor", dcPK_Color, dcFK_Color, False)
                        dataSource.Relations.Add(drRel_Color)
                    End If
                End If
                cn.Close()
            Catch e As System.Exception
                cn.Close()
                Throw e
            End Try
            Return dataSource
        End Function

        ''' <summary>
        ''' Builds the column map once for ShowedFields and reuses it for every Product row. When
        ''' IncludeChildren was set, each Product also receives its OrderDetail list through the
        ''' relation.
        ''' </summary>
        Public Function Load() As System.Collections.ArrayList
            Dim objCol As New System.Collections.ArrayList
            Dim objMapColl As ArrayList = CXSharedDBFunctions.GetMap(Me.GetType().GetCustomAttributes(False), ShowedFields)
            Dim objdataSource As System.Data.DataSet = LoadDataSet()
            Dim objrow As System.Data.DataRow
            For Each objrow In objdataSource.Tables("Product").Rows
                objCol.Add(DBRowsToObject(objrow, objMapColl))
            Next
            Return objCol
        End Function

        ''' <summary>
        ''' Copies each mapped column from one row into a new Product, then tries to attach the
        ''' child order details through the ProductOrderDetail relation.
        ''' </summary>
        Friend Function DBRowsToObject(ByVal objRow As System.Data.DataRow, ByVal objMap As System.Collections.ArrayList) As NorthWindStatefulObjects.Product
            Dim obj As New NorthWindStatefulObjects.Product
            Dim intCounter As Integer
            For intCounter = 1 To objMap.Count
                With CType(objMap.Item(intCounter - 1), CXDBInfoAttribute)
                    CXSharedDBFunctions.DataRowToCXObject(objRow, CType(obj, Object), .PropertyDBName, .PropertyName, .IsPrimaryKey)
                End With
            Next
            Dim objreqOrderDetail As New OrderDetailReq("")
            Dim objrows() As System.Data.DataRow
            Try
                ' When LoadDataSet ran without IncludeChildren, this relation does not exist and
                ' GetChildRows throws. The empty Catch then leaves obj.OrderDetail as Nothing
                ' instead of failing the whole load.
                objrows = objRow.GetChildRows("ProductOrderDetail")
                Dim col As New ArrayList
                Dim objMapColl As ArrayList = CXSharedDBFunctions.GetMap(objreqOrderDetail.GetType().GetCustomAttributes(False), 0)
                ' For a product with no order detail rows the array is empty and UBound returns
                ' -1, so the loop body is skipped and OrderDetail becomes an empty list.
                For intCounter = 0 To UBound(objrows)
                    col.Add(objreqOrderDetail.DBRowsToObject(objrows(intCounter), objMapColl))
                Next
                obj.OrderDetail = col
            Catch
            End Try
            Return obj
        End Function

        ''' <summary>
        ''' The reader is opened with CloseConnection, so the connection stays open until the caller
        ''' closes the reader. If an error occurs before the reader is returned, the connection is
        ''' closed here.
        ''' </summary>
        Public Function LoadDataReader() As System.Data.OleDb.OleDbDataReader
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim cmd As New System.Data.OleDb.OleDbCommand
            Try
                cmd.Connection = cn
                Dim strSQL As String
                strSQL = Me.GetFieldSQL
                strSQL = strSQL & " FROM Products  "
                strSQL = strSQL & Me.WhereClause( _
                    "Products", cmd) & " "
                cmd.CommandText = strSQL
                cmd.CommandType = CommandType.Text
                cn.Open()
                Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch e As System.Exception
                cn.Close()
                Throw e
            End Try
        End Function

        ''' <summary>
        ''' With IncludeChildren set, Order Details rows for the filtered products are deleted first
        ''' through a subquery with the same filter. This leaves no detail rows for the products the
        ''' second statement removes.
        ''' </summary>
        Public Sub Delete()
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim cmd As New System.Data.OleDb.OleDbCommand
            Dim strSQL As String
            Try
                cmd.Connection = cn
                cmd.CommandType = CommandType.Text
                cn.Open()
                If Me.IncludeChildren Then
                    strSQL = "DELETE FROM [Order Details] WHERE ProductID IN (SELECT ProductID FROM Products "
                    strSQL = strSQL & Me.WhereClause( _
                        "Products", cmd) & ")"
                    cmd.CommandText = strSQL
                    cmd.ExecuteNonQuery()
                    ' Clears the parameters from the first filter before WhereClause builds them
                    ' again for the product delete.
                    cmd.Parameters.Clear()
                End If
                strSQL = "DELETE FROM Products "
                strSQL = strSQL & Me.WhereClause( _
                        "Products", cmd) & " "
                cmd.CommandText = strSQL
                cmd.ExecuteNonQuery()
                cn.Close()
            Catch e As System.Exception
                cn.Close()
                Throw e
            End Try
        End Sub

        ''' <summary>
        ''' Each Save overload opens a connection, begins a ReadCommitted transaction, writes
        ''' through a Friend Update overload and commits. On any error it rolls back only if the
        ''' transaction was begun, because Open may fail first, then closes the connection and
        ''' rethrows.
        ''' </summary>
        Public Sub Save(ByVal strXML As String) Implements IRequestObject.Save
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim trans As System.Data.OleDb.OleDbTransaction = Nothing
            Try
                cn.Open()
                trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Update(strXML, cn, trans)
                trans.Commit()
                cn.Close()
            Catch e As System.Exception
                If Not trans Is Nothing Then trans.Rollback()
                cn.Close()
                Throw e
            End Try
        End Sub

        ''' <summary>
        ''' Order details are written only when OrderDetailIsLoaded is True. They go through
        ''' OrderDetailReq.Update on the same connection and transaction, so a failure in any detail
        ''' also rolls back the product change.
        ''' </summary>
        Public Sub Save(ByVal obj As NorthWindStatefulObjects.Product)
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim trans As System.Data.OleDb.OleDbTransaction = Nothing
            Try
                cn.Open()
                trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Update(obj, cn, trans)
                If obj.OrderDetailIsLoaded Then
                    Dim objQuery As New OrderDetailReq("")
                    Dim col As ArrayList = obj.OrderDetail
                    Dim intCnt As Integer
                    For intCnt = 0 To col.Count - 1
                        objQuery.Update(CType(col.Item(intCnt), NorthWindStatefulObjects.OrderDetail), cn, trans)
                    Next
                End If
                trans.Commit()
                cn.Close()
            Catch e As System.Exception
                If Not trans Is Nothing Then trans.Rollback()
                cn.Close()
                Throw e
            End Try
        End Sub

        ''' <summary>
        ''' Product rows are processed before OrderDetail rows, so a product added in the same
        ''' DataSet is inserted before its details. Detached and Unchanged rows are skipped; Added,
        ''' Modified and Deleted map to insert, update and delete.
        ''' </summary>
        Public Sub Save(ByVal obj As System.Data.DataSet) Implements IRequestObject.Save
            Dim cn As New System.Data.OleDb.OleDbConnection(ConnectString)
            Dim trans As System.Data.OleDb.OleDbTransaction = Nothing
            Dim objRow As System.Data.DataRow
            Dim objRows As System.Data.DataRowCollection
            Try
                cn.Open()
                trans = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                ' If either table is missing, the Catch lets the save continue with the next
                ' table. An error in a row update rolls the whole save back.
                Try
                    objRows = obj.Tables("Product").Rows
                    For Each objRow In objRows
                        Select Case objRow.RowState
                            Case DataRowState.Detached
                            Case DataRowState.Added
                                Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                            Case DataRowState.Unchanged
                            Case DataRowState.Modified
                                Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("Product") Is Nothing
                End Try
                Try
                    objRows = obj.Tables("OrderDetail").Rows
                    Dim objreqOrderDetail As New OrderDetailReq("")
                    For Each objRow In objRows
                        Select Case objRow.RowState
                            Case DataRowState.Detached
                            Case DataRowState.Added
                                objreqOrderDetail.Update(objRow, cn, trans, CXUpdateType.cxuInsert)
                            Case DataRowState.Unchanged
                            Case DataRowState.Modified
                                objreqOrderDetail.Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                objreqOrderDetail.Update(objRow, cn, trans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("OrderDetail") Is Nothing
                End Try
                trans.Commit()
                cn.Close()
            Catch e As System.Exception
                If Not trans Is Nothing Then trans.Rollback()
                cn.Close()
                Throw e
            End Try
        End Sub

        ''' <summary>
        ''' The three Update overloads take the caller's connection and transaction so their writes
        ''' join one transaction. Each passes this class's attribute list as the column mapping.
        ''' </summary>
        Friend Sub Update(ByVal obj As NorthWindStatefulObjects.Product, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
            CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType().GetCustomAttributes(False), cn, trans)
        End Sub

        Friend Sub Update(ByVal objRow As System.Data.DataRow, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction, ByVal UpdateType As CXUpdateType)
            CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType().GetCustomAttributes(False), cn, trans, UpdateType)
        End Sub

        Friend Sub Update(ByVal strXML As String, ByVal cn As System.Data.OleDb.OleDbConnection, ByVal trans As System.Data.OleDb.OleDbTransaction)
            CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType().GetCustomAttributes(False), cn, trans)
        End Sub

        ''' <summary>
        ''' Returns the select-column text for the mapped attributes and the current ShowedFields.
        ''' LoadDataSet and LoadDataReader append the FROM and WHERE parts to it.
        ''' </summary>
        Friend Function GetFieldSQL() As String
            Return CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType().GetCustomAttributes(False), Me.mlngShowedFields)
        End Function

        ''' <summary>
        ''' Copies the settings into a new request with the same connection string. Filters gets the
        ''' result of its own Clone rather than sharing the reference.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim objreqClone As New ProductReq(Me.ConnectString)
            objreqClone.ShowedFields = Me.ShowedFields
            objreqClone.IncludeGrandChildren = Me.IncludeGrandChildren
            objreqClone.IncludeChildren = Me.IncludeChildren
            objreqClone.Filters = CType(Me.Filters.Clone, CXFilters)
            Return objreqClone
        End Function

    End Class

End Namespace
