Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI.WebControls
Imports VelreLor.ASPNet.WebControls
Imports VelreLor.ASPNet.WebForm
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.Filters
Imports NorthWind

Public Class WebTests

    ' The proxy looks for Data/nwind.mdb and ui/NorthWind.xml upwards from the folder it is given.
    Private Shared ReadOnly mobjProxy As New CXMainProxy(AppDomain.CurrentDomain.BaseDirectory)

    ''' <summary>
    ''' A form POST to a page, as the browser sends it.
    ''' </summary>
    Private Class PostRequest
        Inherits SimpleWorkerRequest
        ''' <summary>
        ''' ASCII is enough, as a url-encoded body holds only ASCII with percent escapes.
        ''' </summary>
        Private mbytBody As Byte()

        Public Sub New(ByVal strBody As String)
            ' The application is rooted at "/" in the test output folder and the request is for
            ' Order.aspx with no query; the page's output goes to a StringWriter that nothing
            ' reads.
            MyBase.New("/", AppDomain.CurrentDomain.BaseDirectory, "Order.aspx", "", New IO.StringWriter)
            mbytBody = Text.Encoding.ASCII.GetBytes(strBody)
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            Return "POST"
        End Function

        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            ' These two headers make ASP.NET parse the body as form fields; Content-Length is the
            ' byte count of that body.
            If index = HeaderContentType Then Return "application/x-www-form-urlencoded"
            If index = HeaderContentLength Then Return CStr(mbytBody.Length)
            Return MyBase.GetKnownRequestHeader(index)
        End Function

        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return mbytBody
        End Function

        ''' <summary>
        ''' With the whole body marked preloaded, ASP.NET reads it from GetPreloadedEntityBody and
        ''' asks for no more.
        ''' </summary>
        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The search part of the Order list page: the search control's filters go to the request
    ''' object, which loads the rows.
    ''' </summary>
    Private Class SearchPage
        Inherits CXWebFormBase
        ''' <summary>
        ''' WithEvents is needed for the Handles clause below to hook FiltersChanged.
        ''' </summary>
        Private WithEvents cxsSearch As New CXSearch
        Public Rows As DataTable

        Public Overrides ReadOnly Property ObjectName() As String
            Get
                Return "Order"
            End Get
        End Property

        Public Overrides ReadOnly Property Proxy() As IMainProxy
            Get
                Return mobjProxy
            End Get
        End Property

        ''' <summary>
        ''' Controls are added here in place of parsed markup; the ID must be "cxsSearch" so the
        ''' posted __EVENTTARGET sends the event to this control.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            cxsSearch.ID = "cxsSearch"
            Controls.Add(cxsSearch)
        End Sub

        ''' <summary>
        ''' InitRequestObject must create mobjReq before the filters are set, and BindData fills
        ''' mobjDS, whose first table is kept for the assertions.
        ''' </summary>
        Private Sub cxsSearch_FiltersChanged(ByVal objFilters As CXFilters) Handles cxsSearch.FiltersChanged
            InitRequestObject()
            mobjReq.Filters = objFilters
            BindData()
            Rows = mobjDS.Tables(0)
            cxsSearch.Visible = False
        End Sub
    End Class

    <Fact>
    Public Sub SearchNowFiltersTheRowsByThePostedOperatorsAndValues()
        Dim objPage As New SearchPage
        Dim objRow As DataRow

        ' "Ber%25" arrives as "Ber%"; the assertions expect the city filter to keep Berlin rows
        ' only and the employee filter to keep employee 3 only.
        CType(objPage, IHttpHandler).ProcessRequest(New HttpContext(New PostRequest( _
            "__EVENTTARGET=cxsSearch&__EVENTARGUMENT=search&ShipCity_Oper=0&ShipCity_Value1=Ber%25&ShipCity_Value2=" & _
            "&EmployeeID_Oper=1&EmployeeID_Value1=3&EmployeeID_Value2=-99999")))

        ' Checked first so the loop below cannot pass on an empty table.
        Assert.NotEmpty(objPage.Rows.Rows)
        For Each objRow In objPage.Rows.Rows
            Assert.Equal("Berlin", objRow("ShipCity"))
            Assert.Equal(3, CInt(objRow("EmployeeID")))
        Next
    End Sub

    ''' <summary>
    ''' A page whose grid is sorted by a click on a column header.
    ''' </summary>
    Private Class SortPage
        Inherits CXWebFormBase

        ''' <summary>
        ''' Makes the protected ProcessSortExpression callable from the test.
        ''' </summary>
        Public Sub Sort(ByVal objGrid As DataGrid, ByVal strSortExpression As String)
            ProcessSortExpression(objGrid, strSortExpression)
        End Sub
    End Class

    <Fact>
    Public Sub FirstSortMarksItsColumnAndLeavesTheCaptionsOfUnsortableColumns()
        Dim objGrid As New DataGrid
        Dim objColumn As New BoundColumn

        ' The edit column has no sort expression, so its header must stay as written.
        objGrid.Columns.Add(New EditCommandColumn)
        objGrid.Columns(0).HeaderText = "Change"
        objColumn.HeaderText = "City"
        objColumn.SortExpression = "ShipCity"
        objGrid.Columns.Add(objColumn)

        Call New SortPage().Sort(objGrid, "ShipCity")

        Assert.Equal("Change", objGrid.Columns(0).HeaderText)
        ' A first sort appends the webdings span with "5" to the sorted column's caption.
        Assert.Equal("City<span style=""font-family:webdings;font-size:X-Small;""> 5</span>", objGrid.Columns(1).HeaderText)
    End Sub

    <Fact>
    Public Sub ProxyCreatesTheRequestObjectOverTheDatabase()
        Dim objReq As Object = mobjProxy.CreateObjectEx("Shipper")

        Assert.IsType(Of NorthWindQueryObjects.ShipperReq)(objReq)
        ' The request object gets the proxy's connect string before loading, so it reads the
        ' proxy's database.
        objReq.ConnectString = mobjProxy.ConnectString
        Assert.NotEmpty(objReq.LoadDataSet().Tables(0).Rows)
        ' An unknown object name gives Nothing rather than an error.
        Assert.Null(mobjProxy.CreateObjectEx("NoSuchObject"))
    End Sub

    <Fact>
    Public Sub GridFormatterShowsTheListedColumnsInListOrderWithCaptions()
        Dim objGrid As New DataGrid
        Dim objColumn As BoundColumn
        Dim objObjectLay As CXObjectLay = CType(mobjProxy.GetLayout(), CXLayoutFile).CXObjectLays("Order")
        Dim objList As CXColumnList = objObjectLay.ColumnLists("Order_List__")
        Dim strNames() As String = Split(objList.FieldList, ",")
        Dim intIndex As Integer

        objGrid.Columns.Add(New EditCommandColumn)
        ' Listed columns are added in reverse and an unlisted one at the end, so FormatGrid must
        ' reorder them, e.g. a list "A,B,C" built as edit,C,B,A,NotListed must become edit,A,B,C
        ' with NotListed last and hidden.
        For intIndex = strNames.Length - 1 To 0 Step -1
            objColumn = New BoundColumn
            objColumn.DataField = CType(objObjectLay.Columns(strNames(intIndex)), CXField).dbName
            objGrid.Columns.Add(objColumn)
        Next
        objColumn = New BoundColumn
        objColumn.DataField = "NotListed"
        objGrid.Columns.Add(objColumn)

        CXGridFormatter.FormatGrid(objGrid, "Order", mobjProxy, "Order_List__")

        Assert.IsType(Of EditCommandColumn)(objGrid.Columns(0))
        For intIndex = 0 To strNames.Length - 1
            ' Each column's caption must be the resource string named by its field's FieldCaption.
            Assert.Equal(mobjProxy.LoadResString(CType(objObjectLay.Columns(strNames(intIndex)), CXField).FieldCaption), objGrid.Columns(intIndex + 1).HeaderText)
            Assert.True(objGrid.Columns(intIndex + 1).Visible)
        Next
        Assert.False(objGrid.Columns(strNames.Length + 1).Visible)
    End Sub

End Class
