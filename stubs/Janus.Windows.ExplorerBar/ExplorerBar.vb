' Stands in for the commercial Janus.Windows.ExplorerBar control (only the members NorthWindUI's
' Switchboard and its designer call): paints each group as a header with its image and text,
' then its items with their images, and raises ItemClick when an item is clicked.

Imports System.ComponentModel

Public Class ExplorerBar
    Inherits ScrollableControl
    Implements ISupportInitialize

    Private Const HEADER_HEIGHT As Integer = 24
    Private Const ITEM_HEIGHT As Integer = 20
    Private Const GAP As Integer = 8

    Public Event ItemClick(ByVal sender As Object, ByVal e As ItemEventArgs)

    Private mobjImageList As ImageList
    Private WithEvents mobjGroups As New ExplorerBarGroupCollection
    Private mobjItemsFormatStyle As New FormatStyle

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        AutoScroll = True
        BackColor = SystemColors.Window
    End Sub

    Public Property ImageList() As ImageList
        Get
            Return mobjImageList
        End Get
        Set(ByVal Value As ImageList)
            mobjImageList = Value
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property Groups() As ExplorerBarGroupCollection
        Get
            Return mobjGroups
        End Get
    End Property

    Public ReadOnly Property ItemsFormatStyle() As FormatStyle
        Get
            Return mobjItemsFormatStyle
        End Get
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Private Sub mobjGroups_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mobjGroups.Changed
        Dim intHeight As Integer = GAP
        For Each objGroup As ExplorerBarGroup In mobjGroups
            intHeight += HEADER_HEIGHT + objGroup.Items.Count * ITEM_HEIGHT + GAP
        Next
        AutoScrollMinSize = New Size(0, intHeight)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The item under a point in client coordinates, or Nothing.
    ''' </summary>
    Private Function HitItem(ByVal pt As Point) As ExplorerBarItem
        Dim intTop As Integer = GAP + AutoScrollPosition.Y
        For Each objGroup As ExplorerBarGroup In mobjGroups
            intTop += HEADER_HEIGHT
            If pt.Y >= intTop AndAlso pt.Y < intTop + objGroup.Items.Count * ITEM_HEIGHT Then
                Return objGroup.Items((pt.Y - intTop) \ ITEM_HEIGHT)
            End If
            intTop += objGroup.Items.Count * ITEM_HEIGHT + GAP
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim objItem As ExplorerBarItem = HitItem(e.Location)
        If e.Button = MouseButtons.Left AndAlso objItem IsNot Nothing Then
            RaiseEvent ItemClick(Me, New ItemEventArgs(objItem))
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Cursor = If(HitItem(e.Location) Is Nothing, Cursors.Default, Cursors.Hand)
    End Sub

    Private Sub DrawLine(ByVal g As Graphics, ByVal intImage As Integer, ByVal strText As String, ByVal objFont As Font, ByVal objColor As Color, ByVal rc As Rectangle)
        Dim intX As Integer = rc.Left + 4
        If mobjImageList IsNot Nothing AndAlso intImage >= 0 AndAlso intImage < mobjImageList.Images.Count Then
            g.DrawImage(mobjImageList.Images(intImage), intX, rc.Top + (rc.Height - mobjImageList.ImageSize.Height) \ 2, mobjImageList.ImageSize.Width, mobjImageList.ImageSize.Height)
            intX += mobjImageList.ImageSize.Width + 4
        End If
        TextRenderer.DrawText(g, strText, objFont, New Rectangle(intX, rc.Top, rc.Right - intX, rc.Height), objColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
    End Sub

    Private Function Mix(ByVal objColor As Color, ByVal objDefault As Color, ByVal sngBlend As Single) As Color
        If objColor.IsEmpty Then Return objDefault
        Return Color.FromArgb(CInt(objColor.R + (BackColor.R - objColor.R) * sngBlend), CInt(objColor.G + (BackColor.G - objColor.G) * sngBlend), CInt(objColor.B + (BackColor.B - objColor.B) * sngBlend))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim intTop As Integer = GAP + AutoScrollPosition.Y
        Dim intWidth As Integer = ClientSize.Width - 2 * GAP
        For Each objGroup As ExplorerBarGroup In mobjGroups
            Dim rcHeader As New Rectangle(GAP, intTop, intWidth, HEADER_HEIGHT)
            Using objBrush As New SolidBrush(Mix(objGroup.FormatStyle.BackColor, SystemColors.ActiveCaption, 0))
                g.FillRectangle(objBrush, rcHeader)
            End Using
            Using objFont As New Font(Font, If(objGroup.FormatStyle.FontBold = TriState.True, FontStyle.Bold, FontStyle.Regular))
                DrawLine(g, objGroup.ImageIndex, objGroup.Text, objFont, Mix(objGroup.FormatStyle.ForeColor, SystemColors.ActiveCaptionText, 0), rcHeader)
            End Using
            intTop += HEADER_HEIGHT
            Dim rcItems As New Rectangle(GAP, intTop, intWidth, objGroup.Items.Count * ITEM_HEIGHT)
            If rcItems.Height > 0 Then
                Using objBrush As New Drawing2D.LinearGradientBrush(rcItems, Mix(objGroup.ItemsFormatStyle.BackColor, SystemColors.Control, 0), Mix(objGroup.ItemsFormatStyle.BackColor, SystemColors.Control, mobjItemsFormatStyle.Blend), Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(objBrush, rcItems)
                End Using
            End If
            For Each objItem As ExplorerBarItem In objGroup.Items
                DrawLine(g, objItem.ImageIndex, objItem.Text, Font, Mix(objGroup.ItemsFormatStyle.ForeColor, ForeColor, 0), New Rectangle(GAP, intTop, intWidth, ITEM_HEIGHT))
                intTop += ITEM_HEIGHT
            Next
            intTop += GAP
        Next
    End Sub

End Class
