' Stands in for the commercial Janus.Windows.ExplorerBar control's ExplorerBarGroup and its
' collections (only the members NorthWindUI's Switchboard calls).

Public Class ExplorerBarGroup
    Public Key As String
    Public Text As String
    Public ImageIndex As Integer = -1
    Public ReadOnly FormatStyle As New FormatStyle
    Public ReadOnly ItemsFormatStyle As New FormatStyle
    Public ReadOnly Items As New ExplorerBarItemCollection
End Class

Public Class ExplorerBarItemCollection
    Inherits CollectionBase

    Public Event Changed As EventHandler

    Public Sub Add(ByVal objItem As ExplorerBarItem)
        List.Add(objItem)
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As ExplorerBarItem
        Get
            Return CType(List.Item(intIndex), ExplorerBarItem)
        End Get
    End Property
End Class

''' <summary>
''' Groups in the order they were added; Item(key) throws ArgumentException for an unknown key.
''' </summary>
Public Class ExplorerBarGroupCollection
    Inherits CollectionBase

    Public Event Changed As EventHandler

    Public Sub Add(ByVal objGroup As ExplorerBarGroup)
        List.Add(objGroup)
        AddHandler objGroup.Items.Changed, AddressOf OnChanged
        OnChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub OnChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Changed(Me, e)
    End Sub

    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As ExplorerBarGroup
        Get
            Return CType(List.Item(intIndex), ExplorerBarGroup)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal strKey As String) As ExplorerBarGroup
        Get
            For Each objGroup As ExplorerBarGroup In List
                If objGroup.Key = strKey Then Return objGroup
            Next
            Throw New ArgumentException("No group with key " & strKey, "strKey")
        End Get
    End Property
End Class
