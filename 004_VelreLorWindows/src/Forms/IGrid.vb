' Declares a grid that binds a data source, finds rows by column value and raises an event whose
' ByRef argument returns its parent form.
Namespace Forms
Public Interface IGrid

    Property DataSource() As Object

    Sub Initialize(ByVal objApp As IMainApp)

    Sub FindGridRow(ByVal ColName As String, ByVal value As Object)

    Event RequestParentFormReference(ByRef obj As CXWinFormBase)


    ReadOnly Property SelectGridRow() As DataRowView
End Interface
End Namespace
