' Stores objects under string keys in the base dictionary and reads them back through the default
' indexer.
Namespace Forms
Public Class CollectionEx
    Inherits System.Collections.DictionaryBase

    Default Public ReadOnly Property Item(ByVal key As String) As Object
        Get
            Return Dictionary.Item(key)
        End Get
    End Property

    Public Function Add(ByVal obj As Object, ByVal key As String) As Boolean
        ' Any exception from the base Add, such as a duplicate or Nothing key, is caught and
        ' returned as False.
        Try
            Dictionary.Add(key, obj)
            Add = True
        Catch
            Add = False
        End Try
    End Function

    Public Sub Remove(ByVal Key As String)
        Dictionary.Remove(Key)
    End Sub


End Class
End Namespace
