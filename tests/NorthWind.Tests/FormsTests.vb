Imports System.IO
Imports NorthWindUI
Imports VelreLor.Windows.Forms
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters

''' <summary>
''' The record forms of the Windows program (W4 to W14), driven through frmMain's toolbar as a user
''' drives them. Each job runs in FormsHost.exe beside this assembly (frmMain finds its layout and
''' database from the running program's path) on a copy of the database in a subfolder here, which
''' frmMain finds before the repository's Data folder. The display's windows are shared with
''' WinUITests, so the two classes do not run at once.
''' </summary>
<Collection("Display")>
Public Class FormsTests

    ''' <summary>
    ''' CodeBase is a URI, so it is turned into a local path. The test assembly's folder holds
    ''' FormsHost.exe and the FormsData copy.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.GetDirectoryName(New Uri(GetType(FormsTests).Assembly.CodeBase).LocalPath)

    Private Shared Sub Run(ByVal strJob As String)
        ' Each job starts from a fresh copy of the database, which overwrites the copy left by the
        ' previous job.
        Directory.CreateDirectory(Path.Combine(Dir, "FormsData"))
        File.Copy(LayoutTests.RepoPath("Data", "nwind.mdb"), Path.Combine(Dir, "FormsData", "nwind.mdb"), True)
        ' The job name is the only argument, and FormsHost hands it to Host. Standard error is
        ' redirected so a failing job's exception text becomes the assert message.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Dir, "FormsHost.exe") & """ " & strJob) With {.UseShellExecute = False, .RedirectStandardError = True}
        ' With MONO_IOMAP set to all, Mono matches file paths regardless of case and backslashes.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' A home of its own, so the file dialog's last folder and the saved filters start anew.
        Dim strHome As String = Path.Combine(Dir, "FormsData", "home")
        If Directory.Exists(strHome) Then Directory.Delete(strHome, True)
        ' CreateDirectory returns the new folder, and its full path becomes the child's HOME.
        psi.EnvironmentVariables("HOME") = Directory.CreateDirectory(strHome).FullName
        Using p As Process = Process.Start(psi)
            ' Standard error is read to its end before waiting, so the child cannot stall on a
            ' full pipe.
            Dim strErr As String = p.StandardError.ReadToEnd
            ' The job must end within 120000 ms, that is two minutes.
            Assert.True(p.WaitForExit(120000))
            Assert.True(p.ExitCode = 0, strErr)
        End Using
    End Sub

#Region "In FormsHost"
    ''' <summary>
    ''' Holds the main form of the host process. Host sets it once, and every helper below acts on
    ''' it.
    ''' </summary>
    Private Shared F As frmMain
    ''' <summary>
    ''' Holds one action for each modal form, in the order the forms appear. A modal form that shows
    ''' up with the queue empty makes Dequeue throw.
    ''' </summary>
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' Collects the text of each message box in the order they appear, for jobs to check.
    ''' </summary>
    Private Shared ReadOnly Messages As New List(Of String)

    ''' <summary>Shows frmMain, runs the job once it is shown, answers each modal form with the next queued action.</summary>
    Public Shared Sub Host(ByVal strJob As String)
        ' A modal form blocks the job's code until it closes. The timer's ticks still arrive
        ' through the modal form's message loop, so they are what answers it.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, AddressOf Answer
        F = New frmMain
        ' BeginInvoke puts off the job until the Shown handlers have finished, and the job then
        ' runs on the UI thread.
        AddHandler F.Shown, Sub() F.BeginInvoke(Sub()
                                                     tmr.Start()
                                                     Try
                                                         ' strJob must name a Public Shared method of this
                                                         ' class that takes no arguments.
                                                         GetType(FormsTests).GetMethod(strJob).Invoke(Nothing, Nothing)
                                                     Catch ex As Exception
                                                         ' Invoke wraps the job's exception, and
                                                         ' GetBaseException takes out the real failure for
                                                         ' Run's message. Exit code 1 fails the test.
                                                         Console.Error.WriteLine(ex.GetBaseException.ToString)
                                                         Environment.Exit(1)
                                                     End Try
                                                     ' This is reached only when the job returned without
                                                     ' throwing. It ends the process without closing
                                                     ' frmMain.
                                                     Environment.Exit(0)
                                                 End Sub)
        Application.Run(F)
    End Sub

    Private Shared Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' The forms are copied to a list, so forms that open or close during the loop do not
        ' disturb it.
        For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
            ' The Tag marks a form as answered, so each form gets one action even though the timer
            ' ticks every 100 ms. Message boxes are recognised by their type name.
            If fo.Visible AndAlso fo.Tag Is Nothing AndAlso (fo.Modal OrElse fo.GetType.Name = "MessageBoxForm") Then
                fo.Tag = "answered"
                ' A message box's text is read from its non-public msgbox_text field.
                If fo.GetType.Name = "MessageBoxForm" Then Messages.Add(CStr(fo.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fo)))
                Dim act As Action(Of Form) = Answers.Dequeue
                ' The action runs after this tick returns. It may open another modal form, which a
                ' later tick then answers.
                fo.BeginInvoke(Sub()
                                   Try
                                       act(fo)
                                   Catch ex As Exception
                                       Console.Error.WriteLine(ex.ToString)
                                       Environment.Exit(1)
                                   End Try
                               End Sub)
            End If
        Next
    End Sub

    ''' <summary>Clicks a toolbar button of frmMain.</summary>
    Private Shared Sub Tool(ByVal strKey As String)
        ' Single requires exactly one toolbar on frmMain and exactly one button with the key, and
        ' throws otherwise.
        Dim tb As ToolbarEx = F.Controls.OfType(Of ToolbarEx).Single
        Dim b As ToolBarButtonEx = tb.Buttons.OfType(Of ToolBarButtonEx).Single(Function(x) x.ButtonKey = strKey)
        ' The button must be visible and enabled, as for a user, and the assert message names the
        ' key.
        Assert.True(b.Visible AndAlso b.Enabled, strKey)
        Press(tb, b)
    End Sub

    Private Shared Sub Press(ByVal tb As ToolBar, ByVal b As ToolBarButton)
        ' Raises the toolbar's click as a real press would. DoEvents then lets the messages the
        ' click posted run before the job goes on.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(b)})
        Application.DoEvents()
    End Sub

    ''' <summary>Opens an object's list from the switchboard.</summary>
    Private Shared Function OpenList(ByVal strObject As String) As Form
        ' Calls frmMain's non-public switchboard loader with the object's name. The list it opens
        ' becomes the active MDI child.
        GetType(frmMain).GetMethod("tvSW_LoadObject", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {strObject})
        Return F.ActiveMdiChild
    End Function

    ''' <summary>Opens an object's list and its first row's form.</summary>
    Private Shared Function OpenForm(ByVal strObject As String) As Form
        OpenList(strObject)
        ' The Form button opens the record form for the list's current row, which is the first row
        ' just after opening.
        Tool("Form")
        Return F.ActiveMdiChild
    End Function

    Private Shared Sub DoubleClick(ByVal c As Object)
        ' Calls the control's protected OnDoubleClick, which raises its DoubleClick event.
        c.GetType.GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Ctl(ByVal frm As Control, ByVal strName As String) As Control
        ' The search includes nested controls, and the first match is taken.
        Return frm.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>Shows the control's tab page, sets its bound property and lets the binding take it, as leaving the box does.</summary>
    Private Shared Sub Type(ByVal frm As Control, ByVal strName As String, ByVal objValue As Object)
        Dim c As Control = Ctl(frm, strName)
        ' The control may sit directly on a tab page or inside a container on one, so both its
        ' parent and its grandparent are checked.
        For Each p As Control In {c.Parent, c.Parent.Parent}
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
        Next
        Application.DoEvents()
        ' Sets whichever property the first binding uses, such as Text, SelectedValue or Checked.
        CallByName(c, c.DataBindings(0).PropertyName, CallType.Let, objValue)
        ' Raising Validating is what makes the binding write the value back to its row.
        c.GetType.GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New System.ComponentModel.CancelEventArgs})
    End Sub

    ''' <summary>The object's row whose key has the value, loaded anew through its request class.</summary>
    Private Shared Function Db(ByVal strObject As String, ByVal strKey As String, ByVal objKey As Object) As DataRow
        ' CreateObjectEx builds the request class from the object's name, and frmMain's connect
        ' string makes it read the same database copy.
        Dim objReq As IRequestObject = CType(F.CreateObjectEx(strObject), IRequestObject)
        objReq.ConnectString = F.ConnectString
        ' The key is always compared as text, even for numeric keys such as 1 or 77. When no row
        ' matches, Db returns Nothing.
        objReq.Filters.Add(New CXRangeFilter With {.ColumnName = strKey, .Operator = ConditionOperator.Equal, .DataType = "System.String", .Value1 = objKey})
        Dim dt As DataTable = objReq.LoadDataSet.Tables(0)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function
#End Region

    <Fact>
    Public Sub EditSaveCancelRefreshOnTheCustomerForm()
        Run("EditSaveCancelRefresh")
    End Sub
    Public Shared Sub EditSaveCancelRefresh()
        Dim frm As Form = OpenForm("Customer")
        Assert.Equal("030-0074322", Ctl(frm, "mskPhone2").Text)
        ' Each caption stands left of its box on the box's row, and no box lies over another control.
        Dim colAll As List(Of Control) = All(frm).ToList
        For Each lbl As Control In colAll.Where(Function(c) c.Name.StartsWith("lbl"))
            ' A caption lblX pairs with the sibling whose name ends in the same text after its
            ' three-letter prefix, for example txtX. Single throws if there is no such box or more
            ' than one.
            Dim box As Control = colAll.Single(Function(c) c IsNot lbl AndAlso c.Parent Is lbl.Parent AndAlso c.Name.Substring(3) = lbl.Name.Substring(3))
            ' The caption must end before the box begins, and its top must lie within the upper
            ' half of the box's height.
            Assert.True(lbl.Right <= box.Left AndAlso lbl.Top >= box.Top AndAlso lbl.Top < box.Top + box.Height \ 2, lbl.Name)
            Assert.False(colAll.Any(Function(c) c IsNot box AndAlso c.Parent Is box.Parent AndAlso c.Bounds.IntersectsWith(box.Bounds)), box.Name)
        Next
        Tool("Edit")
        Type(frm, "txtCity", "Hamburg")
        Tool("Save")
        ' The saved city is read back from the database rather than from the form.
        Assert.Equal("Hamburg", Db("Customer", "CustomerID", "ALFKI")("City"))
        Type(frm, "txtCity", "Bremen")
        Tool("Cancel")
        ' Cancel drops the unsaved Bremen, and the form shows the stored Hamburg again.
        Assert.Equal("Hamburg", Ctl(frm, "txtCity").Text)
        Tool("Browse")
        Tool("Refresh")
        ' Refresh reloads from the database, and the form is no longer marked as changed.
        Assert.Equal("Hamburg", Ctl(frm, "txtCity").Text)
        Assert.False(CType(frm, CXWinFormBase).IsDirty)
    End Sub

    <Fact>
    Public Sub NewAndDeleteOnTheCustomerForm()
        Run("NewAndDelete")
    End Sub
    Public Shared Sub NewAndDelete()
        ' Double-clicking the list grid opens the record form for its row.
        DoubleClick(Ctl(OpenList("Customer"), "gdList"))
        Tool("Edit")
        Tool("New")
        Dim frm As Form = F.ActiveMdiChild
        Type(frm, "txtCustomerID", "NEWCO")
        Type(frm, "txtCompanyName", "New Company")
        Tool("Save")
        Assert.Equal("New Company", Db("Customer", "CustomerID", "NEWCO")("CompanyName"))
        Tool("Delete")
        ' The delete reaches the database only with the Save that follows it.
        Tool("Save")
        Assert.Null(Db("Customer", "CustomerID", "NEWCO"))
    End Sub

    <Fact>
    Public Sub ClosingAChangedFormAsks()
        Run("ClosePrompt")
    End Sub
    Public Shared Sub ClosePrompt()
        OpenForm("Customer")
        Tool("Close")
        ' Closing a form with no changes shows no message box.
        Assert.Empty(Messages)
        Dim frm As Form = OpenForm("Customer")
        Tool("Edit")
        Type(frm, "txtCity", "Leipzig")
        ' Answers the record-changed prompt with Yes, which saves before closing.
        Answers.Enqueue(Sub(m) m.Controls.OfType(Of Button).Single(Function(b) b.Text = "Yes").PerformClick())
        Tool("Close")
        Assert.Equal(F.LoadResString("ID_msg_RecordChanged"), Messages.Single)
        Assert.Equal("Leipzig", Db("Customer", "CustomerID", "ALFKI")("City"))
        ' A save that fails (a key already stored) keeps the form open with its edits.
        frm = OpenForm("Customer")
        Tool("Edit")
        ' BONAP is another stored customer's key, so the save on close fails.
        Type(frm, "txtCustomerID", "BONAP")
        Answers.Enqueue(Sub(m) m.Controls.OfType(Of Button).Single(Function(b) b.Text = "Yes").PerformClick())
        ' The second answer presses the only button of the message box that reports the failure.
        Answers.Enqueue(Sub(m) m.Controls.OfType(Of Button).Single.PerformClick())
        Tool("Close")
        ' Three messages in all: one from the first close, then the prompt and the failure report
        ' from this one.
        Assert.Equal(3, Messages.Count)
        Assert.False(frm.IsDisposed)
        Assert.Equal("BONAP", Ctl(frm, "txtCustomerID").Text)
    End Sub

    Private Shared Sub Search(ByVal frmSearch As Form, ByVal strCaption As String, ByVal strValue As String)
        ' Finds the field by its caption on the visible page. Its controls are the caption (0),
        ' the operator combo (1) and the value box (2).
        Dim fld As Control = All(frmSearch).Single(Function(c) TypeOf c Is VelreLor.Windows.Forms.Search.CXSearchField AndAlso c.Parent.Visible AndAlso c.Controls(0).Text = strCaption)
        CType(fld.Controls(1), ComboBox).SelectedItem = "Equal"
        fld.Controls(2).Text = strValue
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        ' Yields every nested control, depth first, with each control before its own children.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>
    ''' Finds the non-public field named "_" plus the name, moving to base types until one declares
    ''' it.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal strName As String) As Object
        Dim t As Type = o.GetType
        Do Until t.GetField("_" & strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField("_" & strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Sub PressIn(ByVal frm As Control, ByVal strToolBar As String, ByVal intImage As Integer)
        Dim tb As ToolBar = CType(Field(frm, strToolBar), ToolBar)
        ' Presses the last button with the image index, or the last button of all when intImage is
        ' below zero.
        Press(tb, tb.Buttons.Cast(Of ToolBarButton).Last(Function(b) intImage < 0 OrElse b.ImageIndex = intImage))
    End Sub

    Private Shared Sub Click(ByVal frm As Object, ByVal strButton As String)
        CType(Field(frm, strButton), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub FindOnARecordFormGivesRowsToNavigate()
        Run("Navigate")
    End Sub
    Public Shared Sub Navigate()
        Dim frm As Form = OpenForm("Customer")
        ' The answer is queued before pressing Find, because the search form is modal and the job
        ' waits there until it closes.
        Answers.Enqueue(Sub(s)
                            PressIn(s, "tbMain", 0)
                            Click(s, "cmdOK")
                        End Sub)
        Tool("Find")
        Tool("Last")
        ' Last, Previous and First move through the rows the search returned.
        Assert.Equal("SEVES", Ctl(frm, "txtCustomerID").Text)
        Tool("Previous")
        Assert.Equal("GREAL", Ctl(frm, "txtCustomerID").Text)
        Tool("First")
        Assert.Equal("ALFKI", Ctl(frm, "txtCustomerID").Text)
        Dim tb As ToolbarEx = F.Controls.OfType(Of ToolbarEx).Single
        ' Previous is off on the first row.
        Assert.False(tb.Buttons.OfType(Of ToolBarButtonEx).Single(Function(b) b.ButtonKey = "Previous").Enabled)
        Tool("Next")
        Tool("Edit")
        Type(frm, "txtCity", "Paris")
        Assert.False(tb.Buttons.OfType(Of ToolBarButtonEx).Single(Function(b) b.ButtonKey = "Next").Enabled)
        Tool("Save")
        Assert.Equal("Paris", Db("Customer", "CustomerID", "BONAP")("City"))
        ' The save on BONAP leaves ALFKI's stored city unchanged.
        Assert.Equal("Berlin", Db("Customer", "CustomerID", "ALFKI")("City"))
        Tool("Close")
        ' Closing after a save asks nothing.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub FileQuitClosesTheProgram()
        Run("Quit")
    End Sub
    Public Shared Sub Quit()
        ' The menu item comes from frmMain's private field, and clicking it must dispose the form.
        CType(Field(F, "mnuFileQuit"), MenuItem).PerformClick()
        Assert.True(F.IsDisposed)
    End Sub

    <Fact>
    Public Sub LookupsShowNamesAndStoreKeys()
        Run("Lookups")
    End Sub
    Public Shared Sub Lookups()
        Dim frm As Form = OpenForm("Product")
        Dim cbo As ComboBox = CType(Ctl(frm, "cboSupplierID"), ComboBox)
        ' The combo shows the supplier's name while its SelectedValue holds the supplier's key.
        Assert.Equal(Db("Supplier", "SupplierID", cbo.SelectedValue)("CompanyName"), cbo.Text)
        Tool("Edit")
        Type(frm, "cboSupplierID", 2)
        Type(frm, "chkDiscontinued", True)
        Type(frm, "lstCategoryID", 3)
        Tool("Save")
        Dim row As DataRow = Db("Product", "ProductID", 1)
        ' The stored row holds the keys chosen, 2 and 3, not the names shown.
        Assert.Equal({2, 3}, {CInt(row("SupplierID")), CInt(row("CategoryID"))})
        Assert.True(CBool(row("Discontinued")))
    End Sub

    <Fact>
    Public Sub CustomerPromptOnTheOrderForm()
        Run("CustomerPrompt")
    End Sub
    Public Shared Sub CustomerPrompt()
        Dim frm As Form = OpenForm("Order")
        Tool("Edit")
        Answers.Enqueue(Sub(m)
                            Dim gd As System.Windows.Forms.DataGrid = CType(Ctl(m, "gdList"), System.Windows.Forms.DataGrid)
                            ' The prompt's grid starts on the order's current customer, ALFKI. The
                            ' answer moves to row 2 and closes the prompt with OK.
                            Assert.Equal("ALFKI", CType(gd.DataSource, DataView)(gd.CurrentRowIndex)("CustomerID"))
                            gd.CurrentRowIndex = 2
                            m.DialogResult = DialogResult.OK
                        End Sub)
        Click(Ctl(frm, "cpfCustomerID"), "cmdPrompt")
        Assert.Equal("GREAL", Ctl(frm, "cpfCustomerID").Text)
        Tool("Save")
        Assert.Equal("GREAL", Db("Order", "OrderID", 1)("CustomerID"))
        ' Date pickers show the date they hold.
        For Each dtp As DateTimePicker In {Ctl(frm, "dtpShippedDate"), Ctl(OpenForm("Employees"), "dtpBirthDate")}
            ' The text of each date picker must contain the year of the value it holds.
            Assert.Contains(dtp.Value.Year.ToString, dtp.Text)
        Next
    End Sub

    <Fact>
    Public Sub ChildGridsOpenAndDeleteTheirRows()
        Run("ChildGrids")
    End Sub
    Public Shared Sub ChildGrids()
        Dim frmCat As Form = OpenForm("Category")
        Tool("EditRow")
        ' The row form opened from the category form records that form as its Caller.
        Assert.Same(frmCat, CType(F.ActiveMdiChild, CXMdiChildForm).Caller)
        Dim frm As Form = OpenForm("Order")
        Tool("Edit")
        Answers.Enqueue(Sub(d)
                            ' The serial-number form's answer is queued inside the detail form's
                            ' answer, just before the double-click that opens it modally.
                            Answers.Enqueue(Sub(sn)
                                                Type(sn, "txtSerialNumber", "SN-NEW")
                                                Click(sn, "cmdOK")
                                            End Sub)
                            DoubleClick(Field(d, "gd__OrderDetailSN"))
                            Type(d, "txtQuantity", "77")
                            Click(d, "cmdOK")
                        End Sub)
        Tool("EditRow")
        Assert.NotNull(Db("OrderDetailSN", "SerialNumber", "SN-NEW"))
        ' The row is found by the quantity itself, so it exists only if 77 was saved.
        Assert.Equal(77, CInt(Db("OrderDetail", "Quantity", 77)("Quantity")))
        Dim dv As DataView = CType(CType(Field(frm, "gd__OrderDetail"), System.Windows.Forms.DataGrid).DataSource, DataView)
        Dim intRows As Integer = dv.Count
        Tool("DeleteRow")
        Tool("Save")
        Tool("Browse")
        Tool("Refresh")
        ' After the save and a reload, the detail grid has one row fewer than before the delete.
        Assert.Equal(intRows - 1, CType(CType(Field(frm, "gd__OrderDetail"), System.Windows.Forms.DataGrid).DataSource, DataView).Count)
    End Sub

    <Fact>
    Public Sub DialogsSaveOnApplyAndOK()
        Run("Dialogs")
    End Sub
    Public Shared Sub Dialogs()
        ' The shipper form opens as a modal form, so its answer is queued before OpenForm. Apply
        ' saves 111 at once, and No to the prompt on Cancel drops the 222.
        Answers.Enqueue(Sub(d)
                            Type(d, "txtPhone", "111")
                            Click(d, "cmdApply")
                            Assert.Equal("111", Db("Shipper", "ShipperID", 1)("Phone"))
                            Type(d, "txtPhone", "222")
                            Answers.Enqueue(Sub(m) m.Controls.OfType(Of Button).Single(Function(b) b.Text = "No").PerformClick())
                            Click(d, "cmdCancel")
                        End Sub)
        OpenForm("Shipper")
        ' Only the applied 111 was stored.
        Assert.Equal("111", Db("Shipper", "ShipperID", 1)("Phone"))
        Answers.Enqueue(Sub(d)
                            Type(d, "txtPhone", "333")
                            Click(d, "cmdOK")
                        End Sub)
        ' The Form button opens the shipper form again, and OK saves 333.
        Tool("Form")
        Assert.Equal("333", Db("Shipper", "ShipperID", 1)("Phone"))
    End Sub

    <Fact>
    Public Sub FindWithTwoOrPagesAndASavedFilter()
        Run("Find")
    End Sub
    Public Shared Sub Find()
        Dim gd As System.Windows.Forms.DataGrid = CType(Ctl(OpenList("Customer"), "gdList"), System.Windows.Forms.DataGrid)
        Answers.Enqueue(Sub(s)
                            Search(s, "City", "London")
                            ' The last toolbar button of tbPages adds a second page, and the
                            ' Country condition goes on that page.
                            PressIn(s, "tbPages", -1)
                            Search(s, "Country", "Germany")
                            Answers.Enqueue(Sub(v)
                                                CType(Field(v, "txtName"), TextBox).Text = "FormsTests"
                                                Click(v, "cmdOK")
                                            End Sub)
                            ' The button with image 3 opens a form asking for a name, which the
                            ' nested answer gives as FormsTests before the filter is saved.
                            PressIn(s, "tbMain", 3)
                            Click(s, "cmdOK")
                        End Sub)
        Tool("Find")
        ' The rows are sorted before the check, so the test does not depend on grid order. One
        ' customer matches each page, so the pages act as alternatives.
        Assert.Equal({"ALFKI", "SEVES"}, CType(gd.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CStr(r("CustomerID"))).OrderBy(Function(x) x))
        Answers.Enqueue(Sub(s)
                            PressIn(s, "tbMain", 0)
                            Answers.Enqueue(Sub(o)
                                                CType(Field(o, "lstFilters"), ListBox).SelectedItem = "FormsTests"
                                                Click(o, "cmdOK")
                                            End Sub)
                            ' The button with image 1 opens the list of saved filters, where the
                            ' answer picks FormsTests.
                            PressIn(s, "tbMain", 1)
                            Click(s, "cmdOK")
                        End Sub)
        Tool("Find")
        ' The saved filter, loaded again, gives the same two rows.
        Assert.Equal(2, CType(gd.DataSource, DataView).Count)
    End Sub

    <Fact>
    Public Sub PictureFromAFileClearedCutAndPasted()
        Run("Pictures")
    End Sub
    Public Shared Sub Pictures()
        Dim strFile As String = Path.Combine(Dir, "FormsData", "picture.bmp")
        Using bmp As New Bitmap(4, 3)
            ' Writes a 4 by 3 bitmap for the file form to load.
            bmp.Save(strFile, Imaging.ImageFormat.Bmp)
        End Using
        Dim frm As Form = OpenForm("Category")
        Dim pic As VelreLor.Windows.Controls.CXPicture = CType(Ctl(frm, "picPicture_"), VelreLor.Windows.Controls.CXPicture)
        ' Each call reads the stored picture anew from the database.
        Dim Picture As Func(Of Object) = Function() Db("Category", "CategoryID", 1)("Picture")
        Tool("Edit")
        ' The answer for the file form is queued before the button that opens it.
        Answers.Enqueue(Sub(d) OpenFile(d, strFile))
        ' A file the user may only read: root writes past its mode bits, not past the immutable flag.
        Dim Chattr As Action(Of String) = Sub(s) Process.Start(New ProcessStartInfo("chattr", s & " """ & strFile & """") With {.UseShellExecute = False}).WaitForExit()
        Chattr("+i")
        Try
            PressIn(pic, "tbMain", 0)
        Finally
            ' The flag is cleared even if the load fails, so the file can be read below and
            ' written over by later jobs.
            Chattr("-i")
        End Try
        Tool("Save")
        ' The stored bytes must equal the file's bytes exactly.
        Assert.Equal(File.ReadAllBytes(strFile), CType(Picture(), Byte()))
        Tool("Browse")
        Tool("Refresh")
        Assert.Equal(New Size(5, 4), pic.Controls.Find("PictureBox1", True)(0).Size)
        Tool("Edit")
        PressIn(pic, "tbMain", 2)
        Tool("Save")
        ' The button with image 2 clears the picture, and the save stores DBNull.
        Assert.IsType(Of DBNull)(Picture())
        ' Copy with no picture shown leaves the cut one on the clipboard.
        PressIn(pic, "tbMain", 3)
        PressIn(pic, "tbMain", 4)
        Tool("Save")
        Assert.IsType(Of Byte())(Picture())
    End Sub

    <Fact>
    Public Sub GridColumnEditorsWriteTheirValues()
        Run("GridEditors")
    End Sub
    Public Shared Sub GridEditors()
        Dim gd As System.Windows.Forms.DataGrid = CType(Ctl(OpenList("Order"), "gdList"), System.Windows.Forms.DataGrid)
        Tool("Edit")
        gd.CurrentCell = New DataGridCell(2, 2)
        ' Moving into the cell shows the column's combo editor, which is the only visible combo in
        ' the grid.
        Dim cbo As ComboBox = gd.Controls.OfType(Of ComboBox).Single(Function(c) c.Visible)
        cbo.SelectedValue = 1
        ' Leaving the cell writes the combo's value into the row.
        gd.CurrentCell = New DataGridCell(0, 0)
        Tool("Save")
        Assert.Equal(1, CInt(Db("Order", "OrderID", 3)("EmployeeID")))
        ' A lookup cell that was empty takes the item chosen.
        gd = CType(Ctl(OpenList("Employees"), "gdList"), System.Windows.Forms.DataGrid)
        Tool("Edit")
        ' Column 16 of the first employee holds the lookup that the Db check reads as ReportsTo.
        gd.CurrentCell = New DataGridCell(0, 16)
        gd.Controls.OfType(Of ComboBox).Single(Function(c) c.Visible).SelectedValue = 2
        gd.CurrentCell = New DataGridCell(1, 0)
        Tool("Save")
        Assert.Equal(2, CInt(Db("Employees", "EmployeeID", 1)("ReportsTo")))
        gd = CType(Ctl(OpenList("Category"), "gdList"), System.Windows.Forms.DataGrid)
        Tool("Edit")
        Dim strFile As String = Path.Combine(Dir, "FormsData", "picture.bmp")
        Using bmp As New Bitmap(4, 3)
            bmp.Save(strFile, Imaging.ImageFormat.Bmp)
        End Using
        ' Button 0 loads the file through the file form, and button 2 clears the picture. After
        ' each save, the stored Picture is bytes only for button 0.
        For Each intButton As Integer In {0, 2}
            gd.CurrentCell = New DataGridCell(0, 3)
            If intButton = 0 Then Answers.Enqueue(Sub(d) OpenFile(d, strFile))
            Press(gd.Controls.OfType(Of ToolBar).Single, gd.Controls.OfType(Of ToolBar).Single.Buttons(intButton))
            ' Moving to another cell commits the picture cell before Save.
            gd.CurrentCell = New DataGridCell(1, 1)
            Tool("Save")
            Assert.Equal(intButton = 0, TypeOf Db("Category", "CategoryID", 1)("Picture") Is Byte())
        Next
    End Sub

    Private Shared Sub OpenFile(ByVal frmDialog As Form, ByVal strFile As String)
        ' The file-name box is the first editable drop-down combo. The Open button is matched with
        ' its "&" access-key marker removed.
        All(frmDialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
        All(frmDialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

End Class
