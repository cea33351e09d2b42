' Drives a dialog's OK, Apply and Cancel buttons from the base form's dirty state: Apply ends the
' current row's edit and saves, OK applies then closes, and Cancel closes with OK once Apply has
' run on a dirty form.
Imports System.ComponentModel

Namespace Forms
Public Class CXDialogForm

    Private mblnSaved As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub CXDialogForm_Dirty() Handles MyBase.Dirty
        cmdApply.Enabled = IsDirty
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If mblnSaved Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        cmdApply_Click(sender, e)
        cmdCancel_Click(sender, e)
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If IsDirty Then
            ' Ends the pending row edit first so the save sees it.
            CurrentRow.EndEdit()
            AcceptChanges()
            mblnSaved = True
        End If
    End Sub
End Class
End Namespace
