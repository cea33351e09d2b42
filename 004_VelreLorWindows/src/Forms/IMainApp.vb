' Declares the host application that forms depend on. CXDataForm uses LookupObject to fill combo
' lists by reflection, LoadResString for field captions and GetLayout for field and format
' metadata. It also offers resource loading, object and form creation, and a prompt-form call that
' returns values through a ByRef array.
Imports VelreLor.Common.UserInterface


Namespace Forms
Public Interface IMainApp

    ReadOnly Property ConnectString() As String
    ReadOnly Property ApplicationName() As String
    ReadOnly Property LookupObject() As Object

    Function LoadResIcon(ByVal ResName As String) As System.Drawing.Icon
    Function LoadResBMP(ByVal ResName As String) As System.Drawing.Image
    Function LoadResString(ByVal ResName As String) As String
    Function GetLayout() As CXLayoutFile
    Function CreateObjectEx(ByVal ObjectName As String) As Object
    Function LoadForm(ByVal ObjectName As String, ByVal param As Object, Optional ByVal lngPos As Long = 0, Optional ByVal ReqObject As ICloneable = Nothing, Optional ByVal GridCaller As CXWinFormBase = Nothing) As CXWinFormBase
    Function CallPromptForm(ByVal ObjectName As String, ByVal BoundProperty As String, ByVal ReplaceProperty As String, ByRef vntReturn() As Object) As Boolean

End Interface
End Namespace
