' Declares what a data form exposes: its attribute flags and end-of-data flags, record navigation,
' insert and delete, child-record editing, and a free-form Custom command.
Namespace Forms
Public Interface IDataForm

    ReadOnly Property FormAttributes() As CXFormAttributes
    ReadOnly Property EOF() As Boolean
    ReadOnly Property BOF() As Boolean

    Sub Navigate(ByVal NavigationType As CXRecordNavigation, Optional ByVal lngPos As Long = 0)
    Sub Insert()
    Sub Delete()
    Sub InsertChild()
    Sub DeleteChild()
    Sub EditChild()
    Sub Custom(ByVal cmdArgs As Object)

End Interface
End Namespace
