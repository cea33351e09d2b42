Imports VelreLor.Windows.Forms
Imports VelreLor.Windows.Controls.DataGrid

''' <summary>
''' Modal list of one layout object's rows, shown by frmMain.CallPromptForm: OK returns the
''' chosen row, read through SelectedGridRow.
''' </summary>
Public Class frmObjectModal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Loads the list and puts the pointer on the row whose BoundProperty is vntReturn(0).
    ''' </summary>
    Public Sub InitializeEx(ByVal objApp As IMainApp, ByVal strObjectName As String, ByVal strBoundProperty As String, ByVal strReplaceProperty As String, ByRef vntReturn() As Object)
        Initialize(objApp, strObjectName)
        If Not vntReturn(0) Is Nothing Then
            Me.gdList.FindGridRow(strBoundProperty, vntReturn(0))
        End If
    End Sub

    Public ReadOnly Property SelectedGridRow(ByVal strColumn As String) As Object
        Get
            Return Me.gdList.SelectGridRow.Item(strColumn)
        End Get
    End Property

    Public Overrides Sub DataBind()
        Me.gdList.Initialize(mobjApp)
        Me.gdList.DataSource = DataSource.Tables(0).DefaultView
    End Sub

    Protected Overrides Sub UpdateControlEditStatus()
        Me.gdList.Editable = Editable
    End Sub

    Public Overrides Sub Format()
        MyBase.Format()
        Me.gdList.FormatGrid()
    End Sub

End Class
