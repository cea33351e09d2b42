Namespace Forms.Search
''' <summary>
''' Lists the saved filters of an object so frmSearch can open one.
''' </summary>
Public Class frmOpen
    Inherits System.Windows.Forms.Form

    Friend WithEvents lstFilters As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub InitializeComponent()
        Me.lstFilters = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lstFilters.SetBounds(8, 8, 272, 160)
        Me.cmdOK.SetBounds(112, 176, 80, 24)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Text = "&OK"
        Me.cmdCancel.SetBounds(200, 176, 80, 24)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Text = "&Cancel"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(288, 208)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lstFilters, Me.cmdOK, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Saved Filter"
    End Sub

    ''' <summary>
    ''' Each name is one saved filter of the object, read from its registry key by frmSearch.Open.
    ''' The first entry is selected when there is one, so OK returns a name without a click.
    ''' </summary>
    Public Sub Initialize(ByVal strNames() As String)
        lstFilters.Items.AddRange(strNames)
        If lstFilters.Items.Count > 0 Then lstFilters.SelectedIndex = 0
    End Sub

    Public ReadOnly Property SelectedFilter() As String
        Get
            ' The list's Text is the selected entry's text, which frmSearch.Open uses as the
            ' registry value name to load.
            Return lstFilters.Text
        End Get
    End Property

End Class
End Namespace
