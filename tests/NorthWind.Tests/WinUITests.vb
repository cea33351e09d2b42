Imports NorthWindUI
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Windows.Forms

' The Windows Forms program NorthWindUI as the README starts it (P2, W1, W3), and the names
' frmMain joins its request classes and forms by. Needs a display and xdotool.
<Collection("Display")>
Public Class WinUITests

    Private Shared Function XDoTool(ByVal strArgs As String) As String
        Dim objInfo As New ProcessStartInfo("xdotool", strArgs)
        objInfo.UseShellExecute = False
        objInfo.RedirectStandardOutput = True
        Using objProcess As Process = Process.Start(objInfo)
            XDoTool = objProcess.StandardOutput.ReadToEnd.Trim
            objProcess.WaitForExit()
        End Using
    End Function

    ''' <summary>
    ''' Waits up to intTries half seconds for more than intBefore windows named strName; returns the last one's id.
    ''' </summary>
    Private Shared Function WaitWindow(ByVal strName As String, ByVal objProcess As Process, Optional ByVal intBefore As Integer = 0, Optional ByVal intTries As Integer = 40) As String
        For intTry As Integer = 1 To intTries
            Dim strIds() As String = XDoTool("search --name ""^" & strName & "$""").Split(CChar(vbLf))
            If strIds(0) <> "" And strIds.Length > intBefore Then Return strIds(strIds.Length - 1)
            If objProcess.HasExited Then Return ""
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub ProgramStartsAndASwitchboardEntryOpensItsList()
        ' frmMain_Load finds ui/NorthWind.xml and Data/nwind.mdb above the program's folder; when it
        ' throws, Mono ends the program.
        Dim objInfo As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NorthWindUI.exe") & """")
        objInfo.UseShellExecute = False
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        objInfo.RedirectStandardError = True
        Using objProcess As Process = Process.Start(objInfo)
            ' What the program wrote on its way out goes into a failure's message.
            Dim sbErr As New Text.StringBuilder
            AddHandler objProcess.ErrorDataReceived, Sub(s, e) sbErr.AppendLine(e.Data)
            objProcess.BeginErrorReadLine()
            Try
                ' The title comes from the layout and the string table.
                Dim strMain As String = WaitWindow("NorthWind", objProcess)
                Assert.True(strMain <> "", sbErr.ToString)
                Dim strBar As String = WaitWindow("ExplorerBar1", objProcess)
                Dim strIds As String = XDoTool("search --name ""^Customers$""")
                Dim strList As String = ""
                ' The bar's window comes before its entries, so a click that opens nothing is repeated.
                For intClick As Integer = 1 To 10
                    ' Other tests' windows may lie over it.
                    XDoTool("windowraise " & strMain)
                    ' Customer is the first entry of the second group (Sales), under three Products entries.
                    XDoTool("mousemove --window " & strBar & " 40 142 click 1")
                    ' The list is titled from the layout only after its rows have loaded.
                    strList = WaitWindow("Customers", objProcess, If(strIds = "", 0, strIds.Split(CChar(vbLf)).Length), 4)
                    If strList <> "" Then Exit For
                Next
                Assert.True(strList <> "", sbErr.ToString)
                Assert.False(objProcess.HasExited)
            Finally
                Try
                    objProcess.Kill()
                Catch
                End Try
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub EveryLayoutObjectHasARequestClassAndAForm()
        Dim objLayout As New CXLayoutFile
        objLayout.LoadLayout(LayoutTests.RepoPath("ui", "NorthWind.xml"))
        Using f As New frmMain
            For Each de As DictionaryEntry In objLayout.CXObjectLays
                Dim strName As String = CType(de.Value, CXObjectLay).Name
                Assert.IsAssignableFrom(Of IRequestObject)(f.CreateObjectEx(strName))
                Assert.True(GetType(CXDataForm).IsAssignableFrom(GetType(frmMain).Assembly.GetType(f.ApplicationName & "UI.frm" & strName)), strName)
            Next
        End Using
    End Sub

    Private Class frmRows
        Inherits CXMdiChildForm
        Public Overrides ReadOnly Property ObjectName As String = "Product"
    End Class

    <Fact>
    Public Sub OnlyANewValueOrADeletedRowMakesARecordFormDirty()
        Dim ds As New DataSet
        ds.Tables.Add("Product").Columns.Add("ProductID", GetType(Integer))
        ds.Tables(0).Columns.Add("ProductName")
        ds.Tables(0).Rows.Add(1)
        ds.Tables(0).Rows.Add(2)
        ds.AcceptChanges()
        Using f As New frmRows
            f.Initialize(New WinLibTests.TestApp, ds, 0, Nothing)
            ' Mono's bindings write every control's value back when a form closes, an empty column as "".
            ds.Tables(0).Rows(0)("ProductID") = 1
            ds.Tables(0).Rows(0)("ProductName") = ""
            Assert.False(f.IsDirty)
            ds.Tables(0).Rows(1).Delete()
            Assert.True(f.IsDirty)
        End Using
    End Sub

End Class
