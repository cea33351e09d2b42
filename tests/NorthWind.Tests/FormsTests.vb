Imports System.IO
Imports NorthWindUI
Imports VelreLor.Windows.Forms
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.Filters

''' <summary>
''' The record forms of the Windows program (W4 to W13), driven through frmMain's toolbar as a user
''' drives them. Each job runs in FormsHost.exe beside this assembly (frmMain finds its layout and
''' database from the running program's path) on a copy of the database in a subfolder here, which
''' frmMain finds before the repository's Data folder.
''' </summary>
Public Class FormsTests

    Private Shared ReadOnly Dir As String = Path.GetDirectoryName(New Uri(GetType(FormsTests).Assembly.CodeBase).LocalPath)

    Private Shared Sub Run(ByVal strJob As String)
        Directory.CreateDirectory(Path.Combine(Dir, "FormsData"))
        File.Copy(Path.Combine(Dir, "..", "..", "..", "..", "..", "Data", "nwind.mdb"), Path.Combine(Dir, "FormsData", "nwind.mdb"), True)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Dir, "FormsHost.exe") & """ " & strJob) With {.UseShellExecute = False, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim strErr As String = p.StandardError.ReadToEnd
            Assert.True(p.WaitForExit(120000))
            Assert.True(p.ExitCode = 0, strErr)
        End Using
    End Sub

#Region "In FormsHost"
    Private Shared F As frmMain
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Shared ReadOnly Messages As New List(Of String)

    ''' <summary>Shows frmMain, runs the job once it is shown, answers each modal form with the next queued action.</summary>
    Public Shared Sub Host(ByVal strJob As String)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, AddressOf Answer
        F = New frmMain
        AddHandler F.Shown, Sub() F.BeginInvoke(Sub()
                                                     tmr.Start()
                                                     Try
                                                         GetType(FormsTests).GetMethod(strJob).Invoke(Nothing, Nothing)
                                                     Catch ex As Exception
                                                         Console.Error.WriteLine(ex.GetBaseException.ToString)
                                                         Environment.Exit(1)
                                                     End Try
                                                     Environment.Exit(0)
                                                 End Sub)
        Application.Run(F)
    End Sub

    Private Shared Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
            If fo.Visible AndAlso fo.Tag Is Nothing AndAlso (fo.Modal OrElse fo.GetType.Name = "MessageBoxForm") Then
                fo.Tag = "answered"
                If fo.GetType.Name = "MessageBoxForm" Then Messages.Add(CStr(fo.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fo)))
                Dim act As Action(Of Form) = Answers.Dequeue
                fo.BeginInvoke(Sub() act(fo))
            End If
        Next
    End Sub

    ''' <summary>Clicks a toolbar button of frmMain.</summary>
    Private Shared Sub Tool(ByVal strKey As String)
        Dim tb As ToolbarEx = F.Controls.OfType(Of ToolbarEx).Single
        Dim b As ToolBarButtonEx = tb.Buttons.OfType(Of ToolBarButtonEx).Single(Function(x) x.ButtonKey = strKey)
        Assert.True(b.Visible AndAlso b.Enabled, strKey)
        Press(tb, b)
    End Sub

    Private Shared Sub Press(ByVal tb As ToolBar, ByVal b As ToolBarButton)
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(b)})
        Application.DoEvents()
    End Sub

    ''' <summary>Opens an object's list from the switchboard and its first row's form.</summary>
    Private Shared Function OpenForm(ByVal strObject As String) As Form
        GetType(frmMain).GetMethod("tvSW_LoadObject", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {strObject})
        Tool("Form")
        Return F.ActiveMdiChild
    End Function

    Private Shared Function Ctl(ByVal frm As Control, ByVal strName As String) As Control
        Return frm.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>Shows the control's tab page, sets its text and lets its bindings take it, as leaving the box does.</summary>
    Private Shared Sub Type(ByVal frm As Control, ByVal strName As String, ByVal strText As String)
        Dim c As Control = Ctl(frm, strName)
        For Each p As Control In {c.Parent, c.Parent.Parent}
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
        Next
        Application.DoEvents()
        c.Text = strText
        For Each b As Binding In c.DataBindings
            b.WriteValue()
        Next
    End Sub

    ''' <summary>The object's row whose key has the value, loaded anew through its request class.</summary>
    Private Shared Function Db(ByVal strObject As String, ByVal strKey As String, ByVal objKey As Object) As DataRow
        Dim objReq As IRequestObject = CType(F.CreateObjectEx(strObject), IRequestObject)
        objReq.ConnectString = F.ConnectString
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
        Tool("Edit")
        Type(frm, "txtCity", "Hamburg")
        Tool("Save")
        Assert.Equal("Hamburg", Db("Customer", "CustomerID", "ALFKI")("City"))
        Type(frm, "txtCity", "Bremen")
        Tool("Cancel")
        Assert.Equal("Hamburg", Ctl(frm, "txtCity").Text)
        Tool("Browse")
        Tool("Refresh")
        Assert.Equal("Hamburg", Ctl(frm, "txtCity").Text)
        Assert.False(CType(frm, CXWinFormBase).IsDirty)
    End Sub

    <Fact>
    Public Sub NewAndDeleteOnTheCustomerForm()
        Run("NewAndDelete")
    End Sub
    Public Shared Sub NewAndDelete()
        OpenForm("Customer")
        Tool("Edit")
        Tool("New")
        Dim frm As Form = F.ActiveMdiChild
        Type(frm, "txtCustomerID", "NEWCO")
        Type(frm, "txtCompanyName", "New Company")
        Tool("Save")
        Assert.Equal("New Company", Db("Customer", "CustomerID", "NEWCO")("CompanyName"))
        Tool("Delete")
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
        Assert.Empty(Messages)
        Dim frm As Form = OpenForm("Customer")
        Tool("Edit")
        Type(frm, "txtCity", "Leipzig")
        Answers.Enqueue(Sub(m) m.Controls.OfType(Of Button).Single(Function(b) b.Text = "Yes").PerformClick())
        Tool("Close")
        Assert.Equal(F.LoadResString("ID_msg_RecordChanged"), Messages.Single)
        Assert.Equal("Leipzig", Db("Customer", "CustomerID", "ALFKI")("City"))
    End Sub

End Class
