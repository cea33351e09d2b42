' Exposes a group of child radio buttons as one string value, where each button's Tag holds the
' value it stands for. The Value getter returns the Tag of the first checked button. The setter
' checks the first button whose Tag matches the given value. Children that are not radio buttons
' fail the cast and are skipped by the empty catch blocks.
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel

Namespace Controls
Public Class CXOptionGroup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private mblnEventHandlerAdded As Boolean = False

    Private Sub AddEventHandler()
        Dim objCtl As System.Windows.Forms.Control

        If mblnEventHandlerAdded = True Then
            Exit Sub
        End If

        For Each objCtl In Me.Controls
            Try
                ' The cast throws for any child that is not a RadioButton, so only radio buttons
                ' get the Click handler.
                AddHandler CType(objCtl, System.Windows.Forms.RadioButton).Click, AddressOf RadioButtonClick
            Catch
            End Try
        Next

    End Sub
    Public Property Value() As String
        Get
            Dim objCtl As System.Windows.Forms.Control
            Dim objRadiobutton As System.Windows.Forms.RadioButton

            For Each objCtl In Me.Controls
                Try
                    objRadiobutton = CType(objCtl, System.Windows.Forms.RadioButton)
                    If objRadiobutton.Checked = True Then
                        ' If no button is checked, the loop ends without a Return and the getter
                        ' yields Nothing.
                        Return CStr(objRadiobutton.Tag)
                    End If
                Catch
                End Try
            Next
        End Get
        Set(ByVal Value As String)
            Dim objCtl As System.Windows.Forms.Control
            Dim objRadiobutton As System.Windows.Forms.RadioButton
            For Each objCtl In Me.Controls
                Try
                    objRadiobutton = CType(objCtl, System.Windows.Forms.RadioButton)
                    If objRadiobutton.Tag = Value Then
                        If objRadiobutton.Checked = False Then
                            objRadiobutton.Checked = True
                        End If
                        ' Exit For stops at the first match, so when several buttons share a Tag,
                        ' only the first one in Controls order is checked.
                        Exit For
                    End If
                Catch
                End Try
            Next
        End Set
    End Property

    Private Sub RadioButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub
End Class
End Namespace
