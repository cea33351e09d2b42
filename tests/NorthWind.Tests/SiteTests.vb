Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>
''' Serves the site with 007_NorthWind/run-site.sh (nginx and fastcgi-mono-server4 on a loopback port)
''' from a copy of its folder, beside a copy of the layout and a database of its own, so the tests
''' write to that one only.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly BaseUrl As String
    ''' <summary>
    ''' A GUID-named folder per fixture keeps copies of different runs apart, and Dispose deletes
    ''' the whole tree.
    ''' </summary>
    Private ReadOnly mstrRoot As String = Path.Combine(Path.GetTempPath(), "nwsite" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mobjHost As Process

    Public Sub New()
        Dim strRepo As String = LayoutTests.RepoPath()
        Copy(Path.Combine(strRepo, "007_NorthWind", "src"), Path.Combine(mstrRoot, "site"))
        Copy(Path.Combine(strRepo, "ui"), Path.Combine(mstrRoot, "ui"))
        ' Execute writes the database to Data/nwind.mdb under this root, so the folder must exist
        ' before the script runs.
        Directory.CreateDirectory(Path.Combine(mstrRoot, "Data"))
        ' The database is made from the script as the build makes Data/nwind.mdb, which a site served
        ' from the repository writes to.
        Execute(File.ReadAllText(Path.Combine(strRepo, "Data", "nwind.sql")))

        ' Port 0 lets the system choose a free loopback port; the listener is stopped at once, so
        ' the site can bind that port itself.
        Dim objListener As New TcpListener(IPAddress.Loopback, 0)
        objListener.Start()
        Dim lngPort As Integer = CType(objListener.LocalEndpoint, IPEndPoint).Port
        objListener.Stop()
        BaseUrl = "http://127.0.0.1:" & lngPort & "/"
        ' The script gets three arguments, its own path, the port and the site folder, with the
        ' paths quoted so spaces survive; NOBUILD is passed in its environment.
        Dim objStart As New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}""", Path.Combine(strRepo, "007_NorthWind", "run-site.sh"), lngPort, Path.Combine(mstrRoot, "site")))
        objStart.UseShellExecute = False
        objStart.EnvironmentVariables("NOBUILD") = "1"
        mobjHost = Process.Start(objStart)
        ' Polls every half second, up to 120 times (about a minute), until styles.css downloads; a
        ' WebException only means the site is not up yet, and if it never comes up the loop ends
        ' quietly and the tests fail on their first request.
        For lngTry As Integer = 1 To 120
            Threading.Thread.Sleep(500)
            Try
                Call New WebClient().DownloadString(BaseUrl & "styles.css")
                Exit For
            Catch ex As WebException
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL on the site's database: the script that makes it, or a statement as the Windows program
    ''' may write.
    ''' </summary>
    Public Sub Execute(ByVal strSql As String)
        ' -bail makes sqlite3 stop at the first failing statement; the SQL goes in on standard
        ' input, and closing that input lets sqlite3 finish, so WaitForExit returns.
        Dim objStart As New ProcessStartInfo("sqlite3", "-bail """ & Path.Combine(mstrRoot, "Data", "nwind.mdb") & """")
        objStart.UseShellExecute = False
        objStart.RedirectStandardInput = True
        Dim objSqlite As Process = Process.Start(objStart)
        objSqlite.StandardInput.Write(strSql)
        objSqlite.StandardInput.Close()
        objSqlite.WaitForExit()
    End Sub

    ''' <summary>
    ''' A recursive copy that leaves out bin and obj folders at every level; File.Copy is not told
    ''' to overwrite, which works because the target tree is new.
    ''' </summary>
    Private Shared Sub Copy(ByVal strFrom As String, ByVal strTo As String)
        Directory.CreateDirectory(strTo)
        For Each strFile As String In Directory.GetFiles(strFrom)
            File.Copy(strFile, Path.Combine(strTo, Path.GetFileName(strFile)))
        Next
        For Each strDir As String In Directory.GetDirectories(strFrom)
            If Path.GetFileName(strDir) <> "bin" And Path.GetFileName(strDir) <> "obj" Then Copy(strDir, Path.Combine(strTo, Path.GetFileName(strDir)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' SIGTERM goes to the bash process started for the script, then up to 20 seconds are
        ' allowed for it to exit before the temp tree is deleted.
        Process.Start("kill", "-TERM " & mobjHost.Id).WaitForExit()
        mobjHost.WaitForExit(20000)
        Directory.Delete(mstrRoot, True)
    End Sub
End Class

''' <summary>
''' A browser on one page: Post sends the page's own fields back (the values given by the end of
''' their names replaced), with the event target and argument that a link's __doPostBack names.
''' </summary>
Public Class SiteBrowser
    Private ReadOnly mstrBase As String
    ''' <summary>
    ''' The current page's address; Post replaces it with the form's action resolved against it.
    ''' </summary>
    Private mstrUrl As String
    ''' <summary>
    ''' The raw HTML of the last response; Text, Fields, Field and Click all read it.
    ''' </summary>
    Public Html As String

    Public Sub New(ByVal strBase As String, ByVal strPage As String)
        mstrBase = strBase
        mstrUrl = strBase & strPage
        Html = New WebClient().DownloadString(mstrUrl)
    End Sub

    Public ReadOnly Property Text() As String
        Get
            ' Script blocks go first so their code is not kept as text, then each tag becomes a
            ' space, entities are decoded and whitespace runs shrink to one space, e.g. "<td>Rice
            ' Crackers</td><td>7.8</td>" becomes " Rice Crackers 7.8 "; decoding after the tags
            ' are removed keeps an encoded "&lt;FS&gt;" as the text "<FS>".
            Return Regex.Replace(HttpUtility.HtmlDecode(Regex.Replace(Regex.Replace(Html, "<script.*?</script>", "", RegexOptions.Singleline), "<[^>]+>", " ")), "\s+", " ")
        End Get
    End Property

    Private Shared Function Attr(ByVal strTag As String, ByVal strName As String) As String
        ' The value may be double-quoted, single-quoted or bare; only one group matches, so
        ' concatenating all three gives it, and a missing attribute gives an empty string.
        Dim objMatch As Match = Regex.Match(strTag, "\b" & strName & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
        Return HttpUtility.HtmlDecode(objMatch.Groups(1).Value & objMatch.Groups(2).Value & objMatch.Groups(3).Value)
    End Function

    ''' <summary>
    ''' Builds the fields a browser would send: named inputs other than submit and button,
    ''' checkboxes only when their tag contains "checked", each select's chosen option and each
    ''' textarea's decoded content; a later element with the same name overwrites an earlier one.
    ''' </summary>
    Public Function Fields() As Specialized.NameValueCollection
        Dim colFields As New Specialized.NameValueCollection
        For Each objInput As Match In Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim strType As String = Attr(objInput.Value, "type").ToLower()
            If Attr(objInput.Value, "name") <> "" And strType <> "submit" And strType <> "button" And (strType <> "checkbox" Or objInput.Value.Contains("checked")) Then
                colFields(Attr(objInput.Value, "name")) = Attr(objInput.Value, "value")
            End If
        Next
        For Each objSelect As Match In Regex.Matches(Html, "<select([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim colOptions As MatchCollection = Regex.Matches(objSelect.Groups(2).Value, "<option[^>]*>", RegexOptions.IgnoreCase)
            ' The first option is the default, and the last option marked selected overrides it.
            colFields(Attr(objSelect.Groups(1).Value, "name")) = Attr(colOptions(0).Value, "value")
            For Each objOption As Match In colOptions
                If objOption.Value.ToLower().Contains("selected") Then colFields(Attr(objSelect.Groups(1).Value, "name")) = Attr(objOption.Value, "value")
            Next
        Next
        For Each objArea As Match In Regex.Matches(Html, "<textarea([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            colFields(Attr(objArea.Groups(1).Value, "name")) = HttpUtility.HtmlDecode(objArea.Groups(2).Value)
        Next
        Return colFields
    End Function

    ''' <summary>
    ''' Matches by the end of the name, since control names carry their containers' prefixes; the
    ''' first match in collection order wins, and Nothing is returned when none ends so.
    ''' </summary>
    Public Function Field(ByVal strEnd As String) As String
        Dim colFields As Specialized.NameValueCollection = Fields()
        For Each strName As String In colFields
            If strName.EndsWith(strEnd) Then Return colFields(strName)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' astrValues holds pairs of a name ending and a value; each ending is swapped for the last
    ''' field name ending with it, or kept as given when none does, which adds fields such as
    ''' btnSave that Fields leaves out.
    ''' </summary>
    Public Sub Post(ByVal strTarget As String, ByVal strArgument As String, ByVal ParamArray astrValues() As String)
        Dim colFields As Specialized.NameValueCollection = Fields()
        colFields("__EVENTTARGET") = strTarget
        colFields("__EVENTARGUMENT") = strArgument
        For lngIndex As Integer = 0 To astrValues.Length - 1 Step 2
            Dim strKey As String = astrValues(lngIndex)
            For Each strName As String In colFields.AllKeys
                If strName.EndsWith(astrValues(lngIndex)) Then strKey = strName
            Next
            colFields(strKey) = astrValues(lngIndex + 1)
        Next
        ' Posts to the form's action resolved against the current address, so a relative action
        ' works, and a missing action resolves to the current address itself.
        mstrUrl = New Uri(New Uri(mstrUrl), Attr(Regex.Match(Html, "<form[^>]*>").Value, "action")).ToString()
        ' UploadValues sends the fields form-urlencoded; the UTF-8 decoded response becomes the
        ' new page.
        Html = Encoding.UTF8.GetString(New WebClient().UploadValues(mstrUrl, colFields))
    End Sub

    ''' <summary>
    ''' Follows the first post-back link with this text after the first place that shows strNear.
    ''' </summary>
    Public Sub Click(ByVal strNear As String, ByVal strLinkText As String, ByVal ParamArray astrValues() As String)
        ' The search starts at the first place strNear shows and matches __doPostBack with its
        ' quotes either literal or encoded as &#39;, followed by exactly the link text and </a>;
        ' the target and argument then go to Post with any values given.
        Dim objLink As Match = New Regex("__doPostBack\((?:&#39;|')([^&']*)(?:&#39;|'),(?:&#39;|')([^&']*)(?:&#39;|')\)""[^>]*>" & Regex.Escape(strLinkText) & "</a>").Match(Html, Html.IndexOf(strNear))
        Assert.True(objLink.Success, strLinkText)
        Post(objLink.Groups(1).Value, objLink.Groups(2).Value, astrValues)
    End Sub
End Class

''' <summary>
''' IClassFixture gives every test here the same SiteFixture, so all of them run against one server
''' and one database and see each other's changes.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly mobjSite As SiteFixture

    Public Sub New(ByVal objSite As SiteFixture)
        mobjSite = objSite
    End Sub

    Private Function Open(ByVal strPage As String) As SiteBrowser
        Return New SiteBrowser(mobjSite.BaseUrl, strPage)
    End Function

    <Fact>
    Public Sub DefaultPageNavigatesThroughTheSwitchboard()
        Dim objPage As SiteBrowser = Open("")

        Assert.Contains("function OnGroupClick", objPage.Html)
        Assert.Contains("onclick=""OnGroupClick('grpLists')""", objPage.Html)
        Assert.Contains("<a href=""Supplier.aspx"">", objPage.Html)
        Assert.Contains("<a href=""CategoryForm.aspx?CategoryID=1"">", objPage.Html)
    End Sub

    <Fact>
    Public Sub ListPagePagesEditsTheRowOfItsPageDeletesAndSorts()
        Dim objPage As SiteBrowser = Open("OrderDetail.aspx")

        ' The text near "Page 1" finds the pager, and "[ 2 ]" moves to the second page where the
        ' edited row is.
        objPage.Click("Page 1", "[ 2 ]")
        objPage.Click("Rice Crackers", "Edit")
        Assert.Equal("40", objPage.Field("QuantityE"))
        objPage.Click("Order ID", "Update", "QuantityE", "41")
        Assert.Contains("Rice Crackers 7.8 41 0.05 Edit", objPage.Text)
        ' A fresh load of the first page shows its row unchanged, so the update reached only the
        ' row on the second page.
        Assert.Contains("Aniseed Syrup 8 10 0 Edit", Open("OrderDetail.aspx").Text)

        objPage.Click("Rice Crackers", "Delete")
        Assert.DoesNotContain("Rice Crackers", objPage.Text)
        ' Show all drops paging and the Quantity header sorts; the pattern checks which rows come
        ' first and last.
        objPage.Click("Switchboard", "Show all")
        objPage.Click("Order ID", "Quantity")
        Assert.Matches("Discount Form 1 Blue Cheese 25.6 5 .* Cajun Seasoning 17.6 35 0.15 Edit Delete NorthWind", objPage.Text)

        objPage = Open("Order.aspx")
        objPage.Click("Page 1", "[ 2 ]")
        objPage.Click("Seven Seas Imports", "Edit")
        objPage.Click("Order ID", "Update", "ShipCityE", "Leeds")
        Assert.Contains("Seven Seas Imports 90 Wadhurst Rd. Leeds", objPage.Text)
        objPage = Open("OrderDetailSN.aspx")
        objPage.Click("Page 1", "[ 2 ]")
        objPage.Click("SN-4001", "Edit")
        objPage.Click("Order ID", "Update", "SerialNumberE", "SN-4002")
        Assert.Contains("Form 2 7 SN-7001 Edit Delete Form 3 4 SN-4002 Edit", objPage.Text)
        Assert.Contains("Form 1 1 SN-1002 Edit", Open("OrderDetailSN.aspx").Text)
    End Sub

    <Fact>
    Public Sub SearchFiltersTheList()
        ' Angle brackets in the name check it is encoded on the page: Text strips a raw "<FS>" as
        ' a tag, so "<FS>" can remain only if it was sent encoded.
        mobjSite.Execute("UPDATE Shippers SET CompanyName = 'Federal Shipping <FS>' WHERE ShipperID = 3")
        Dim objPage As SiteBrowser = Open("Order.aspx")

        objPage.Click("Switchboard", "Search")
        Assert.Contains("<None> Federal Shipping <FS> Speedy Express", objPage.Text)
        ' Posts the search control's own event with argument "search", giving only the city value.
        objPage.Post("cxsSearch", "search", "ShipCity_Value1", "Berlin")

        Assert.Contains("Federal Shipping <FS> 32.38 Alfreds Futterkiste Obere Str. 57 Berlin", objPage.Text)
        Assert.DoesNotContain("Eugene", objPage.Text)
    End Sub

    <Fact>
    Public Sub FormPageSavesByKeyAndInsertsFromTheListsNew()
        Dim objPage As SiteBrowser = Open("ShipperForm.aspx?ShipperID=2")
        Assert.Equal("United Package", objPage.Field("CompanyNameX"))
        ' btnSave sent as a field with its caption, as a clicked submit button is, with an empty
        ' event target.
        objPage.Post("", "", "btnSave", "Save", "PhoneX", "(503) 555-0000")
        Assert.Equal("(503) 555-0000", Open("ShipperForm.aspx?ShipperID=2").Field("PhoneX"))

        objPage = Open("Supplier.aspx")
        objPage.Click("Switchboard", "New")
        ' The new supplier is then read back as SupplierID 4 and deleted from the list's second
        ' page.
        objPage.Post("", "", "btnSave", "Save", "CompanyNameX", "Nordic Fish")
        Assert.Equal("Nordic Fish", Open("SupplierForm.aspx?SupplierID=4").Field("CompanyNameX"))
        objPage = Open("Supplier.aspx")
        objPage.Click("Page 1", "[ 2 ]")
        objPage.Click("Nordic Fish", "Delete")
        Assert.Contains("Tokyo Foods", objPage.Text)

        ' A second save of a new row updates it.
        objPage = Open("OrderDetail.aspx")
        objPage.Click("Switchboard", "New")
        objPage.Post("", "", "btnSave", "Save", "OrderIDX", "5", "ProductIDX", "4", "UnitPriceX", "17.6", "QuantityX", "6")
        objPage.Post("", "", "btnSave", "Save", "QuantityX", "7")
        Assert.Equal("7", Open("OrderDetailForm.aspx?OrderID=5&ProductID=4").Field("QuantityX"))

        ' With no key, or one of no row, the list is shown.
        Assert.Contains("Suppliers List", Open("SupplierForm.aspx").Text)
        Assert.Contains("Suppliers List", Open("SupplierForm.aspx?SupplierID=99").Text)
        Assert.Contains("Orders List", Open("OrderForm.aspx").Text)
        Assert.Contains("Serial Numbers List", Open("OrderDetailSNForm.aspx").Text)
        Assert.Contains("Order Details List", Open("OrderDetailForm.aspx?OrderID=1&ProductID=99").Text)
    End Sub

    <Fact>
    Public Sub ChildGridOnItsTabSavesThroughItsOwnObjectAndSorts()
        Dim objPage As SiteBrowser = Open("OrderDetailForm.aspx?OrderID=1&ProductID=1")

        ' Selects tab "1" of tabGrid, where the Colours child grid is shown.
        objPage.Post("tabGrid", "1")
        objPage.Click("Colours", "Edit", "ProductIDX", "3")
        objPage.Click("Colours", "Update", "QtyE", "9")
        Assert.Contains("1 1 1 Red 9 Edit", objPage.Text)
        ' The header mark a sort adds; the first click on Line ID shows "5", so the second click's
        ' link text must include it, and afterwards "6" shows.
        Const strArrow As String = "<span style=""font-family:webdings;font-size:X-Small;""> "
        objPage.Click("Colours", "Line ID")
        objPage.Click("Colours", "Line ID" & strArrow & "5</span>")
        Assert.Contains("Line ID" & strArrow & "6</span>", objPage.Html)
        Assert.Matches("2 1 1 Blue 4 Edit .* 1 1 1 Red 9 Edit", objPage.Text)
        Assert.Equal("12", Open("OrderDetailForm.aspx?OrderID=1&ProductID=1").Field("QuantityX"))
    End Sub

    <Fact>
    Public Sub CalendarAndDropdownChoicesAreSaved()
        Dim objPage As SiteBrowser = Open("EmployeesForm.aspx?EmployeeID=3")
        Assert.Contains("Employee Form", objPage.Text)
        Assert.Contains("<img src=""images\BMP_Employees.gif"" />", objPage.Html)

        ' The calendar's show link is posted by its full control name, then Click picks the "15"
        ' link after "April".
        objPage.Post("Employees___HireDateX$lbShowCal", "")
        objPage.Click("April", "15")
        objPage.Post("", "", "btnSave", "Save", "ReportsToX", "4")

        objPage = Open("EmployeesForm.aspx?EmployeeID=3")
        Assert.Equal("15", objPage.Field("txtDay"))
        Assert.Equal("4", objPage.Field("ReportsToX"))
        Assert.Contains("<img src=""images/check.gif""", Open("CategoryForm.aspx?CategoryID=2").Html)
    End Sub

End Class
