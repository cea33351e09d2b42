Imports VelreLor.Windows.Forms
Imports VelreLor.Windows.Controls.DataGrid

''' <summary>
''' The list of one layout object's rows, opened from the switchboard. The toolbar drives it as
''' an IDataForm: the grid's current row is the record pointer, and Form opens that row's form.
''' </summary>
Public Class frmObjectList
    Implements IDataForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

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

#Region "IDataForm"

    Public ReadOnly Property FormAttributes() As CXFormAttributes Implements IDataForm.FormAttributes
        Get
            Return CXFormAttributes.faListForm Or CXFormAttributes.faCanSearch
        End Get
    End Property

    Public ReadOnly Property BOF() As Boolean Implements IDataForm.BOF
        Get
            Return Me.gdList.CurrentRowIndex <= 0
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean Implements IDataForm.EOF
        Get
            Return Me.gdList.CurrentRowIndex >= DataSource.Tables(0).DefaultView.Count - 1
        End Get
    End Property

    Public Sub Navigate(ByVal NavigationType As CXRecordNavigation, Optional ByVal lngPos As Long = 0) Implements IDataForm.Navigate
        Select Case NavigationType
            Case CXRecordNavigation.rnFirst
                Me.gdList.CurrentRowIndex = 0
            Case CXRecordNavigation.rnPrev
                If Not BOF Then Me.gdList.CurrentRowIndex -= 1
            Case CXRecordNavigation.rnNext
                If Not EOF Then Me.gdList.CurrentRowIndex += 1
            Case CXRecordNavigation.rnLast
                Me.gdList.CurrentRowIndex = DataSource.Tables(0).DefaultView.Count - 1
            Case CXRecordNavigation.rnPosition
                Me.gdList.CurrentRowIndex = CInt(lngPos)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the object's form on a new blank row.
    ''' </summary>
    Public Sub Insert() Implements IDataForm.Insert
        InsertForm()
    End Sub

    Public Sub Delete() Implements IDataForm.Delete
        Me.gdList.Delete()
    End Sub

    Public Sub EditChild() Implements IDataForm.EditChild
        Me.gdList.LoadObjectForm()
    End Sub

    Public Sub InsertChild() Implements IDataForm.InsertChild
    End Sub

    Public Sub DeleteChild() Implements IDataForm.DeleteChild
    End Sub

    Public Sub Custom(ByVal cmdArgs As Object) Implements IDataForm.Custom
    End Sub

#End Region

    ''' <summary>
    ''' A double-click on a row opens its form, as the Form button does.
    ''' </summary>
    Private Sub gdList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdList.DoubleClick
        EditChild()
    End Sub

End Class
