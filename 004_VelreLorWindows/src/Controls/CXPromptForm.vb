Imports System.ComponentModel
Imports VelreLor.Windows.Forms

Namespace Controls
''' <summary>
''' A field that shows a value and picks it from the list of the bound object through
''' IMainApp.CallPromptForm. Forms bind their column to Text.
''' </summary>
Public Class CXPromptForm
    Inherits System.Windows.Forms.UserControl

    Private mobjApp As IMainApp
    Private mstrObjectName As String
    Private mstrFieldName As String
    Private mstrDisplayName As String
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrompt As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub InitializeComponent()
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cmdPrompt = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtValue
        '
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtValue.Name = "txtValue"
        '
        'cmdPrompt
        '
        Me.cmdPrompt.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdPrompt.Name = "cmdPrompt"
        Me.cmdPrompt.Size = New System.Drawing.Size(24, 21)
        Me.cmdPrompt.Text = "..."
        '
        'CXPromptForm
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtValue, Me.cmdPrompt})
        Me.Name = "CXPromptForm"
        Me.Size = New System.Drawing.Size(360, 21)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' ObjectName is the layout object whose list is shown; the picked row's FieldName column
    ''' becomes the value, and DisplayName is its shown text.
    ''' </summary>
    Public Sub Init(ByVal objApp As IMainApp, ByVal strObjectName As String, ByVal strFieldName As String, ByVal strDisplayName As String)
        mobjApp = objApp
        mstrObjectName = strObjectName
        mstrFieldName = strFieldName
        mstrDisplayName = strDisplayName
    End Sub

    <Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return txtValue.Text
        End Get
        Set(ByVal Value As String)
            txtValue.Text = Value
        End Set
    End Property

    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        OnTextChanged(e)
    End Sub

    Private Sub cmdPrompt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrompt.Click
        Dim vntReturn(1) As Object
        ' The list opens on the row of the value shown.
        vntReturn(0) = Text
        If mobjApp.CallPromptForm(mstrObjectName, mstrFieldName, mstrDisplayName, vntReturn) Then
            Text = vntReturn(0) & ""
            ' The picked value goes into the bound record at once, not only when focus leaves.
            For Each objBinding As System.Windows.Forms.Binding In DataBindings
                objBinding.WriteValue()
            Next
        End If
    End Sub

End Class
End Namespace
