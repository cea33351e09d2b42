' Stands in for the commercial Janus.Windows.ExplorerBar control's ExplorerBarItem and
' ItemEventArgs (only the members NorthWindUI's Switchboard calls).

Public Class ExplorerBarItem
    Public Key As String
    Public Text As String
    Public ImageIndex As Integer = -1
End Class

Public Class ItemEventArgs
    Inherits EventArgs

    Private mobjItem As ExplorerBarItem

    Public Sub New(ByVal objItem As ExplorerBarItem)
        mobjItem = objItem
    End Sub

    Public ReadOnly Property Item() As ExplorerBarItem
        Get
            Return mobjItem
        End Get
    End Property
End Class
