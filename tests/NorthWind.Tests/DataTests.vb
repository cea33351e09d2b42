Imports VelreLor.Common.BusinessObject.Filters
Imports NorthWind.NorthWindQueryObjects
Imports NorthWind.NorthWindStatefulObjects

' The request classes of 006 on a temp copy of Data/nwind.mdb, through the Jet replacement.
Public Class DataTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own temp file
    ''' and never sees another test's writes.
    ''' </summary>
    Private mstrFile As String = IO.Path.GetTempFileName()
    Private mstrCn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mstrFile

    ''' <summary>
    ''' GetTempFileName has already created the file by the time this runs, so the copy must
    ''' overwrite it.
    ''' </summary>
    Public Sub New()
        IO.File.Copy(LayoutTests.RepoPath("Data", "nwind.mdb"), mstrFile, True)
    End Sub

    ''' <summary>
    ''' xUnit disposes each instance when its test ends, so each copy is removed after the one test
    ''' that used it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(mstrFile)
    End Sub

    ''' <summary>
    ''' Returns a collection holding one equality filter. strValue is always passed as text, and
    ''' strType names the type it is read as. It defaults to Int32, so text keys such as CustomerID
    ''' must pass System.String.
    ''' </summary>
    Private Shared Function Where(ByVal strColumn As String, ByVal strValue As String, Optional ByVal strType As String = "System.Int32") As CXFilters
        Dim objFilter As New CXRangeFilter
        objFilter.ColumnName = strColumn
        objFilter.DataType = strType
        objFilter.Operator = ConditionOperator.Equal
        objFilter.Value1 = strValue
        Where = New CXFilters
        Where.Add(objFilter)
    End Function

    <Fact>
    Public Sub OrderLoadsFilteredOrdersWithTheirLines()
        Dim objReq As New OrderReq(mstrCn)
        ' With children included, the load also brings the OrderDetail table and the
        ' OrderOrderDetail relation that the checks below walk.
        objReq.IncludeChildren = True
        objReq.Filters = Where("CustomerID", "ALFKI", "System.String")

        Dim ds As DataSet = objReq.LoadDataSet()

        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal(4, ds.Tables("OrderDetail").Rows.Count)
        ' GetChildRows follows the relation inside the loaded DataSet, so order 1's three lines
        ' come from the four detail rows already loaded, not from a new query.
        Dim rows() As DataRow = ds.Tables(0).Select("OrderID = 1")(0).GetChildRows("OrderOrderDetail")
        Assert.Equal(3, rows.Length)
        Assert.Equal("Chai", rows(0)("ProductName"))
    End Sub

    <Fact>
    Public Sub DataSetSaveInsertsUpdatesAndDeletesSpacedColumns()
        Dim objReq As New CustomerReq(mstrCn)
        Dim ds As DataSet = objReq.LoadDataSet()
        Dim tbl As DataTable = ds.Tables("Customer")
        ' Column names that contain spaces are the point here, through an update, a delete and an
        ' insert made in one DataSet.
        tbl.Select("CustomerID = 'ALFKI'")(0)("Cell Phone 2") = "0171-555"
        ' Delete on a stored row only marks it deleted, so Save still sees the row and issues a
        ' delete for it.
        tbl.Select("CustomerID = 'SEVES'")(0).Delete()
        Dim rowNew As DataRow = tbl.NewRow()
        rowNew("CustomerID") = "NEWCO"
        rowNew("CompanyName") = "New Co"
        rowNew("Cell Phone") = "0172-0"
        tbl.Rows.Add(rowNew)

        objReq.Save(ds)

        ' The rows are read back from the file, so the checks see what was stored rather than the
        ' edited DataSet.
        tbl = objReq.LoadDataSet().Tables(0)
        Assert.Equal("0171-555", tbl.Select("CustomerID = 'ALFKI'")(0)("Cell Phone 2"))
        Assert.Empty(tbl.Select("CustomerID = 'SEVES'"))
        Assert.Equal("0172-0", tbl.Select("CustomerID = 'NEWCO'")(0)("Cell Phone"))

        ' A row that fails (a key already stored) undoes the whole save and is reported.
        tbl.Select("CustomerID = 'ALFKI'")(0)("City") = "Bonn"
        ' NEWCO was stored by the first save, so this insert fails. The Bonn change in the same
        ' save must then be undone.
        rowNew = tbl.NewRow()
        rowNew("CustomerID") = "NEWCO"
        rowNew("CompanyName") = "Again"
        tbl.Rows.Add(rowNew)
        Assert.ThrowsAny(Of Exception)(Sub() objReq.Save(tbl.DataSet))
        ' Berlin is the city stored from the start, so reading it again shows the update was
        ' undone along with the failed insert.
        Assert.Equal("Berlin", objReq.LoadDataSet().Tables(0).Select("CustomerID = 'ALFKI'")(0)("City"))
        ' The same all-or-nothing rule is checked across a parent table and its child table in one
        ' DataSet.
        Dim objDetail As New OrderDetailReq(mstrCn)
        objDetail.IncludeChildren = True
        ds = objDetail.LoadDataSet()
        ds.Tables("OrderDetail").Rows(0)("Quantity") = 99
        Dim rowSN As DataRow = ds.Tables("OrderDetailSN").NewRow()
        rowSN("OrderID") = 1
        rowSN("ProductID") = 1
        rowSN("SerialNumber") = "SN-1001"
        ds.Tables("OrderDetailSN").Rows.Add(rowSN)
        Assert.ThrowsAny(Of Exception)(Sub() objDetail.Save(ds))
        ' The quantity must not be 99, which shows the parent row's update was undone when the
        ' save threw.
        Assert.NotEqual(99, CInt(objDetail.LoadDataSet().Tables("OrderDetail").Rows(0)("Quantity")))
    End Sub

    <Fact>
    Public Sub XmlSaveUpdatesTheNamedFieldsByTheOldKey()
        Dim objReq As New CustomerReq(mstrCn)
        ' Update type 1 with an OLD___CustomerID element finds the row by its old key ALFKI. The
        ' row then takes the new key ALFK2, and the Phone2 element writes the column "Phone 2".
        objReq.Save("<root UpdateType=""1""><CustomerID val=""ALFK2""/><Phone2 val=""030-1""/>" & _
            "<OLD___CustomerID val=""ALFKI""/></root>")

        objReq.Filters = Where("CustomerID", "ALFK2", "System.String")
        Dim row As DataRow = objReq.LoadDataSet().Tables(0).Rows(0)
        ' Only the fields named in the XML change, so City keeps its stored value Berlin.
        Assert.Equal("030-1", row("Phone 2"))
        Assert.Equal("Berlin", row("City"))
    End Sub

    <Fact>
    Public Sub DeleteWithChildrenRemovesOnlyTheFilteredParentsChildren()
        Dim objDetail As New OrderDetailReq(mstrCn)
        objDetail.IncludeChildren = True
        objDetail.Filters = Where("ProductID", "1")
        ' The first filter is taken out of a second one-filter collection. Both filters then sit
        ' in one collection, so only the line with ProductID 1 and OrderID 1 is deleted, with its
        ' children.
        objDetail.Filters.Add(CType(Where("OrderID", "1")(0), CXFilterBase))
        objDetail.Delete()
        Dim objProduct As New ProductReq(mstrCn)
        objProduct.IncludeChildren = True
        objProduct.Filters = Where("ProductID", "2")
        objProduct.Delete()

        Dim ds As DataSet = New OrderDetailReq(mstrCn).LoadDataSet()
        ' Seven detail lines remain after the filtered delete and the delete of product 2 with its
        ' children.
        Assert.Equal(7, ds.Tables(0).Rows.Count)
        Assert.Empty(ds.Tables(0).Select("ProductID = 2 OR (ProductID = 1 AND OrderID = 1)"))
        Assert.Equal(3, New OrderDetailSNReq(mstrCn).LoadDataSet().Tables(0).Rows.Count)
        Assert.Equal(2, New OrderDetailColorReq(mstrCn).LoadDataSet().Tables(0).Rows.Count)
        Assert.Equal(7, New ProductReq(mstrCn).LoadDataSet().Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub LoadGivesStoredObjectsAndSaveWritesThemBack()
        Dim objReq As New EmployeesReq(mstrCn)
        objReq.Filters = Where("EmployeeID", "2")
        ' Load returns stored objects, and the filter leaves only employee 2 at index 0.
        Dim objEmployee As Employees = CType(objReq.Load()(0), Employees)
        Assert.Equal(2, objEmployee.EmployeeID)
        ' A freshly loaded object counts as neither new nor changed.
        Assert.False(objEmployee.IsNew Or objEmployee.IsDirty)

        objEmployee.Title = "Sales Manager"
        objReq.Save(objEmployee)
        Dim objShipper As New Shipper
        objShipper.CompanyName = "Nordic Freight"
        Dim objShipperReq As New ShipperReq(mstrCn)
        ' The shipper has no key set, so Save stores it as a new row.
        objShipperReq.Save(objShipper)

        Assert.Equal("Sales Manager", objReq.LoadDataSet().Tables(0).Rows(0)("Title"))
        ' Saving the changed Title leaves the other stored fields, such as FirstName, as they
        ' were.
        Assert.Equal("Nancy", CType(objReq.Load()(0), Employees).FirstName)
        ' The new shipper comes back fourth, at index 3, after the three stored shippers that the
        ' lookup list below counts.
        Assert.Equal("Nordic Freight", CType(objShipperReq.Load()(3), Shipper).CompanyName)
    End Sub

    <Fact>
    Public Sub LookupListsGiveKeysAndNames()
        Dim objLookup As New Lookup(mstrCn)

        ' The Employee NAME column holds the last name, a comma, then the first name.
        Assert.Equal("Buchanan, Steven", objLookup.GetEmployeeList().Tables(0).Rows(0)("Employee NAME"))
        Assert.Equal(3, objLookup.GetShipperList().Tables(0).Rows.Count)
        Dim tblColor As DataTable = objLookup.GetColorList().Tables(0)
        Assert.Equal("Purple", tblColor.Rows(3)("Value"))
        Assert.Equal(4, New OrderDetailColorReq(mstrCn).LoadDataSet().Tables(0).Select("Color IN ('Red', 'Green', 'Blue', 'Purple')").Length)

        ' A list whose first load fails (the database away for a moment) loads on the next call.
        Dim objRetry As New Lookup(mstrCn)
        ' These are the names of six list methods, each called by name through CallByName.
        Dim astrLists() As String = {"GetCategoriesList", "GetProductList", "GetEmployeeList", "GetCustomerList", "GetSupplierList", "GetShipperList"}
        IO.File.Move(mstrFile, mstrFile & ".away")
        For Each strList As String In astrLists
            ' A Function lambda is used because CallByName returns the DataSet.
            Assert.ThrowsAny(Of Exception)(Function() CallByName(objRetry, strList, CallType.Method))
        Next
        IO.File.Move(mstrFile & ".away", mstrFile)
        For Each strList As String In astrLists
            ' With the file back, every list loads, so a failed first load is not kept in place of
            ' a result.
            Assert.NotEmpty(CType(CallByName(objRetry, strList, CallType.Method), DataSet).Tables(0).Rows)
        Next
    End Sub

End Class

' 002's filter rules that FilterTests leaves out.
Public Class FilterRuleTests

    ''' <summary>
    ''' Every filter here is on a column whose name contains a space, and its values are read as
    ''' Int32.
    ''' </summary>
    Private Shared Function Range(ByVal enmOperator As ConditionOperator, ByVal strValue1 As String, Optional ByVal strValue2 As String = "") As CXRangeFilter
        Range = New CXRangeFilter
        Range.ColumnName = "Unit Price"
        Range.DataType = "System.Int32"
        Range.Operator = enmOperator
        Range.Value1 = strValue1
        Range.Value2 = strValue2
    End Function

    <Theory>
    <InlineData(ConditionOperator.GreaterThan, "] > @3Unit_Price")>
    <InlineData(ConditionOperator.GreaterThanOrEqualTo, "] >= @3Unit_Price")>
    <InlineData(ConditionOperator.LessThan, "] <@3Unit_Price")>
    <InlineData(ConditionOperator.LessThanOrEqualTo, "] <=@3Unit_Price")>
    <InlineData(ConditionOperator.Equal, "] = @3Unit_Price")>
    <InlineData(ConditionOperator.NotEqual, "] <> @3Unit_Price")>
    <InlineData(ConditionOperator.NotContains, "] Not Like @3Unit_Price")>
    Public Sub EachOperatorComparesWithOneTypedParameter(ByVal enmOperator As ConditionOperator, ByVal strSQL As String)
        Dim objCmd As New System.Data.SqlClient.SqlCommand

        Assert.Equal("[Products].[Unit Price" & strSQL, Range(enmOperator, "7").WhereClause("Products", objCmd, 3))
        ' The text "7" is stored in the parameter as the integer 7, because the data type is
        ' System.Int32.
        Assert.Equal(7, objCmd.Parameters("@3Unit_Price").Value)
    End Sub

    <Fact>
    Public Sub BetweenWithOneBoundComparesWithThatBound()
        Dim objCmd As New System.Data.SqlClient.SqlCommand

        ' Between with only one bound compares for equality with that bound. An empty Value1 makes
        ' it use Value2.
        Assert.Equal("[P].[Unit Price] = @0Unit_Price", Range(ConditionOperator.Between, "", "9").WhereClause("P", objCmd, 0))
        Assert.Equal("[P].[Unit Price] = @0Unit_Price", Range(ConditionOperator.Between, "4").WhereClause("P", objCmd, 0))
        ' Both calls add to the same command, so the parameters keep call order: 9 from the first
        ' call and 4 from the second, both under the name @0Unit_Price.
        Assert.Equal(9, objCmd.Parameters(0).Value)
        Assert.Equal(4, objCmd.Parameters(1).Value)
    End Sub

    <Fact>
    Public Sub CloneCopiesTheGroupsAndTheirFilters()
        Dim objAll As New CXFilters
        Dim objGroup As New CXFilters
        objGroup.Add(Range(ConditionOperator.Equal, "5"))
        ' The group's Index becomes the parameter prefix, giving @2Unit_Price in the copy's
        ' clause.
        objGroup.Index = 2
        objAll.Add(objGroup)

        Dim objCopy As CXFilters = CType(objAll.Clone(), CXFilters)
        ' Changing the original filter after cloning must not reach the copy, so the copy still
        ' holds 5.
        CType(objGroup(0), CXRangeFilter).Value1 = "6"

        Assert.Equal(" WHERE (([P].[Unit Price] = @2Unit_Price))", objCopy.WhereClause("P", New System.Data.SqlClient.SqlCommand))
        Assert.Equal("5", CType(CType(objCopy(0), CXFilters)(0), CXRangeFilter).Value1)
    End Sub

End Class
