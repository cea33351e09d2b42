Imports VelreLor.Windows.Controls
Imports System.Windows.Forms
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.UserInterface
Namespace Forms
''' <summary>
''' Data form that keeps a row pointer over the default view of the first table of DataSource and
''' rebinds after each move.
''' </summary>
Public Class CXMdiChildForm
    Implements IDataForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private mobjCaller As CXWinFormBase = Nothing


    Public Property Caller() As CXWinFormBase
        Get
            Return mobjCaller
        End Get
        Set(ByVal Value As CXWinFormBase)
            mobjCaller = Value
        End Set
    End Property

    Public Sub Navigate(ByVal NavigationType As CXRecordNavigation, Optional ByVal lngPos As Long = 0) Implements IDataForm.Navigate

        Select Case NavigationType
            Case CXRecordNavigation.rnFirst
                mlngPos = 0
            Case CXRecordNavigation.rnLast
                ' With an empty table this gives -1.
                mlngPos = DataSource.Tables(0).DefaultView.Count - 1
            Case CXRecordNavigation.rnNext
                ' Next and Prev stop at the ends. With 5 rows, Next at position 4 leaves it at 4.
                If Me.EOF = False Then
                    mlngPos = mlngPos + 1
                End If
            Case CXRecordNavigation.rnPrev
                If Me.BOF = False Then
                    mlngPos = mlngPos - 1
                End If
            Case CXRecordNavigation.rnPosition
                If lngPos >= 0 And lngPos < DataSource.Tables(0).DefaultView.Count Then
                    mlngPos = lngPos
                End If
        End Select
        ' DataBind runs for every case, even when the position did not change.
        ReleaseBindings(Me)
        DataBind()
    End Sub

    Public Sub Custom(ByVal cmdArgs As Object) Implements IDataForm.Custom
        'Do not use it, reserved for future versions
    End Sub
    Public Sub Delete() Implements IDataForm.Delete
        'This command delete the current record
        CurrentRow.Delete()
    End Sub
    Public Sub DeleteChild() Implements IDataForm.DeleteChild
        'This command delete the current child record
        DeleteRow()

    End Sub
    Public Sub EditChild() Implements IDataForm.EditChild
        EditRow()
    End Sub
    Public Sub Insert() Implements IDataForm.Insert
        InsertForm()

    End Sub
    Public Sub InsertChild() Implements IDataForm.InsertChild
        AddRow()
    End Sub
    Public ReadOnly Property BOF() As Boolean Implements IDataForm.BOF
        'This property indicates that the current row pointer points to the first row in the collection
        Get
            ' Also true for a negative position, such as the -1 from rnLast on an empty table.
            Return mlngPos <= 0
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean Implements IDataForm.EOF
        'This property indicates that the current row pointer points to the last row in the collection
        Get
            ' With no DataSource, EOF is False, while BOF depends only on the position.
            If DataSource IsNot Nothing Then
                Return mlngPos >= (DataSource.Tables(0).DefaultView.Count - 1)
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property FormAttributes() As CXFormAttributes Implements IDataForm.FormAttributes
        Get
            Return mintFormAttributes
        End Get
    End Property


    Public Overrides Sub AcceptChanges()
        MyBase.AcceptChanges()

        ' The calling form reloads so its list shows the saved changes. Caller must be set, or
        ' this throws.
        Caller.RefreshData(False)
    End Sub

    ''' <summary>
    ''' Empty hooks: InsertChild, EditChild and DeleteChild do nothing unless a derived form
    ''' overrides these.
    ''' </summary>
    Protected Overridable Sub AddRow()
    End Sub


    Protected Overridable Sub EditRow()
    End Sub

    Protected Overridable Sub DeleteRow()
    End Sub

End Class
End Namespace
