' Prepares the form for one object name. Initialize keeps the application and name in fields, runs
' ReqObject, RefreshData(False) and Format in that order, then sets Editable to False.
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Windows.Controls
Imports VelreLor.Common.UserInterface
Namespace Forms


Public Class CXListForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub Initialize(ByVal objApp As IMainApp, ByVal strObjectName As String)
        mobjApp = objApp
        mstrObjectName = strObjectName

        Try
            ReqObject()
            ' These steps run only if ReqObject succeeded, and a failure at either level is shown
            ' in a message box.
            Try
                RefreshData(False)
                Format()
                Editable = False
            Catch objExcept As Exception
                MsgBox(objExcept.Message)
            End Try

        Catch objExcept As Exception
            MsgBox(objExcept.Message)
        End Try
    End Sub

End Class
End Namespace
