' Reads, deletes and saves rows of the Employees table through OleDb. The column list and the
' column-to-property mapping come from the CXDBInfoAttribute declarations on the class itself.
' ShowedFields is a bit mask that chooses the columns a query returns, and Filters supplies the
' WHERE clause shared by every read and by Delete. LoadDataSet is the base read: Load turns its
' rows into Employees objects, and LoadDataReader streams the same query instead. Each Save opens
' its own connection and transaction and hands the work to an Update overload, which other code in
' the assembly can also call inside a transaction it already holds.
Imports System
Imports System.Collections

Imports System.Data
Imports System.Data.OleDb

Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.CXAttribute

Imports NorthWind.NorthWindStatefulObjects


Namespace NorthWindQueryObjects
    ''' <summary>
    ''' Each FieldNumber is a single bit that matches the same-named member of emEmployeesFields, so
    ''' a mask of 4 Or 8 selects LastName and FirstName; the declaration order here does not follow
    ''' the bit order, as FirstName (8) is listed before LastName (4).
    ''' </summary>
    <CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="EmployeeID", DataType:=emDataType.dbLong, Size:=4, IsPrimaryKey:=True, AutoIncremental:=True, NonUpdatable:=True, FieldNumber:=2), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="FirstName", DataType:=emDataType.dbText, Size:=10, FieldNumber:=8), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="LastName", DataType:=emDataType.dbText, Size:=20, FieldNumber:=4), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Title", DataType:=emDataType.dbText, Size:=30, FieldNumber:=16), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="TitleOfCourtesy", DataType:=emDataType.dbText, Size:=25, FieldNumber:=32), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="BirthDate", DataType:=System.Data.OleDb.OleDbType.Date, Size:=8, FieldNumber:=64), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="HireDate", DataType:=System.Data.OleDb.OleDbType.Date, Size:=8, FieldNumber:=128), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Address", DataType:=emDataType.dbText, Size:=60, FieldNumber:=256), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="City", DataType:=emDataType.dbText, Size:=15, FieldNumber:=512), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Region", DataType:=emDataType.dbText, Size:=15, FieldNumber:=1024), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="PostalCode", DataType:=emDataType.dbText, Size:=10, FieldNumber:=2048), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Country", DataType:=emDataType.dbText, Size:=15, FieldNumber:=4096), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="HomePhone", DataType:=emDataType.dbText, Size:=24, FieldNumber:=8192), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Extension", DataType:=emDataType.dbText, Size:=4, FieldNumber:=16384), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Photo", DataType:=System.Data.OleDb.OleDbType.LongVarBinary, Size:=1073741823, FieldNumber:=32768), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="Notes", Size:=536870910, FieldNumber:=65536), _
    CXDBInfoAttribute(DBTableName:="Employees", DBFieldName:="ReportsTo", DataType:=emDataType.dbLong, Size:=4, FieldNumber:=131072)> _
    Public Class EmployeesReq
        Implements IRequestObject
        Implements ICloneable
        ''' <summary>
        ''' Members are powers of two so they can be combined with Or; emfAllFields is 0, the value
        ''' both constructors start from, and it has no bit of its own.
        ''' </summary>
        Public Enum emEmployeesFields
            emfAllFields=0
            emfEmployeeID=2
            emfLastName=4
            emfFirstName=8
            emfTitle=16
            emfTitleOfCourtesy=32
            emfBirthDate=64
            emfHireDate=128
            emfAddress=256
            emfCity=512
            emfRegion=1024
            emfPostalCode=2048
            emfCountry=4096
            emfHomePhone=8192
            emfExtension=16384
            emfPhoto=32768
            emfNotes=65536
            emfReportsTo=131072
        End Enum
        Private mstrConnectString As String
        ''' <summary>
        ''' Mask read at call time by the select builder and by GetMap, so changing it between calls
        ''' changes the columns of the next query.
        ''' </summary>
        Private mlngShowedFields As emEmployeesFields
        ''' <summary>
        ''' Both constructors create an empty filter set here, and the Filters setter can replace
        ''' it; whatever it holds supplies the clause appended to every SELECT and to the DELETE.
        ''' </summary>
        Private mobjFilters As CXFilters
			
        Public Property [Filters]() As CXFilters Implements IRequestObject.Filters
            Get	
                Return mobjFilters
            End Get
            Set (ByVal Value As CXFilters)
                mobjFilters = Value
            End Set
        End Property
        Public Property ShowedFields() As emEmployeesFields
            Get
                return  mlngShowedFields
            End Get
            Set (ByVal Value As emEmployeesFields)
                mlngShowedFields = Value
            End Set
        End Property

        Public Property ConnectString() As String Implements IRequestObject.ConnectString
            Get
                Return mstrConnectString
            End Get
            Set (ByVal vData As String)
                mstrConnectString = vData
            End Set
        End Property

        ''' <summary>
        ''' The parameterless constructor leaves ConnectString Nothing, so it must be assigned
        ''' before any database method is called.
        ''' </summary>
        Sub New(ByVal strConnectString as String )
            Me.ConnectString     = strConnectString 
            mlngShowedFields = emEmployeesFields.emfAllFields
            mobjFilters = New CXFilters()
        End Sub
			
        Sub New() 
            mlngShowedFields = emEmployeesFields.emfAllFields
            mobjFilters = New CXFilters()
        End Sub
		
        ''' <summary>
        ''' Delegates to Filters, passing the table name and, by reference, the command that will
        ''' run the clause.
        ''' </summary>
        Private Function WhereClause (ByVal strSrcTable as String , byref cmd as OleDbCommand) As String
			Return Filters.WhereClause(strSrcTable , cmd)
        End Function
        
        ''' <summary>
        ''' Builds SELECT, the attribute-driven field list, FROM Employees and the filter clause,
        ''' then fills a new DataSet, so every call goes to the database. The result table is named
        ''' Employees, and Load and the DataSet Save look it up by that name.
        ''' </summary>
        Public Function LoadDataSet() As DataSet Implements IRequestObject.LoadDataSet
            Dim objDataAdapter As New OleDbDataAdapter()
            Dim objConnection  As New OleDbConnection (ConnectString)
            Dim objCommand as new OleDbCommand()
            Dim objDataSet  As DataSet

            '	Read data from database. Always retrieve from database
            objDataSet = new DataSet()
            objDataAdapter.SelectCommand = objCommand
            objCommand.Connection = objConnection
            Dim strSQL as string
            ' Attributes are read from the runtime type with GetCustomAttributes(False), so the
            ' select list comes from the CXDBInfoAttribute declarations above.
            strSQL=CXSharedDBFunctions.DBSelectFieldSQL (Me.GetType().GetCustomAttributes(false),CINT(mlngShowedFields))
            strSQL = strSQL + " FROM Employees  "
            strSQL = strSQL + WhereClause( "Employees" , objCommand) + " "

            objCommand.CommandText = strSQL
            objCommand.CommandType = CommandType.Text
            ' On failure the connection is closed before the exception is rethrown, so a failed
            ' query does not leave it open.
            Try
                objConnection.Open()
                objDataAdapter.Fill(objDataSet,"Employees" )
                objConnection.Close()
            Catch excp As Exception
                objConnection.Close()
                Throw excp
            End Try
            Return objDataSet
        End Function
				
        ''' <summary>
        ''' Builds the attribute map from the same ShowedFields mask that LoadDataSet uses, so the
        ''' map and the selected columns agree. Returns one Employees object per row, or an empty
        ''' list when no row matches.
        ''' </summary>
        Public Function Load() As ArrayList
            Dim aobjReturnArray as new ArrayList()
            Dim aMap as ArrayList
            Dim objDS as Dataset
            Dim objRow as DataRow
            aMap = CXSharedDBFunctions.GetMap(Me.GetType().GetCustomAttributes(false),Me.ShowedFields)
            objDS = LoadDataSet()
            for each objRow in objDS.Tables("Employees").Rows
                aobjReturnArray.Add  (DBRowsToObject(objRow,aMap))
            next
            return aobjReturnArray
        End Function
		
        ''' <summary>
        ''' Copies each mapped column of the row into the matching property of a new Employees and
        ''' passes the primary-key flag to the shared copy routine; with an empty map the object
        ''' keeps its default values.
        ''' </summary>
        Friend Function DBRowsToObject(objRow as DataRow,objMap as ArrayList) As NorthWind.NorthWindStatefulObjects.Employees
            Dim obj As New NorthWind.NorthWindStatefulObjects.Employees()
            Dim i as Integer
            Dim objCustomAttributes as CXDBInfoAttribute

            ' The loop runs from 1 to Count and reads objMap(i-1) because the ArrayList is
            ' zero-based; for a map of 3 entries it reads indexes 0, 1 and 2.
            for	i	=	1	to	objMap.Count
                objCustomAttributes 	= CType(objMap(i-1),CXDBInfoAttribute)
                CXSharedDBFunctions.DataRowToCXObject(objRow,obj,objCustomAttributes.PropertyDBName,objCustomAttributes.PropertyName,objCustomAttributes.IsPrimaryKey)
            Next
            Return obj
        End Function
        
	    ''' <summary>
	    ''' Runs the same query as LoadDataSet but returns an open reader. Because of
	    ''' CommandBehavior.CloseConnection the connection closes when the caller closes the reader,
	    ''' so the caller must close it.
	    ''' </summary>
	    Public Function LoadDataReader() As OleDbDataReader
            Dim objConnection  As New OleDbConnection (ConnectString)
            Dim objCommand as new OleDbCommand()
            '	Read data from database. Always retrieve from database
            Try
                objCommand.Connection = objConnection
                Dim strSQL as string
                strSQL=CXSharedDBFunctions.DBSelectFieldSQL (Me.GetType().GetCustomAttributes(false),CINT(mlngShowedFields))
                strSQL = strSQL + " FROM Employees  "
                strSQL = strSQL + WhereClause( "Employees" , objCommand) + " "
                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                objConnection.Open()
                Return objCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Catch excp As Exception
                objConnection.Close()
                Throw excp
            End Try

        End Function

		
        ''' <summary>
        ''' Issues DELETE FROM Employees with the current filter clause, so the rows removed are
        ''' exactly those the filters select; it runs without a transaction.
        ''' </summary>
        Public Sub Delete()
            Dim objConnection  As New OleDbConnection (ConnectString)
            Dim objCommand as New OleDbCommand()
            Try
                objCommand.Connection = objConnection
                objCommand.CommandType = CommandType.Text
                objConnection.Open()
                Dim strSQL         = "DELETE FROM Employees "
                strSQL = strSQL + WhereClause( "Employees", objCommand) + " "
                objCommand.CommandText = strSQL
                objCommand.ExecuteNonQuery
				objConnection.Close()
            Catch excp As Exception
                objConnection.Close()
                Throw excp
            End Try
        End Sub
        
        ' Save XML in Updategram format
        Public Sub Save (ByVal strXML As String) Implements IRequestObject.Save
            Dim objConnection  As New OleDbConnection (ConnectString)
            Dim objTrans As oleDbTransaction
            Try
                objConnection.Open()
                objTrans = objConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' Commit runs only if Update returns without throwing; any exception rolls back
                ' everything written under this transaction.
                Update(strXML,objConnection,objTrans )
                objTrans.Commit()
                objConnection.Close()
            Catch excp As Exception
                ' objTrans is still Nothing when Open or BeginTransaction failed, so Rollback is
                ' attempted only for a transaction that was actually started.
                If Not objTrans Is Nothing Then objTrans.Rollback()
                objConnection.Close()
                Throw excp
            End Try
        End Sub

        ' Save obj as Employees into the database
        Public Sub Save (ByVal obj As NorthWind.NorthWindStatefulObjects.Employees)
            Dim objConnection As New OleDbConnection (ConnectString)
            Dim objTrans As oleDbTransaction
            Try
                objConnection.Open()
                objTrans = objConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                Update(obj,objConnection,objTrans )
                objTrans.Commit()
                objConnection.Close()
            Catch excp As Exception
                If Not objTrans Is Nothing Then objTrans.Rollback()
                objConnection.Close()
                Throw excp
            End Try
        End Sub

        ' Save ds as Employees into the database
        Public Sub Save (ByVal obj As DataSet) Implements IRequestObject.Save
            Dim objConnection As New OleDbConnection (ConnectString)
            Dim objTrans As oleDbTransaction
            Try
                objConnection.Open()
                objTrans = objConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                Dim objRow As DataRow
                Try
                    ' Rows are dispatched by RowState: Added becomes an insert, Modified an update
                    ' and Deleted a delete. Unchanged and Detached rows are skipped, so a DataSet
                    ' with no pending changes commits an empty transaction.
                    For Each objRow in obj.Tables("Employees").Rows
                        Select Case objRow.RowState
                            Case DataRowState.Added
                                Update(objRow,objConnection,objTrans, CXUpdateType.cxuInsert)
                            Case DataRowState.Modified
                                Update(objRow,objConnection,objTrans, CXUpdateType.cxuUpdate)
                            Case DataRowState.Deleted
                                Update(objRow,objConnection,objTrans, CXUpdateType.cxuDelete)
                        End Select
                    Next
                Catch When obj.Tables("Employees") Is Nothing
                    'table deleted. Look In the Schema. 
                End Try
                ' If the Employees table is missing, the filtered catch above swallows the loop's
                ' exception and the transaction commits with nothing written. Any other failure
                ' inside the loop fails that filter, reaches the outer handler and rolls back.
                objTrans.Commit()
                objConnection.Close()
            Catch excp As Exception
                If Not objTrans Is Nothing Then objTrans.Rollback()
                objConnection.Close()
                Throw excp
            End Try
        End Sub

		''' <summary>
		''' The Friend Update overloads open, commit and close nothing themselves. They pass the
		''' class's attribute list to the shared routines along with the caller's connection and
		''' transaction, so the caller decides when to commit.
		''' </summary>
		Friend Sub Update(ByVal obj As NorthWind.NorthWindStatefulObjects.Employees,ByVal cn as OleDbConnection,ByVal trans as OleDbTransaction)
            CXSharedDBFunctions.DBUpdateObject(obj,Me.GetType().GetCustomAttributes(false),cn,trans)
        End Sub
        Friend Sub Update(ByVal objRow As DataRow,ByVal cn as OleDbConnection,ByVal trans as OleDbTransaction, UpdateType as CXUpdateType )
            CXSharedDBFunctions.DBUpdateDataRow(objRow,Me.GetType().GetCustomAttributes(false),cn,trans, UpdateType)
        End Sub
		Friend Sub Update(ByVal strXML As String,ByVal cn as OleDbConnection,ByVal trans as OleDbTransaction)
            CXSharedDBFunctions.DBUpdateXML(strXML,Me.GetType().GetCustomAttributes(false),cn,trans)
        End Sub
        
		Friend Function GetFieldSQL () As String
            Return CXSharedDBFunctions.DBSelectFieldSQL (Me.GetType().GetCustomAttributes(false), mlngShowedFields)
        End Function


        ''' <summary>
        ''' Returns a new request with the same connection string and field mask. Its filter set is
        ''' obtained from Filters.Clone, so the copy's filters are a separate object from this
        ''' instance's.
        ''' </summary>
        Public Function Clone ( ) As Object Implements ICloneable.Clone
            Dim objClone as EmployeesReq = New EmployeesReq(ConnectString)
            objClone.ShowedFields	 = ShowedFields
            objClone.Filters = CType(Filters.Clone( ),CXFilters)

            Return objClone
        End Function
		
    End Class
End Namespace
