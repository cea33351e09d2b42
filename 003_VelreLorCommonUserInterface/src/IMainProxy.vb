''' <summary>
''' Host contract that creates objects by name, returns lookup and layout objects, and supplies the
''' connection string, application name, resource strings and settings.
''' </summary>
Public Interface IMainProxy

    Function CreateObjectEx(ByVal ObjectName As String) As Object
    Function GetLookup() As Object
    Function GetLayout() As Object
    ReadOnly Property ConnectString() As String
    ReadOnly Property ApplicationName() As String
    Function LoadResString(ByVal resName As String) As String
    Function GetAppSettings(ByVal KeyName As String) As String

End Interface
