' Supplies reference lists for pick lists. Six methods each run a fixed SELECT against one table,
' and GetColorList builds a color list in memory from resource strings. Each result is cached in
' its own DataSet field on first success, so later calls return the same instance without touching
' the database and ignore any later change to ConnectString. A failed query clears its field and
' rethrows wrapped, so the next call tries again. BuildStaticTable supplies the two-column
' Key/Value shape used by the in-memory list.
Option Strict On
Imports System
Imports System.Resources

Imports System.Data
Imports System.Data.OleDb

Namespace NorthWindQueryObjects
    '	================================================================================================================
    '	Class:	Lookup
    '	Descr:	Code for Direct SQL Call that Bring back Reference Values 
    '	Note:	You may add your code line or modify the query.
    '			You may add new functions
    '	================================================================================================================
    Public Class Lookup
        ''' <summary>
        ''' Resources named NorthWind.StringTable; within this class only GetColorList reads them,
        ''' for the display text of each color.
        ''' </summary>
        Private mresMgr As ResourceManager
        Private mstrConnectString As String
        ''' <summary>
        ''' One cache field per lookup method. Each stays Nothing until its method first succeeds,
        ''' and nothing in this class resets a filled cache, so reloading needs a new Lookup
        ''' instance.
        ''' </summary>
        Private mobjDSGetCategoriesList As DataSet
        Private mobjDSGetProductList As DataSet
        Private mobjDSGetEmployeeList As DataSet
        Private mobjDSGetCustomerList As DataSet
        Private mobjDSGetSupplierList As DataSet
        Private mobjDSGetShipperList As DataSet
        Private mobjDSGetColorList As DataSet

        Sub New(ByVal strConnectString As String)
            ' GetType(Lookup).Module.Assembly is the assembly holding this class, so the resources
            ' are looked up there under that base name.
            mresMgr = New ResourceManager("NorthWind.StringTable", GetType(Lookup).Module.Assembly)
            ConnectString = strConnectString
        End Sub

        ''' <summary>
        ''' Leaves ConnectString Nothing; it must be set before the first database lookup, though
        ''' GetColorList needs no connection.
        ''' </summary>
        Sub New()
            mresMgr = New ResourceManager("NorthWind.StringTable", GetType(Lookup).Module.Assembly)
        End Sub
        Public Property ConnectString() As String
            Get
                ConnectString = mstrConnectString
            End Get
            Set(ByVal Value As String)
                mstrConnectString = Value
            End Set
        End Property
        'Purpose: Create a Static Table of Values.  This is typically used when you want to show a
        '		specific set of hardcoded values to the user.  This is often the case where you wanted
        '		something like a Active/InActive type flag to be shown instead of a number
        Private Function BuildStaticTable(ByVal strTableName As String) As DataTable
            ' Returns an empty table named strTableName with two non-null string columns, Key and
            ' Value. Key is unique, so adding two rows with the same key throws. If building
            ' fails, the error is shown in a message box and the possibly incomplete table is
            ' still returned.
            Dim objNewTable As New DataTable()
            Dim objColumn, objColumn2 As DataColumn

            Try
                ' Create Key column
                objColumn = New DataColumn()
                With objColumn
                    .AllowDBNull = False
                    .Unique = True
                    .ColumnName = "Key"
                    .DataType = System.Type.GetType("System.String")
                End With
                objNewTable.Columns.Add(objColumn)

                ' Create Value column
                objColumn2 = New DataColumn()
                With objColumn2
                    .AllowDBNull = False
                    .ColumnName = "Value"
                    .DataType = System.Type.GetType("System.String")
                End With
                objNewTable.Columns.Add(objColumn2)
                objNewTable.TableName = strTableName
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return objNewTable
        End Function

        '	Descr:	Lookup Based on Table Categories
        Public Function GetCategoriesList() As DataSet
            ' The field is Nothing only until the first call that succeeds; from then on the cached
            ' DataSet is returned without a query.
            If mobjDSGetCategoriesList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                ' The connection, command and adapter are created only when the cache is empty, so
                ' a cached call opens nothing.
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                ' The DataSet is assigned to the field before the query runs. The handler sets the
                ' field back to Nothing so that a failed fill does not leave an empty DataSet that
                ' later calls would return as cached.
                mobjDSGetCategoriesList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                ' The aliases become the column names the caller sees and are bracketed because
                ' they hold spaces or #; rows come back ordered by the name column.
                strSQL = "SELECT CategoryID AS [Category #],   " & _
                    "	CategoryName AS [Product Category]   " & _
                    "	FROM Categories ORDER BY CategoryName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    ' The filled table takes the method's name, GetCategoriesList, rather than the
                    ' source table's name.
                    objDataAdapter.Fill(mobjDSGetCategoriesList, "GetCategoriesList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetCategoriesList = Nothing
                    objConnection.Close()
                    ' The new exception copies only the message and keeps the original as
                    ' InnerException.
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetCategoriesList
        End Function
        '	Descr:	Lookup Based on Table Products
        Public Function GetProductList() As DataSet
            ' Follows the same lazy-cache pattern as GetCategoriesList: query once, keep the
            ' result on success, and clear the field and rethrow on failure.
            If mobjDSGetProductList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                mobjDSGetProductList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                strSQL = "SELECT ProductID AS [Product #],  " & _
                    "ProductName AS [Product NAME]  FROM Products ORDER BY ProductName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    objDataAdapter.Fill(mobjDSGetProductList, "GetProductList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetProductList = Nothing
                    objConnection.Close()
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetProductList
        End Function
        '	Descr:	Lookup Based on Table Employees
        Public Function GetEmployeeList() As DataSet
            If mobjDSGetEmployeeList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                mobjDSGetEmployeeList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                ' The display column joins last and first name with a comma and a space, so
                ' LastName Smith and FirstName Ann give "Smith, Ann", and the list is sorted by
                ' that joined text. The & operator in the SQL has to be understood by the provider
                ' named in ConnectString.
                strSQL = "SELECT EmployeeID AS [Employee ID], " & _
                    "    LastName & "", "" & FirstName AS [Employee NAME]   " & _
                    "FROM Employees ORDER BY LastName & "", "" & FirstName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    objDataAdapter.Fill(mobjDSGetEmployeeList, "GetEmployeeList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetEmployeeList = Nothing
                    objConnection.Close()
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetEmployeeList
        End Function
        '	Descr:	Lookup Based on Table Customers
        Public Function GetCustomerList() As DataSet
            If mobjDSGetCustomerList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                mobjDSGetCustomerList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                ' CompanyName, not a contact name, is both the displayed text and the sort key.
                strSQL = "SELECT CustomerID AS [Customer #],  " & _
                    "CompanyName AS [Customer NAME]  FROM Customers ORDER BY CompanyName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    objDataAdapter.Fill(mobjDSGetCustomerList, "GetCustomerList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetCustomerList = Nothing
                    objConnection.Close()
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetCustomerList
        End Function
        '	Descr:	Lookup Based on Table Suppliers
        Public Function GetSupplierList() As DataSet
            If mobjDSGetSupplierList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                mobjDSGetSupplierList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                strSQL = "SELECT SupplierID AS [Supplier #],  " & _
                    "	CompanyName AS [Supplier NAME]   " & _
                    "	FROM Suppliers ORDER BY CompanyName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    objDataAdapter.Fill(mobjDSGetSupplierList, "GetSupplierList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetSupplierList = Nothing
                    objConnection.Close()
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetSupplierList
        End Function
        '	Descr:	Lookup Based on Table Shippers
        Public Function GetShipperList() As DataSet
            If mobjDSGetShipperList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataAdapter As New OleDbDataAdapter()
                Dim objConnection As New System.Data.OleDb.OleDbConnection(ConnectString)
                Dim objCommand As New System.Data.OleDb.OleDbCommand()
                Dim strSQL As String

                mobjDSGetShipperList = New DataSet()
                objDataAdapter.SelectCommand = objCommand
                objCommand.Connection = objConnection
                ' The Shipper alias needs no brackets because it has no spaces, so the name column
                ' is simply called Shipper.
                strSQL = "SELECT ShipperID AS [Shipper #],  " & _
                    "CompanyName AS Shipper  FROM Shippers ORDER BY CompanyName"

                objCommand.CommandText = strSQL
                objCommand.CommandType = CommandType.Text
                Try
                    objConnection.Open()
                    objDataAdapter.Fill(mobjDSGetShipperList, "GetShipperList")
                    objConnection.Close()
                Catch excp As Exception
                    mobjDSGetShipperList = Nothing
                    objConnection.Close()
                    Throw New Exception(excp.Message, excp)
                End Try
            End If
            Return mobjDSGetShipperList
        End Function

        '	Descr:	Lookup Based on Static list Color
        Public Function GetColorList() As DataSet
            ' Built in memory with no database access, so it works even when ConnectString was
            ' never set.
            If mobjDSGetColorList Is Nothing Then
                '	Declaration of Local Objects
                Dim objDataTable As DataTable
                Dim objDataRow As DataRow

                objDataTable = Me.BuildStaticTable("GetColorList")
                mobjDSGetColorList = New DataSet()

                ' Each row pairs a fixed English key with display text read from the resource
                ' table, so the shown text follows the resources while the key stays the same; the
                ' four keys differ, as the unique Key column requires.
                objDataRow = objDataTable.NewRow()
                With objDataRow
                    .Item(0) = "Red"
                    .Item(1) = mresMgr.GetObject("ID_2039")
                End With
                objDataTable.Rows.Add(objDataRow)

                objDataRow = objDataTable.NewRow()
                With objDataRow
                    .Item(0) = "Green"
                    .Item(1) = mresMgr.GetObject("ID_2040")
                End With
                objDataTable.Rows.Add(objDataRow)

                objDataRow = objDataTable.NewRow()
                With objDataRow
                    .Item(0) = "Blue"
                    .Item(1) = mresMgr.GetObject("ID_2041")
                End With
                objDataTable.Rows.Add(objDataRow)

                objDataRow = objDataTable.NewRow()
                With objDataRow
                    .Item(0) = "Purple"
                    .Item(1) = mresMgr.GetObject("ID_2042")
                End With
                objDataTable.Rows.Add(objDataRow)

                ' The color table is the DataSet's only table and is named GetColorList, matching
                ' how the database lookups name theirs.
                mobjDSGetColorList.Tables.Add(objDataTable)
            End If

            Return mobjDSGetColorList
        End Function
    End Class
End Namespace
