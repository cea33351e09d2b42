Namespace Forms.Search
''' <summary>
''' Asks for the name under which frmSearch saves its filter.
''' </summary>
Public Class frmSave
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblName.SetBounds(8, 11, 72, 16)
        Me.lblName.Text = "Filter Name"
        Me.txtName.SetBounds(84, 8, 196, 21)
        Me.cmdOK.SetBounds(112, 40, 80, 24)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Text = "&OK"
        Me.cmdCancel.SetBounds(200, 40, 80, 24)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Text = "&Cancel"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(288, 72)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblName, Me.txtName, Me.cmdOK, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save Filter"
    End Sub

    ''' <summary>
    ''' frmSearch.Save fills this with the last name used, from its last Save or Open, before
    ''' showing the dialog. It reads it back after OK, so keeping the name overwrites that saved
    ''' filter.
    ''' </summary>
    Public Property FilterName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal Value As String)
            txtName.Text = Value
        End Set
    End Property

End Class
End Namespace
