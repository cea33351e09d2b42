Partial Class Switchboard
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ebMain As Janus.Windows.ExplorerBar.ExplorerBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ebMain = New Janus.Windows.ExplorerBar.ExplorerBar
        CType(Me.ebMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ebMain
        '
        Me.ebMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ebMain.ItemsFormatStyle.Blend = 0.55!
        Me.ebMain.Name = "ebMain"
        Me.ebMain.Size = New System.Drawing.Size(150, 150)
        Me.ebMain.TabIndex = 0
        Me.ebMain.Text = "ExplorerBar1"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ebMain})
        '
        'Switchboard
        '
        Me.Name = "Switchboard"
        CType(Me.ebMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
