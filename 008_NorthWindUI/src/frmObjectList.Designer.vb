Partial Class frmObjectList
    Inherits VelreLor.Windows.Forms.CXListForm

    Friend WithEvents gdList As VelreLor.Windows.Controls.DataGrid.DataGrid

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gdList = New VelreLor.Windows.Controls.DataGrid.DataGrid
        CType(Me.gdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdList
        '
        Me.gdList.DataMember = ""
        Me.gdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdList.Name = "gdList"
        Me.gdList.TabIndex = 0
        '
        'frmObjectList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.gdList})
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmObjectList"
        Me.Text = "frmObjectList"
        CType(Me.gdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
