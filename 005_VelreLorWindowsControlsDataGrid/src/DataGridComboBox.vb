' A plain ComboBox that adds only one public Boolean flag, which starts as True.
Imports Microsoft.VisualBasic.Constants
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Resources


Public Class DataGridComboBox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The class itself never reads or changes this flag.
    ''' </summary>
    Public isInEditOrNavigateMode As Boolean = True

End Class
