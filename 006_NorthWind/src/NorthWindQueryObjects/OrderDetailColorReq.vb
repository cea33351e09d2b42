' Reads, deletes and writes rows of the Order Detail Color table through OleDb, and a CXDBInfo
' attribute on the class describes each column. Callers set ConnectString, narrow the columns with
' ShowedFields and the rows with Filters, then load or delete. GetFieldSQL and WhereClause turn
' that state into SQL text. Load converts each DataSet row into an OrderDetailColor through the
' attribute map. Each Save overload opens its own connection and transaction and passes its XML,
' object or DataSet rows to CXSharedDBFunctions.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.BusinessObject.Filters

Namespace NorthWindQueryObjects
	''' <summary>
	''' These five column maps are what every GetCustomAttributes(False) call below reads back.
	''' ProductID, OrderID and LineID form the key, and LineID is auto-incremental and
	''' non-updatable. Each FieldNumber equals its column's flag in emOrderDetailColorFields: Color
	''' 2, OrderID 4, ProductID 8, Qty 16, LineID 32.
	''' </summary>
	<CXAttribute.CXDBInfoAttribute(DBTableName:="Order Detail Color", DBFieldName:="ProductID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, FieldNumber:=8), CXAttribute.CXDBInfoAttribute(DBTableName:="Order Detail Color", DBFieldName:="OrderID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, FieldNumber:=4), CXAttribute.CXDBInfoAttribute(DBTableName:="Order Detail Color", DBFieldName:="Color", DataType:=emDataType.dbText, Size:=50, FieldNumber:=2), CXAttribute.CXDBInfoAttribute(DBTableName:="Order Detail Color", DBFieldName:="Qty", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=16), CXAttribute.CXDBInfoAttribute(DBTableName:="Order Detail Color", DBFieldName:="LineID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=32)> Public Class OrderDetailColorReq
		Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject
		Implements ICloneable
		Private mstrConnectString As String
		''' <summary>
		''' The values are distinct powers of two, so flags combine with Or: emfColor Or emfQty
		''' gives 18 and selects those two columns. emfAllFields, which is 0, is what both
		''' constructors set.
		''' </summary>
		Enum emOrderDetailColorFields
			emfAllFields = 0
			emfColor = &H2
			emfOrderID = &H4
			emfProductID = &H8
			emfQty = &H10
			emfLineID = &H20
		End Enum

		''' <summary>
		''' The same mask goes to DBSelectFieldSQL and to GetMap, which keeps the SELECT list and
		''' the row-to-object map in step.
		''' </summary>
		Private mlngShowedFields As emOrderDetailColorFields
		''' <summary>
		''' Both constructors start with an empty CXFilters, and Clone copies it rather than sharing
		''' it.
		''' </summary>
		Private mobjFilters As VelreLor.Common.BusinessObject.Filters.CXFilters
		Public Property Filters() As VelreLor.Common.BusinessObject.Filters.CXFilters Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject.Filters
			Get
				Filters = mobjFilters
			End Get
			Set(ByVal Value As VelreLor.Common.BusinessObject.Filters.CXFilters)
				mobjFilters = Value
			End Set
		End Property

		Public Property ShowedFields() As emOrderDetailColorFields
			Get
				ShowedFields = mlngShowedFields
			End Get
			Set(ByVal Value As emOrderDetailColorFields)
				mlngShowedFields = Value
			End Set
		End Property

		Public Property ConnectString() As String Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject.ConnectString
			Get
				ConnectString = mstrConnectString
			End Get
			Set(ByVal vData As String)
				mstrConnectString = vData
			End Set
		End Property

		Public Sub New(ByVal strConnectString As String)
			ConnectString = strConnectString
			mlngShowedFields = emOrderDetailColorFields.emfAllFields
			mobjFilters = New VelreLor.Common.BusinessObject.Filters.CXFilters
		End Sub

		''' <summary>
		''' ConnectString stays unset here and must be assigned before any load, Delete or Save.
		''' </summary>
		Public Sub New()
			mlngShowedFields = emOrderDetailColorFields.emfAllFields
			mobjFilters = New VelreLor.Common.BusinessObject.Filters.CXFilters
		End Sub

        ''' <summary>
        ''' The command goes by reference so the filter code works on the same command that later
        ''' executes.
        ''' </summary>
        Private Function WhereClause(ByVal strSrcTable As String, ByRef cmd As OleDbCommand) As String
            WhereClause = Me.Filters.WhereClause(strSrcTable, cmd)
        End Function

        ''' <summary>
        ''' Runs on its own connection and closes it before returning. If Fill throws, the
        ''' connection is also closed and the exception is rethrown.
        ''' </summary>
        Public Function LoadDataSet() As DataSet Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject.LoadDataSet
            Dim da As New OleDbDataAdapter()
            Dim cn As New OleDbConnection(Me.ConnectString)
            Dim cmd As New OleDbCommand()
            Dim ds As New DataSet()
            da.SelectCommand = cmd
            cmd.Connection = cn

            Dim strSQL As String

            strSQL = Me.GetFieldSQL
            strSQL = strSQL & " FROM [Order Detail Color]  "

            strSQL = strSQL + Me.WhereClause("Order Detail Color", cmd) + " "

            cmd.CommandText = strSQL
            cmd.CommandType = CommandType.Text
            Try
                ' OrderDetailColor is the table name that Load and Save(DataSet) look up, so it
                ' must match in all three places.
                cn.Open()
                'fill the dataset using the dataadapter
                da.Fill(ds, "OrderDetailColor")
                cn.Close()
            Catch ex As Exception
                cn.Close()
                Throw ex
            End Try

            LoadDataSet = ds
        End Function

		Public Function Load() As System.Collections.ArrayList
			Dim ObjList As New ArrayList
			Dim objMap As ArrayList
			' The map is built once from the class attributes and the current mask, then reused
			' for every row. A query with no rows gives an empty list.
			objMap = CXSharedDBFunctions.GetMap(Me.GetType.GetCustomAttributes(False), Me.ShowedFields)

			Dim ds As DataSet

			ds = LoadDataSet()
			For Each objRow As DataRow In ds.Tables("OrderDetailColor").Rows
				ObjList.Add(DBRowsToObject(objRow, objMap))
			Next
			Load = ObjList
		End Function

		''' <summary>
		''' Copies each mapped column into a new OrderDetailColor. The loop runs from 1 to Count and
		''' reads item lngCount - 1, so a five-entry map touches items 0 to 4. Each column's key
		''' flag is passed along.
		''' </summary>
		Friend Function DBRowsToObject(ByVal objRow As DataRow, ByVal objMap As ArrayList) As NorthWind.NorthWindStatefulObjects.OrderDetailColor
			Dim obj As New NorthWind.NorthWindStatefulObjects.OrderDetailColor
			Dim lngCount As Integer
			Dim dbAttribute As CXAttribute.CXDBInfoAttribute
			For lngCount = 1 To objMap.Count
				dbAttribute = objMap(lngCount - 1)
				CXSharedDBFunctions.DataRowToCXObject(objRow, obj, dbAttribute.PropertyDBName, dbAttribute.PropertyName, dbAttribute.IsPrimaryKey)
			Next
			DBRowsToObject = obj
		End Function

		''' <summary>
		''' Uses the same SELECT as LoadDataSet, but the caller receives the open reader and must
		''' close it.
		''' </summary>
		Public Function LoadDataReader() As OleDb.OleDbDataReader
            Dim cn As New OleDbConnection(Me.ConnectString)
            Dim cmd As New OleDbCommand()

            Try
                cmd.Connection = cn
                Dim strSQL As String

                strSQL = Me.GetFieldSQL
                strSQL = strSQL & " FROM [Order Detail Color]  "

                strSQL = strSQL + Me.WhereClause("Order Detail Color", cmd) + " "

                cmd.CommandText = strSQL
                cmd.CommandType = CommandType.Text
                ' With CommandBehavior.CloseConnection, closing the reader also closes this
                ' connection. This method closes the connection itself only on failure.
                cn.Open()
                'return the datareader
                LoadDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                cn.Close()
                Throw ex
            End Try
        End Function

		''' <summary>
		''' Removes every row the current Filters match in one statement, outside any transaction.
		''' </summary>
		Public Sub Delete()
			Dim cn As New OleDbConnection(Me.ConnectString)
			Dim cmd As New OleDbCommand()
			Dim strSQL As String
			Try
				cmd.Connection = cn
				cmd.CommandType = CommandType.Text

				cn.Open()

				strSQL = "DELETE FROM [Order Detail Color] " & Me.WhereClause("Order Detail Color", cmd) + " "

				'execute the delete statement
				cmd.CommandText = strSQL
				cmd.ExecuteNonQuery()

				cn.Close()

			Catch ex As Exception
				cn.Close()
				Throw ex
			End Try
		End Sub

		''' <summary>
		''' Each Save overload opens a connection, runs the matching Update under a ReadCommitted
		''' transaction and commits. All writes of one call therefore succeed or fail together.
		''' </summary>
		Public Sub Save(ByVal strXML As String) Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject.Save
			Dim trans As OleDbTransaction

			Dim cn As New OleDbConnection(Me.ConnectString)

			Try
				cn.Open()

				trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)


				Call Update(strXML, cn, trans)
				trans.Commit()

				cn.Close()
			Catch ex As Exception
				' trans is still Nothing if Open or BeginTransaction fails, so the rollback runs
				' only once a transaction exists.
				If Not trans Is Nothing Then trans.Rollback()
				cn.Close()
				Throw ex
			End Try
		End Sub

		Public Sub Save(ByVal obj As NorthWind.NorthWindStatefulObjects.OrderDetailColor)
			Dim trans As OleDbTransaction

			Dim cn As New OleDbConnection(Me.ConnectString)

			Try
				cn.Open()

				trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)

				Call Update(obj, cn, trans)
				trans.Commit()

				cn.Close()
			Catch ex As Exception
				If Not trans Is Nothing Then trans.Rollback()
				cn.Close()
				Throw ex
			End Try
		End Sub

		''' <summary>
		''' Sends each row to Update with the insert, update or delete type that matches its
		''' RowState. Unchanged and Detached rows are skipped.
		''' </summary>
		Public Sub Save(ByVal obj As DataSet) Implements VelreLor.Common.BusinessObject.BaseClass.IRequestObject.Save
			Dim trans As OleDbTransaction
			Dim cn As New OleDbConnection(Me.ConnectString)

			Try
				cn.Open()
				trans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
				Dim objRow As DataRow
				Dim objColl As DataRowCollection
				Try
					objColl = obj.Tables("OrderDetailColor").Rows
					For Each objRow In objColl
						Select Case objRow.RowState
							Case DataRowState.Added
								Call Update(objRow, cn, trans, CXUpdateType.cxuInsert)
							Case DataRowState.Modified
								Call Update(objRow, cn, trans, CXUpdateType.cxuUpdate)
							Case DataRowState.Deleted
								Call Update(objRow, cn, trans, CXUpdateType.cxuDelete)
						End Select
					Next objRow
				Catch When obj.Tables("OrderDetailColor") Is Nothing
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
		''' The Friend Update overloads join a transaction the caller already opened. They pass the
		''' class attributes so the shared functions get the table, keys and column rules.
		''' </summary>
		Friend Sub Update(ByVal obj As NorthWind.NorthWindStatefulObjects.OrderDetailColor, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)

			CXSharedDBFunctions.DBUpdateObject(obj, Me.GetType.GetCustomAttributes(False), cn, trans)

		End Sub

		Friend Sub Update(ByVal objRow As DataRow, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal UpdateType As CXUpdateType)

			CXSharedDBFunctions.DBUpdateDataRow(objRow, Me.GetType.GetCustomAttributes(False), cn, trans, UpdateType)

		End Sub

		Friend Sub Update(ByVal strXML As String, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)

			CXSharedDBFunctions.DBUpdateXML(strXML, Me.GetType.GetCustomAttributes(False), cn, trans)

		End Sub
		''' <summary>
		''' Returns only the select-list part of the SQL; callers append FROM and the filter clause.
		''' </summary>
		Friend Function GetFieldSQL() As String
			GetFieldSQL = CXSharedDBFunctions.DBSelectFieldSQL(Me.GetType.GetCustomAttributes(False), Me.mlngShowedFields)
		End Function

		''' <summary>
		''' The filters are cloned too, so changing the copy's filters leaves this request
		''' unchanged.
		''' </summary>
		Public Function Clone() As Object Implements System.ICloneable.Clone
			Dim objNew As New OrderDetailColorReq(Me.ConnectString)
			objNew.ShowedFields = Me.ShowedFields
			objNew.Filters = CType(Me.Filters.Clone(), VelreLor.Common.BusinessObject.Filters.CXFilters)
			Clone = objNew

		End Function
	End Class
End Namespace
