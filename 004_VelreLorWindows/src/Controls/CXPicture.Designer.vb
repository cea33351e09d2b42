Namespace Controls
Partial Class CXPicture
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tbPaste As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbMain As System.Windows.Forms.ToolBar
    Friend WithEvents ofdlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbCopy As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBar0 As System.Windows.Forms.ToolBarButton
    Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tbCut As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSelect As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbClear As System.Windows.Forms.ToolBarButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CXPicture))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ofdlg = New System.Windows.Forms.OpenFileDialog
        Me.tbMain = New System.Windows.Forms.ToolBar
        Me.tbSelect = New System.Windows.Forms.ToolBarButton
        Me.tbClear = New System.Windows.Forms.ToolBarButton
        Me.tbbBar0 = New System.Windows.Forms.ToolBarButton
        Me.tbCut = New System.Windows.Forms.ToolBarButton
        Me.tbCopy = New System.Windows.Forms.ToolBarButton
        Me.tbPaste = New System.Windows.Forms.ToolBarButton
        Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 23)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 209)
        Me.Panel1.TabIndex = 12
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 144)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'tbMain
        '
        Me.tbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbSelect, Me.tbClear, Me.tbbBar0, Me.tbCut, Me.tbCopy, Me.tbPaste})
        Me.tbMain.Divider = False
        Me.tbMain.DropDownArrows = True
        Me.tbMain.ImageList = Me.imlToolbar
        Me.tbMain.Name = "tbMain"
        Me.tbMain.ShowToolTips = True
        Me.tbMain.Size = New System.Drawing.Size(216, 23)
        Me.tbMain.TabIndex = 13
        '
        'tbSelect
        '
        Me.tbSelect.ImageIndex = 0
        Me.tbSelect.Tag = "Select"
        Me.tbSelect.ToolTipText = "Select a picture from file"
        '
        'tbClear
        '
        Me.tbClear.ImageIndex = 1
        Me.tbClear.Tag = "Clear"
        Me.tbClear.ToolTipText = "Delete the picture"
        '
        'tbbBar0
        '
        Me.tbbBar0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbCut
        '
        Me.tbCut.ImageIndex = 2
        Me.tbCut.Tag = "Cut"
        Me.tbCut.ToolTipText = "Cut"
        '
        'tbCopy
        '
        Me.tbCopy.ImageIndex = 3
        Me.tbCopy.Tag = "Copy"
        Me.tbCopy.ToolTipText = "Copy"
        '
        'tbPaste
        '
        Me.tbPaste.ImageIndex = 4
        Me.tbPaste.Tag = "Paste"
        Me.tbPaste.ToolTipText = "Paste"
        '
        'imlToolbar
        '
        Me.imlToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlToolbar.ImageStream = CType(resources.GetObject("imlToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'CXPicture
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1, Me.tbMain})
        Me.Name = "CXPicture"
        Me.Size = New System.Drawing.Size(216, 232)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
