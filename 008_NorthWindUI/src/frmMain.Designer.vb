Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents splMain As System.Windows.Forms.Splitter
    Friend WithEvents mnuFileBar0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents sbpMain As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuFileQuit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents tbMain As ToolbarEx
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents imlSW As System.Windows.Forms.ImageList
    Friend WithEvents tvSW As Switchboard
    Friend WithEvents mnuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tbMain = New ToolbarEx()
        Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.splMain = New System.Windows.Forms.Splitter()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuFileNew = New System.Windows.Forms.MenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
        Me.mnuFileBar0 = New System.Windows.Forms.MenuItem()
        Me.mnuFileQuit = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuWindow = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.tvSW = New Switchboard()
        Me.imlSW = New System.Windows.Forms.ImageList(Me.components)
        Me.sbMain = New System.Windows.Forms.StatusBar()
        Me.sbpMain = New System.Windows.Forms.StatusBarPanel()
        CType(Me.sbpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbMain
        '
        Me.tbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbMain.DropDownArrows = True
        Me.tbMain.ImageList = Me.imlToolbar
        Me.tbMain.Name = "tbMain"
        Me.tbMain.ShowToolTips = True
        Me.tbMain.Size = New System.Drawing.Size(576, 39)
        Me.tbMain.TabIndex = 2
        '
        'imlToolbar
        '
        Me.imlToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlToolbar.TransparentColor = System.Drawing.Color.Magenta
        '
        'splMain
        '
        Me.splMain.Location = New System.Drawing.Point(192, 39)
        Me.splMain.Name = "splMain"
        Me.splMain.Size = New System.Drawing.Size(8, 290)
        Me.splMain.TabIndex = 4
        Me.splMain.TabStop = False
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileBar0, Me.mnuFileQuit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Index = 0
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 1
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileBar0
        '
        Me.mnuFileBar0.Index = 2
        Me.mnuFileBar0.Text = "-"
        '
        'mnuFileQuit
        '
        Me.mnuFileQuit.Index = 3
        Me.mnuFileQuit.Text = "Quit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.Text = "&View"
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 2
        Me.mnuWindow.MdiList = True
        Me.mnuWindow.Text = "&Window"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.Text = "&Help"
        '
        'tvSW
        '
        Me.tvSW.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvSW.ImageList = Me.imlSW
        Me.tvSW.Location = New System.Drawing.Point(0, 39)
        Me.tvSW.Name = "tvSW"
        Me.tvSW.Size = New System.Drawing.Size(192, 290)
        Me.tvSW.TabIndex = 7
        '
        'imlSW
        '
        Me.imlSW.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlSW.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlSW.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 329)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpMain})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(576, 16)
        Me.sbMain.TabIndex = 9
        '
        'sbpMain
        '
        Me.sbpMain.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpMain.Text = "Ready"
        Me.sbpMain.Width = 560
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(576, 345)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.splMain, Me.tvSW, Me.sbMain, Me.tbMain})
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        CType(Me.sbpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
