Imports NorthWind.NorthWindQueryObjects
Imports VelreLor.Common.BusinessObject.Filters

''' <summary>
''' The Jet rules the request classes rest on, run through them over the Jet replacement (stubs/OleDb)
''' on a temp copy of Data/nwind.mdb, named with backslashes as FrmMain names it.
''' </summary>
Public Class JetTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName makes an empty file that the constructor overwrites with the database copy,
    ''' so each test instance, which xUnit builds anew per test, works on its own database until
    ''' Dispose deletes it.
    ''' </summary>
    Private mstrFile As String = IO.Path.GetTempFileName()
    Private mstrConnect As String

    Public Sub New()
        IO.File.Copy(LayoutTests.RepoPath("Data", "nwind.mdb"), mstrFile, True)
        mstrConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mstrFile.Replace("/", "\")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(mstrFile)
    End Sub

    ''' <summary>
    ''' Builds a one-value equality filter whose value stays a string; DataType names the .NET type
    ''' the request class is to convert it to, as the second test checks by filtering a date given
    ''' as text.
    ''' </summary>
    Private Shared Function Equal(ByVal strColumn As String, ByVal strValue As String, ByVal strType As String) As CXRangeFilter
        Return New CXRangeFilter With {.ColumnName = strColumn, .Operator = ConditionOperator.Equal, .Value1 = strValue, .DataType = strType}
    End Function

    <Fact>
    Public Sub SelectTopAndParenthesisedJoinsGiveGrandchildrenWithJetKeys()
        Dim objReq As New CategoryReq(mstrConnect)
        ' Both flags are set so the dataset also carries the Product rows and their OrderDetail
        ' tables below the category.
        objReq.IncludeChildren = True
        objReq.IncludeGrandChildren = True
        objReq.Filters.Add(Equal("CategoryName", "Confections", "System.String"))

        Dim objDS As DataSet = objReq.LoadDataSet()

        ' The key column must arrive typed as Integer, as Jet types it, not as a string or another
        ' numeric type.
        Assert.Equal(GetType(Integer), objDS.Tables("Category").Columns("CategoryID").DataType)
        Assert.Equal(2, objDS.Tables("Product").Rows.Count)
        Assert.Equal(2, objDS.Tables("OrderDetail").Rows.Count)
        Assert.Equal(1, objDS.Tables("OrderDetailSN").Rows.Count)
        Assert.Equal(2, objDS.Tables("OrderDetailColor").Rows.Count)
    End Sub

    <Fact>
    Public Sub StringValuesAreConvertedToTheParameterType()
        Dim objReq As New ProductReq(mstrConnect)
        Dim objEmployees As New EmployeesReq(mstrConnect)

        objReq.Save("<root UpdateType=""1""><Discontinued val=""True""/><UnitPrice val=""20.5""/>" & _
            "<ReorderLevel val=""""/><OLD___ProductID val=""2""/></root>")
        objEmployees.Save("<root UpdateType=""1""><HireDate val=""1994-11-15""/><OLD___EmployeeID val=""4""/></root>")

        objReq.Filters.Add(Equal("ProductID", "2", "System.Int32"))
        Dim objRow As DataRow = objReq.LoadDataSet().Tables("Product").Rows(0)
        Assert.Equal(True, objRow("Discontinued"))
        Assert.Equal(20.5D, objRow("UnitPrice"))
        Assert.True(objRow.IsNull("ReorderLevel"))
        ' The row is found only if HireDate was stored as a date that equals the converted filter
        ' value, so employee 4 comes back.
        objEmployees.Filters.Add(Equal("HireDate", "1994-11-15", "System.DateTime"))
        Assert.Equal(4, objEmployees.LoadDataSet().Tables(0).Rows(0)("EmployeeID"))
    End Sub

End Class
