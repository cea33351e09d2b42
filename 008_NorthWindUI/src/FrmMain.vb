' Serves as the application's entry point and MDI main window, and implements IMainApp so that
' child forms and controls can call back for resources, the connection string, the layout, prompt
' dialogs and forms created by name. On load it finds the Access database and the "ui" folder by
' walking up from the executable's folder, then builds the lookup and the layout before handing
' itself to the toolbar, tree and InitializeApp. Query objects and forms are created by reflection
' from a bare object name. The tree raises LoadObject to open a list form or reuse an open one.
' The toolbar follows the active child through MdiChildActivate, which is also hooked to each
' child's Closed event.
Imports System.IO
Imports VelreLor.Windows
Imports VelreLor.Common.UserInterface
Imports NorthWind.NorthWindQueryObjects
Public Class frmMain
    Implements VelreLor.Windows.Forms.IMainApp

    ''' <summary>
    ''' STAThread is required by Windows Forms. Application.Run blocks until this form closes, and
    ''' closing it ends the program.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each manager reads the embedded resources of this assembly under the given base name. The
    ''' icon and title names are taken from the layout file.
    ''' </summary>
    Private mIconResMgr As New Resources.ResourceManager("NorthWindUI.IconImages", GetType(frmMain).Module.Assembly)
    Private mBMPResMgr As New Resources.ResourceManager("NorthWindUI.BmpImages", GetType(frmMain).Module.Assembly)
    Private mStringResMgr As New Resources.ResourceManager("NorthWindUI.StringTable", GetType(frmMain).Module.Assembly)
    Private mobjLayout As CXLayoutFile
    Private mobjLookupObject As Lookup
    ''' <summary>
    ''' Holds the tree width taken just before the tree is hidden, so the toolbar can restore it
    ''' when the tree is shown again.
    ''' </summary>
    Private mlngSWPos As Integer

    Private Function GetDBPath() As String
        Dim objDirInfo As DirectoryInfo
        Dim tmpdir As DirectoryInfo
        ' The search starts at the folder that holds the executable, the Parent of the
        ' executable's path.
        tmpdir = New DirectoryInfo(Application.ExecutablePath).Parent
        Do Until tmpdir Is Nothing
            For Each objDirInfo In tmpdir.GetDirectories
                ' Only subfolders of each level are searched, not the level itself, so the file is
                ' found as <level>\<subfolder>\nwind.mdb. The nearest level up from the program's
                ' folder wins.
                If File.Exists(objDirInfo.FullName + "\nwind.mdb") Then
                    Return objDirInfo.FullName + "\nwind.mdb"
                End If
            Next
            tmpdir = tmpdir.Parent
        Loop
        ' An empty result leaves ConnectString with an empty Data Source.
        Return ""
    End Function

    Private Function GetXMLDirectory() As String
        Dim tmpdir As DirectoryInfo
        Dim objDirInfo As DirectoryInfo

        tmpdir = New DirectoryInfo(Application.ExecutablePath).Parent
        Do Until tmpdir Is Nothing
            For Each objDirInfo In tmpdir.GetDirectories
                If LCase(objDirInfo.Name) = "ui" Then
                    Return objDirInfo.FullName
                End If
            Next
            tmpdir = tmpdir.Parent
        Loop
        ' With no match, the layout path becomes "\NorthWind.xml".
        Return ""
    End Function

    Private Sub LoadMenus()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reading ConnectString runs the database folder search here, before any form can ask for
        ' LookupObject.
        mobjLookupObject = New Lookup(ConnectString)
        mobjLayout = New CXLayoutFile
        ' The layout must be loaded before ProgramIcon and ProgramTitle are read below.
        mobjLayout.LoadLayout(GetXMLDirectory & "\" & ApplicationName & ".xml")
        tbMain.Initialize(Me)
        LoadMenus()
        ' A failed icon or title lookup is swallowed, so the form keeps its default and loading
        ' goes on.
        Try
            Me.Icon = LoadResIcon(mobjLayout.ProgramIcon)
        Catch
        End Try
        Try
            Me.Text = LoadResString(mobjLayout.ProgramTitle)
        Catch
        End Try

        tvSW.Initialize(Me)
        InitializeApp(Me)
    End Sub


    'The quickest way to resize a TreeView in code is to exploit the Dock
    'property of the treeview: simply dock it at Left. Docking scales the
    'control to the full height of the parent form. Because the splitter is
    'also docked at Left. it cannot be placed to left of the treeview.
    'Therefore, you must only resize the treeview in this project (the splitter
    'automatically resizes the treeview)
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ''Resize treeview
        tvSW.Width = splMain.Left

    End Sub

    'Method for loading resource bitmaps
    Public Function LoadResBMP(ByVal ResName As String) As Image Implements VelreLor.Windows.Forms.IMainApp.LoadResBMP
        ' GetObject returns Nothing for an unknown name, and the result is converted implicitly to
        ' the declared return type.
        LoadResBMP = mBMPResMgr.GetObject(ResName)
    End Function

    'Method for loading resource icons
    Public Function LoadResIcon(ByVal ResName As String) As Icon Implements VelreLor.Windows.Forms.IMainApp.LoadResIcon
        LoadResIcon = mIconResMgr.GetObject(ResName)
    End Function

    Public Function LoadResString(ByVal ResName As String) As String Implements VelreLor.Windows.Forms.IMainApp.LoadResString
        LoadResString = mStringResMgr.GetObject(ResName)
    End Function

    ''' <summary>
    ''' vntReturn must have at least two elements. On OK, index 0 gets the selected row's
    ''' BoundProperty value and index 1 its ReplaceProperty value. On Cancel, or on an exception
    ''' whose message is shown, the function returns False.
    ''' </summary>
    Public Function CallPromptForm(ByVal ObjectName As String, ByVal BoundProperty As String, ByVal ReplaceProperty As String, ByRef vntReturn() As Object) As Boolean Implements VelreLor.Windows.Forms.IMainApp.CallPromptForm
        Dim f As New frmObjectModal

        Try
            With f
                .InitializeEx(Me, ObjectName, BoundProperty, ReplaceProperty, vntReturn)
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    vntReturn(0) = .SelectedGridRow(BoundProperty)
                    vntReturn(1) = .SelectedGridRow(ReplaceProperty)
                    CallPromptForm = True
                Else
                    CallPromptForm = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Placed after the Try block, so the dialog is disposed both after a normal return and
        ' after a caught exception.
        f.Dispose()
    End Function


    Private Sub frmMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate
        ' ActiveMdiChild is Nothing once the last child has closed, and then the toolbar is
        ' activated with Nothing. A child that does not implement IDataForm makes the cast throw.
        tbMain.Activate(CType(Me.ActiveMdiChild, VelreLor.Windows.Forms.IDataForm))
    End Sub


    Public ReadOnly Property ApplicationName() As String Implements VelreLor.Windows.Forms.IMainApp.ApplicationName
        Get
            Return "NorthWind"
        End Get
    End Property

    Public ReadOnly Property ConnectString() As String Implements VelreLor.Windows.Forms.IMainApp.ConnectString
        Get
            ' GetDBPath is called on every read, so each read rescans the folders.
            Return "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & GetDBPath() & ";Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
        End Get
    End Property

    Public ReadOnly Property LookupObject() As Object Implements VelreLor.Windows.Forms.IMainApp.LookupObject
        Get
            Return mobjLookupObject
        End Get
    End Property
    Public Function GetLayout() As VelreLor.Common.UserInterface.CXLayoutFile Implements VelreLor.Windows.Forms.IMainApp.GetLayout
        Return mobjLayout
    End Function
    ''' <summary>
    ''' Example: "Customers" builds the type name "NorthWind.NorthWindQueryObjects.CustomersReq" in
    ''' the assembly that holds CXSharedDBFunctions. An unknown name makes CreateInstance return
    ''' Nothing.
    ''' </summary>
    Public Function CreateObjectEx(ByVal ObjectName As String) As Object Implements VelreLor.Windows.Forms.IMainApp.CreateObjectEx
        Dim objSharedDBFunctionsAssembly As System.Reflection.Assembly
        objSharedDBFunctionsAssembly = GetType(NorthWind.CXSharedDBFunctions).Module.Assembly
        Return objSharedDBFunctionsAssembly.CreateInstance(Me.ApplicationName + "." + Me.ApplicationName + "QueryObjects." + ObjectName + "Req")
    End Function

    ''' <summary>
    ''' Example: "Orders" creates "NorthWindUI.frmOrders" from this assembly. A DataSet param is
    ''' passed on with the position and request object; any other param is cast to String. MDI
    ''' children are shown modeless. Every other form is treated as a CXDialogForm, shown modally,
    ''' and refreshes the calling grid on OK. On any error the message is shown and Nothing is
    ''' returned.
    ''' </summary>
    Public Function LoadForm(ByVal ObjectName As String, ByVal param As Object, Optional ByVal lngPos As Long = 0, Optional ByVal ReqObject As System.ICloneable = Nothing, Optional ByVal GridCaller As VelreLor.Windows.Forms.CXWinFormBase = Nothing) As VelreLor.Windows.Forms.CXWinFormBase Implements VelreLor.Windows.Forms.IMainApp.LoadForm
        Dim objUIAssembly As System.Reflection.Assembly
        Dim objUI As Object

        objUIAssembly = GetType(frmMain).Module.Assembly
        Try
            objUI = objUIAssembly.CreateInstance(Me.ApplicationName + "UI.frm" + ObjectName)
            If TypeOf param Is System.Data.DataSet Then
                CType(objUI, VelreLor.Windows.Forms.CXDataForm).Initialize(Me, CType(param, System.Data.DataSet), lngPos, ReqObject)
            Else
                CType(objUI, VelreLor.Windows.Forms.CXDataForm).Initialize(Me, CType(param, String))
            End If
            If TypeOf objUI Is VelreLor.Windows.Forms.CXMdiChildForm Then
                ' MdiParent must be set before Show so that the form opens inside this window.
                CType(objUI, VelreLor.Windows.Forms.CXMdiChildForm).MdiParent = Me
                ' Mono raises no MdiChildActivate when a child closes, so the toolbar follows on Closed.
                AddHandler CType(objUI, VelreLor.Windows.Forms.CXMdiChildForm).Closed, AddressOf frmMain_MdiChildActivate
                CType(objUI, VelreLor.Windows.Forms.CXMdiChildForm).Caller = GridCaller
                CType(objUI, VelreLor.Windows.Forms.CXMdiChildForm).Show()
            Else
                CType(objUI, VelreLor.Windows.Forms.CXDialogForm).Editable = True
                If CType(objUI, VelreLor.Windows.Forms.CXDialogForm).ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    If Not (GridCaller Is Nothing) Then GridCaller.RefreshData(False)
                End If
            End If
            ' For a dialog this runs only after the dialog has closed.
            LoadForm = objUI
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only buttons flagged as main-menu buttons are handled. "Main" shows or hides the splitter
    ''' and tree according to the button's pushed state.
    ''' </summary>
    Private Sub tbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMain.ButtonClick
        Dim b As ToolBarButtonEx

        b = CType(e.Button, ToolBarButtonEx)
        If b.IsMainMenu Then
            Select Case b.ButtonKey
                Case "Main"
                    ' The width is saved only while the tree is visible, so a second hide does not
                    ' overwrite it.
                    If tvSW.Visible Then mlngSWPos = tvSW.Width
                    splMain.Visible = b.Pushed
                    tvSW.Visible = b.Pushed
                    ' Moving the splitter raises splMain_Move, which sets the tree width to the
                    ' restored value.
                    If tvSW.Visible Then splMain.Left = mlngSWPos
                Case "Quit"
                    Me.Close()
            End Select
        End If
    End Sub

    Private Sub mnuFileQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the tree's right edge on the splitter after each splitter move.
    ''' </summary>
    Private Sub splMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles splMain.Move
        tvSW.Width = splMain.Left
    End Sub

    ''' <summary>
    ''' When an open child with the same ObjectName exists, it is brought forward instead of opening
    ''' a second list. Children that are not CXWinFormBase throw in the cast, and the empty Catch
    ''' skips them.
    ''' </summary>
    Private Sub tvSW_LoadObject(ByVal strObjectName As String) Handles tvSW.LoadObject
        Dim frmList As frmObjectList
        Dim frmEdit As VelreLor.Windows.Forms.CXWinFormBase
        Dim intCount As Integer

        frmList = New frmObjectList()
        ' VB treats Nothing as an empty string in this comparison, so both a Nothing name and an
        ' empty name open nothing.
        If strObjectName <> Nothing Then
            For intCount = 0 To MdiChildren.Length - 1
                Try
                    frmEdit = CType(MdiChildren(intCount), VelreLor.Windows.Forms.CXWinFormBase)
                    If frmEdit.ObjectName = strObjectName Then
                        frmEdit.Select()
                        Exit Sub
                    End If
                Catch
                End Try
            Next
            frmList.Initialize(Me, strObjectName)
            frmList.MdiParent = Me
            ' Hooking Closed lets the toolbar update when this list closes.
            AddHandler frmList.Closed, AddressOf frmMain_MdiChildActivate
            frmList.Show()
        End If
    End Sub

End Class
