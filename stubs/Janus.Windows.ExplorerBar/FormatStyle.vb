' Stands in for the commercial Janus.Windows.ExplorerBar control's FormatStyle and TriState
' (only the members NorthWindUI's Switchboard sets).

Public Enum TriState
    [Default]
    [True]
    [False]
End Enum

''' <summary>
''' Colours and font weight of a group header or of the items under it. An empty colour means
''' the bar's own colour.
''' </summary>
Public Class FormatStyle
    Public BackColor As Color = Color.Empty
    Public ForeColor As Color = Color.Empty
    Public FontBold As TriState = TriState.Default
    ''' <summary>
    ''' Share (0 to 1) of the bar's back colour mixed into BackColor towards the right end of the items.
    ''' </summary>
    Public Blend As Single = 0
End Class
