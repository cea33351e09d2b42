Imports System.IO
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.Filters
Imports VelreLor.Windows.Forms
Imports VelreLor.Windows.Forms.Search
Imports VelreLor.Windows.Controls
Imports VelreLor.Windows.Controls.DataGrid

' Its forms share the display with FormsTests and WinUITests, which take pictures of it.
<Collection("Display")>
Public Class WinLibTests

    ' The host side the forms and the grid talk to, over a small layout of the Product object.
    Public Class TestApp
        Implements IMainApp
        ''' <summary>
        ''' Filled once by the constructor and handed out by GetLayout, so each TestApp carries its
        ''' own layout, read from its own temporary file.
        ''' </summary>
        Public Layout As New CXLayoutFile
        ''' <summary>
        ''' Holds the object name, parameter and calling form from the latest LoadForm call; it
        ''' stays Nothing until the grid asks for a form.
        ''' </summary>
        Public Loaded As Object()
        Public Sub New()
            ' Attributes appended unchanged to every column element, so the four columns differ
            ' only in name, category and domain.
            Const A As String = " AggregateFunctionType=""0"" FieldControl=""0"" FieldControlAlign=""0"" FieldDomainType=""0"" FieldReadOnly=""false"" Width=""60"" WordWrap=""false"" FieldCaptionControl=""0"""
            Dim strCols As String = ""
            ' Each triple is the column name, its FieldControlCategory and its FieldDomainName;
            ' only CategoryID names a domain, Categories, which is also the name of the function
            ' below that LookupObject makes reachable.
            For Each c As String() In {({"ProductID", "0", ""}), ({"CategoryID", "1", "Categories"}), ({"Added", "4", ""}), ({"Picture", "12", ""})}
                ' For {"CategoryID", "1", "Categories"} this yields <CategoryID
                ' dbName="CategoryID" FieldCaption="C_CategoryID" FieldControlCategory="1"
                ' FieldDomainName="Categories" DataType="System.String" …/>; every column is
                ' declared System.String whatever type Products gives it.
                strCols &= $"<{c(0)} dbName=""{c(0)}"" FieldCaption=""C_{c(0)}"" FieldControlCategory=""{c(1)}"" FieldDomainName=""{c(2)}"" DataType=""System.String""{A}/>"
            Next
            Dim strFile As String = Path.GetTempFileName
            ' One object, Product, keyed by ProductID alone; the key element is what later becomes
            ' the <ROOT><ProductID>…</ProductID></ROOT> parameter passed to LoadForm.
            File.WriteAllText(strFile, "<NorthWind FontIsSet=""false""><CXConditions/><CXFormatStyles/><TButtons/><cObjects>" &
                "<Product Name=""Product"" ColCaption=""C_Product"" DetailFormType=""0"" EvenColor=""0"" OddColor=""0"" GroupBoxVisible=""false"" ShowInSwitchboard=""true"" UIType=""0"" UseOddEvenColor=""false"" StartupMode=""0"" IncludeChild=""false"" IncludeGrandChild=""false"">" &
                "<ColumnLists/><PKFields><ProductID/></PKFields><FKFields/><SortFields/><Groups/><Columns>" & strCols & "</Columns></Product></cObjects></NorthWind>")
            ' The file must be complete before this call, since the layout is read from disk
            ' rather than from the string.
            Layout.LoadLayout(strFile)
        End Sub
        ''' <summary>
        ''' Two categories, 1 and 2; the search test expects the second combo item to read
        ''' "Condiments" and to filter on "2", its CategoryID, not on its position.
        ''' </summary>
        Public Function Categories() As DataSet
            Dim ds As New DataSet
            ds.Tables.Add("Category").Columns.Add("CategoryID", GetType(Integer))
            ds.Tables(0).Columns.Add("CategoryName")
            ds.Tables(0).Rows.Add(1, "Beverages")
            ds.Tables(0).Rows.Add(2, "Condiments")
            Return ds
        End Function
        ''' <summary>
        ''' Never assigned, so it stays Nothing; no test here reaches a database.
        ''' </summary>
        Public ReadOnly Property ConnectString As String Implements IMainApp.ConnectString
        Public ReadOnly Property ApplicationName As String = "WinLibTests" Implements IMainApp.ApplicationName
        Public ReadOnly Property LookupObject As Object Implements IMainApp.LookupObject
            Get
                ' The app serves as its own lookup source, which is how domain names such as
                ' Categories can reach the function of that name.
                Return Me
            End Get
        End Property
        Public Function LoadResIcon(ResName As String) As Icon Implements IMainApp.LoadResIcon
            Return Nothing
        End Function
        Public Function LoadResBMP(ResName As String) As Image Implements IMainApp.LoadResBMP
            Return Nothing
        End Function
        Public Function LoadResString(ResName As String) As String Implements IMainApp.LoadResString
            ' The "T:" prefix shows which texts went through the string table: caption
            ' C_CategoryID comes back as "T:C_CategoryID", as the grid test asserts.
            Return "T:" & ResName
        End Function
        Public Function GetLayout() As CXLayoutFile Implements IMainApp.GetLayout
            Return Layout
        End Function
        Public Function CreateObjectEx(ObjectName As String) As Object Implements IMainApp.CreateObjectEx
            Return Nothing
        End Function
        Public Function LoadForm(ObjectName As String, param As Object, Optional lngPos As Long = 0, Optional ReqObject As ICloneable = Nothing, Optional GridCaller As CXWinFormBase = Nothing) As CXWinFormBase Implements IMainApp.LoadForm
            ' Records instead of opening anything, and returns Nothing, so callers get no form
            ' back.
            Loaded = {ObjectName, param, GridCaller}
            Return Nothing
        End Function
        ''' <summary>
        ''' The caller supplies an array with at least one slot; for the prompt test the slot
        ''' receives "Customer.CustomerID" and True reports a pick.
        ''' </summary>
        Public Function CallPromptForm(ObjectName As String, BoundProperty As String, ReplaceProperty As String, ByRef vntReturn() As Object) As Boolean Implements IMainApp.CallPromptForm
            vntReturn(0) = ObjectName & "." & BoundProperty
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Lets the tests reach the form's protected DataSource and FormatControl.
    ''' </summary>
    Private Class frmProduct
        Inherits CXMdiChildForm
        Public Overrides ReadOnly Property ObjectName As String = "Product"
        Public ReadOnly Property Data As DataSet
            Get
                Return DataSource
            End Get
        End Property
        Public Sub FormatBox(ByVal txt As TextBox, ByVal strName As String)
            FormatControl(txt, strName)
        End Sub
    End Class

    ''' <summary>
    ''' Three rows with IDs 5, 6 and 7, all in category 1, dated today, with no picture or name.
    ''' </summary>
    Private Shared Function Products() As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Product")
        dt.Columns.Add("ProductID", GetType(Integer))
        dt.Columns.Add("CategoryID", GetType(Integer))
        dt.Columns.Add("Added", GetType(Date))
        dt.Columns.Add("Picture", GetType(Byte()))
        dt.Columns.Add("ProductName")
        For i As Integer = 5 To 7
            dt.Rows.Add(i, 1, Date.Today)
        Next
        ' Accepting makes every row Unchanged, so IsDirty starts False, CancelChanges has a value
        ' to return to, and Delete leaves a Deleted row instead of removing an Added one.
        ds.AcceptChanges()
        Return ds
    End Function

    Private Shared Function NewForm() As frmProduct
        Dim f As New frmProduct
        ' Each call builds a fresh app and fresh rows, starting at position 0.
        f.Initialize(New TestApp, Products, 0, Nothing)
        Return f
    End Function

    <Fact>
    Public Sub NavigationStopsAtTheEnds()
        Dim f As frmProduct = NewForm()
        ' Right after Initialize at position 0, BOF already holds, so BOF here marks the first of
        ' the three rows.
        Assert.True(f.BOF)
        f.Navigate(CXRecordNavigation.rnLast)
        f.Navigate(CXRecordNavigation.rnNext)
        Assert.True(f.EOF)
        f.Navigate(CXRecordNavigation.rnPrev)
        Assert.False(f.EOF Or f.BOF)
        ' Position 9 is past all three rows; the step back that follows still lands where BOF
        ' holds.
        f.Navigate(CXRecordNavigation.rnPosition, 9)
        f.Navigate(CXRecordNavigation.rnPrev)
        Assert.True(f.BOF)
        ' One past the last row is no row either.
        f.Navigate(CXRecordNavigation.rnPosition, 3)
        ' With rows at indexes 0 to 2, position 3 is handled like the out-of-range 9.
        Assert.True(f.BOF)
    End Sub

    <Fact>
    Public Sub EditingMarksDirtyAndCancelRestores()
        Dim f As frmProduct = NewForm()
        ' A new form is read-only until Editable is set.
        Assert.False(f.Editable)
        f.Editable = True
        ' The value is changed in the DataSet directly, from 1 to 2, without any control.
        f.Data.Tables(0).Rows(0)("CategoryID") = 2
        Assert.True(f.IsDirty)
        f.CancelChanges()
        Assert.False(f.IsDirty)
        ' Cancelling returns the accepted value 1 from Products.
        Assert.Equal(1, f.Data.Tables(0).Rows(0)("CategoryID"))
        ' A field the layout leaves editable can be typed in.
        Dim txt As New TextBox
        ' ProductID gets FieldReadOnly="false" from the shared attributes, so an editable form
        ' leaves its box enabled.
        f.FormatBox(txt, "ProductID")
        Assert.True(txt.Enabled)
    End Sub

    <Fact>
    Public Sub SearchBuildsFiltersFromItsRowsAndOrPages()
        Dim f As New frmSearch
        f.Initialize(New TestApp, "Product", New CXFilters)
        f.Show()
        Dim pnl As Control = f.Controls("pnlMain")
        ' Within pnlMain, row 0 is ProductID and row 1 CategoryID, following the layout's column
        ' order; in each row control 2 takes the value and control 1 the operator.
        pnl.Controls(0).Controls(2).Text = "7"
        Dim cbo As ComboBox = CType(pnl.Controls(1).Controls(2), ComboBox)
        Assert.Equal("Condiments", cbo.GetItemText(cbo.Items(1)))
        cbo.SelectedIndex = 1
        ' The operator combo's items are expected to follow ConditionOperator's order, so the enum
        ' value serves as an index.
        CType(pnl.Controls(1).Controls(1), ComboBox).SelectedIndex = ConditionOperator.NotEqual
        Dim tb As ToolBar = CType(f.Controls("tbPages"), ToolBar)
        ' ToolBar has no public way to click a button; invoking its protected OnButtonClick raises
        ' ButtonClick as a real click would. Button 1 of tbPages starts a second, or-joined page.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(tb.Buttons(1))})
        ' The filters are read only after OK has been pressed.
        CType(f.Controls("cmdOK"), Button).PerformClick()

        Dim objFilters As CXFilters = f.GetFilters
        ' Two pages give two entries: the first holds both conditions, the second is an empty page
        ' set with Index 1.
        Assert.Equal(2, objFilters.Count)
        Dim objFirst As CXFilters = objFilters(0)
        Assert.Equal("7", CType(objFirst(0), CXRangeFilter).Value1)
        Assert.Equal("2", CType(objFirst(1), CXRangeFilter).Value1)
        Assert.Equal(ConditionOperator.NotEqual, CType(objFirst(1), CXRangeFilter).Operator)
        Assert.Equal(1, CType(objFilters(1), CXFilters).Index)
        f.Close()
    End Sub

    <Fact>
    Public Sub SavedFilterOpensAgain()
        Dim f As New frmSearch
        f.Initialize(New TestApp, "Product", New CXFilters)
        f.Show()
        f.Controls("pnlMain").Controls(0).Controls(2).Text = "7"
        ' frmSave and frmOpen are modal: a timer answers them with their OK buttons.
        Dim tmr As New Timer With {.Interval = 200}
        ' Timer ticks run on the UI thread while a modal dialog's loop pumps messages, so this
        ' handler can answer a dialog that blocks the click below.
        AddHandler tmr.Tick, Sub()
                                 ' Copying the open forms first matters: pressing OK closes a
                                 ' dialog and would change Application.OpenForms while it is being
                                 ' enumerated.
                                 For Each dlg As Form In New ArrayList(Application.OpenForms)
                                     If dlg.Text = "Save Filter" Then dlg.Controls(1).Text = "Seven"
                                     ' The search form itself is skipped; any other open form is
                                     ' expected to have an AcceptButton.
                                     If dlg IsNot f Then CType(dlg.AcceptButton, Button).PerformClick()
                                 Next
                             End Sub
        tmr.Start()
        Dim tb As ToolBar = CType(f.Controls("tbMain"), ToolBar)
        ' Order matters: button 4 brings up Save Filter, button 0 clears the value box (checked in
        ' the loop), and button 2 loads the saved filter back through the open dialog.
        For Each intButton As Integer In {4, 0, 2}
            GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(tb.Buttons(intButton))})
            If intButton = 0 Then Assert.Equal("", f.Controls("pnlMain").Controls(0).Controls(2).Text)
        Next
        ' Stopped before the checks so no later tick presses a button.
        tmr.Stop()
        ' The saved filter holds its XML and nothing after it; one page comes back as one flat set.
        Assert.DoesNotContain(CByte(0), CType(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VelreLorGenerated\WinLibTests\Filters\Product").GetValue("Seven"), Byte()))
        Assert.False(f.GetFilters.IsCollection)
        ' The key tree goes before the last check, so a failing text check still leaves no saved
        ' filter behind.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VelreLorGenerated\WinLibTests")
        Assert.Equal("7", f.Controls("pnlMain").Controls(0).Controls(2).Text)
        f.Hide()
    End Sub

    <Fact>
    Public Sub GridFormatsItsColumnsFromTheLayout()
        Dim f As frmProduct = NewForm()
        Dim g As New VelreLor.Windows.Controls.DataGrid.DataGrid
        f.Controls.Add(g)
        g.Initialize(New TestApp)
        g.DataSource = f.Data.Tables(0).DefaultView
        ' Formatting reads the layout through the app passed to Initialize; the table style is
        ' named after the DataTable, "Product".
        g.FormatGrid()

        Dim cols As GridColumnStylesCollection = g.TableStyles("Product").GridColumnStyles
        Assert.IsType(Of DataGridTextBoxColumn)(cols("ProductID"))
        Assert.IsType(Of DataGridComboBoxColumn)(cols("CategoryID"))
        Assert.IsType(Of DataGridDateTimePickerColumn)(cols("Added"))
        Assert.IsType(Of DataGridImageColumn)(cols("Picture"))
        Assert.Equal("T:C_CategoryID", cols("CategoryID").HeaderText)

        ' A lookup cell of two lines asks for a taller row than one of one line.
        Dim fl As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' GetPreferredHeight is protected on DataGridColumnStyle, so it is called by reflection
        ' with the grid's Graphics and a cell value.
        Dim Height As Func(Of String, Integer) = Function(s) CInt(GetType(DataGridComboBoxColumn).GetMethod("GetPreferredHeight", fl).Invoke(cols("CategoryID"), {g.CreateGraphics, s}))
        Assert.True(0 < Height("One") And Height("One") < Height("One" & vbCrLf & "Two"))
        ' A date cell whose edit begins with a typed digit keeps its date.
        GetType(DataGridDateTimePickerColumn).GetMethod("Edit", fl, Nothing, {GetType(CurrencyManager), GetType(Integer), GetType(Rectangle), GetType(Boolean), GetType(String), GetType(Boolean)}, Nothing).Invoke(cols("Added"), {g.BindingContext(g.DataSource), 0, New Rectangle(0, 0, 100, 20), False, "1", True})
        ' The picker lives among the grid's own controls; Single also checks that there is exactly
        ' one.
        Assert.Equal(Date.Today, g.Controls.OfType(Of DateTimePicker).Single.Value.Date)
    End Sub

    <Fact>
    Public Sub GridOpensAndDeletesTheRowFound()
        Dim f As frmProduct = NewForm()
        Dim app As New TestApp
        Dim g As New VelreLor.Windows.Controls.DataGrid.DataGrid
        f.Controls.Add(g)
        g.Initialize(app)
        g.DataSource = f.Data.Tables(0).DefaultView
        ' IDs 5, 6 and 7 sit at indexes 0, 1 and 2, so ID 6 selects index 1.
        g.FindGridRow("ProductID", 6)
        g.LoadObjectForm()
        ' The grid passes the object name, the key of the found row as XML, and the form holding
        ' it as GridCaller.
        Assert.Equal({"Product", "<ROOT><ProductID>6</ProductID></ROOT>", f}, app.Loaded)
        g.Delete()
        ' Row 1 is the one found; because it was Unchanged, Delete leaves it in the table marked
        ' Deleted.
        Assert.Equal(DataRowState.Deleted, f.Data.Tables(0).Rows(1).RowState)
    End Sub

    <Fact>
    Public Sub RowFoundBeforeTheFormShowsLeavesTheRowsAboveInView()
        Dim f As New Form
        Dim g As New VelreLor.Windows.Controls.DataGrid.DataGrid With {.Dock = DockStyle.Fill}
        ' Added as a designer adds it: the form lays it out when it shows.
        f.SuspendLayout()
        f.Controls.Add(g)
        ' ResumeLayout(False) defers the layout pass until the form shows.
        f.ResumeLayout(False)
        Dim dt As DataTable = Products.Tables(0)
        dt.Rows.Add(8, 1, Date.Today)
        dt.Rows.Add(9, 1, Date.Today)
        g.DataSource = dt.DefaultView
        ' With IDs 5 to 9, ID 9 is at index 4, the last row, found while the grid has no size yet.
        g.FindGridRow("ProductID", 9)
        f.Show()
        f.Close()
        Assert.Equal(4, g.CurrentRowIndex)
        ' FirstVisibleRow is not public on System.Windows.Forms.DataGrid; 0 means the rows above
        ' the current one stay in view after showing.
        Assert.Equal(0, CInt(GetType(System.Windows.Forms.DataGrid).GetProperty("FirstVisibleRow", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g)))
    End Sub

    <Fact>
    Public Sub PictureShowsA24BitBitmapWhole()
        ' The form is placed at the screen origin so the captured area lies on screen.
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = Point.Empty}
        Dim pic As New CXPicture With {.Dock = DockStyle.Fill}
        f.Controls.Add(pic)
        f.Show()
        Dim ms As New MemoryStream
        ' A 60×45 red 24-bit BMP; the checks at its corners and centre fail if the picture is
        ' clipped or offset.
        Using bmp As New Bitmap(60, 45, Imaging.PixelFormat.Format24bppRgb)
            Graphics.FromImage(bmp).Clear(Color.Red)
            bmp.Save(ms, Imaging.ImageFormat.Bmp)
        End Using
        pic.Value = ms.ToArray
        Dim box As Control = pic.Controls.Find("PictureBox1", True)(0)
        ' Pending messages are handled and the box repainted before the screen is copied, or the
        ' capture may predate the image.
        Application.DoEvents()
        box.Refresh()
        Dim shot As New Bitmap(60, 45)
        Graphics.FromImage(shot).CopyFromScreen(box.PointToScreen(Point.Empty), Point.Empty, shot.Size)
        f.Close()
        ' (59, 44) is the bottom-right pixel of the 60×45 bitmap.
        For Each pt As Point In {New Point(0, 0), New Point(30, 22), New Point(59, 44)}
            Assert.Equal(Color.Red.ToArgb, shot.GetPixel(pt.X, pt.Y).ToArgb)
        Next
    End Sub

    <Fact>
    Public Sub PromptPutsThePickedValueIntoTheRecord()
        Dim f As frmProduct = NewForm()
        Dim p As New CXPromptForm
        f.Controls.Add(p)
        ' The prompt's Text is bound to row 0's ProductName, which starts out null.
        p.DataBindings.Add("Text", f.Data.Tables(0).DefaultView(0), "ProductName")
        p.Init(New TestApp, "Customer", "CustomerID", "CompanyName")
        ' The form is shown before the click so the prompt and its binding have their handles.
        f.Show()
        ' Control 1 is the prompt's button; it goes through CallPromptForm, whose answer the
        ' binding writes into the row.
        CType(p.Controls(1), Button).PerformClick()
        Assert.Equal("Customer.CustomerID", f.Data.Tables(0).Rows(0)("ProductName"))
        f.Hide()
    End Sub

End Class
