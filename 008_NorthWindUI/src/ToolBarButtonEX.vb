''' <summary>
''' Toolbar button with two extra values: a key that ToolbarEx uses to route clicks and find the
''' button, and a flag marking buttons that stay visible while no form is active.
''' </summary>
Public Class ToolBarButtonEx
    Inherits System.Windows.Forms.ToolBarButton

    Private mblnIsMainMenu As Boolean
    Private mstrButtonKey As String

#Region "Public Members"

    Public Property ButtonKey() As String
        Get
            Return mstrButtonKey
        End Get
        Set(ByVal Value As String)
            mstrButtonKey = Value
        End Set
    End Property

    Public Property IsMainMenu() As Boolean
        Get
            Return mblnIsMainMenu
        End Get
        Set(ByVal Value As Boolean)
            mblnIsMainMenu = Value
        End Set
    End Property

#End Region

End Class
