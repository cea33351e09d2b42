Imports System.Drawing
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Resources

''' <summary>
''' Has the same properties as a normal dtp plus the following.
''' </summary>
Public Class DataGridDateTimePicker
    Inherits System.Windows.Forms.DateTimePicker

#Region " Constructors "

    Sub New()
        MyBase.New()
    End Sub

#End Region 'Constructors

#Region " Properties "
    ''' <summary>
    ''' Returns Date or DBNull.
    ''' </summary>
    Public Property ValueEx() As Object
        Get
            ' The Checked state stands for null. Unchecked reads as DBNull, checked reads as
            ' the date.
            If Not Checked Then
                Return System.Convert.DBNull
            Else
                Return Value
            End If
        End Get
        Set(ByVal Value As Object)
            ' Setting DBNull only unchecks; the old date stays in Value. Nothing converts to
            ' the default DateTime, which is below the picker's lowest allowed date, so the
            ' assignment throws with Checked already True.
            If Value Is System.Convert.DBNull Then
                Checked = False
            Else
                Checked = True
                Me.Value = CType(Value, DateTime)
            End If
        End Set
    End Property

#End Region 'Properties

End Class 'DataGridDateTimePicker
