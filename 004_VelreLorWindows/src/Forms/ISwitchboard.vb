' Declares a switchboard that is initialised with the host application and raises LoadObject with
' an object name.
Namespace Forms
Public Interface ISwitchboard
    Event LoadObject(ByVal strObjectName As String)
    Sub Initialize(ByVal objApp As IMainApp)
End Interface
End Namespace
