' Lets a date picker carry database nulls: unchecked reads as DBNull, and a value it cannot take
' unchecks it instead of throwing.
Imports System.ComponentModel

Namespace Controls
Public Class CXDateTimePicker

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    <Browsable(False)> _
    Public Property ValueEx() As Object
        Get
            If Checked Then
                Return Value
            Else
                Return DBNull.Value
            End If
        End Get
        Set(ByVal Value As Object)
            If TypeOf (Value) Is Date Then
                MyBase.Value = Value
                Checked = True
            Else
                ' A value that does not convert, such as DBNull, throws here and leaves the picker
                ' unchecked.
                Try
                    MyBase.Value = Value
                    Checked = True
                Catch
                    Checked = False
                End Try
            End If
        End Set
    End Property
End Class
End Namespace
