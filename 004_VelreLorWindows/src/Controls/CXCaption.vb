' A user control that paints a bevelled caption bar holding text, an image, or both. Setting
' Image, BorderSize, CaptionBackColor, BackColor, ForeColor or Text stores the value and
' invalidates the control, so all drawing happens in OnPaint. OnPaint fills the control with
' BackColor and draws a one-pixel 3D frame through Draw3dRect and FillSolidRect. It then insets by
' the border, fills the caption colour, and places the image and text through DrawImage and
' DrawText.
Imports System.ComponentModel
Namespace Controls
Public Class CXCaption
Inherits System.Windows.Forms.UserControl

#Region "Member Defaults"
    ''' <summary>
    ''' Width in pixels of the inset between the outer frame and the caption fill; a value of zero
    ''' or less is painted as a one-pixel inset.
    ''' </summary>
    Private mintBorderSize As Integer = 2
    Private mclrCaptionBackColor As Color = System.Drawing.SystemColors.ControlDark
    Private mobjImage As Image = Nothing
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Property Methods"
    Public Property Image() As Image
        Get
            Image = mobjImage
        End Get

        Set(ByVal Value As Image)
            mobjImage = Value
            ' Each setter invalidates the control so the new value appears on the next paint,
            ' since OnPaint reads only these properties.
            Invalidate()
        End Set
    End Property

    Public Property BorderSize() As Integer
        Get
            BorderSize = mintBorderSize
        End Get

        Set(ByVal Value As Integer)
            mintBorderSize = Value
            Invalidate()
        End Set
    End Property

    Public Property CaptionBackColor() As Color
        Get
            CaptionBackColor = mclrCaptionBackColor
        End Get

        Set(ByVal Value As Color)
            mclrCaptionBackColor = Value
            Invalidate()
        End Set
    End Property
#End Region

#Region "Base Override Events"
    ''' <summary>
    ''' Paints in layers: background, frame, caption fill, then content. If the image is wider or
    ''' taller than the inner caption rectangle, it returns after the fill, so neither the image nor
    ''' the text is drawn.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The OnPaint event is called when redraw is required'
        MyBase.OnPaint(e)
        Dim ImageW As Integer
        Dim ImageH As Integer
        Dim TextW As SizeF
        Dim grfxTemp As Graphics = e.Graphics
        Dim BmpPhysical As SizeF
        Dim CaptionExists As Boolean
        Dim ImageCaptionExists As Boolean
        Dim drawrect As Rectangle
        Dim solidbr As SolidBrush
        Dim stringsize As Size = New Size(0, 0)
        Dim textsize As Size = stringsize
        Dim CurrentX As Integer
        Dim CurrentY As Integer

        solidbr = New SolidBrush(Me.BackColor)
        drawrect = Me.DisplayRectangle
        grfxTemp.FillRectangle(solidbr, drawrect)
        solidbr.Dispose()

        ' The frame is drawn on the full display rectangle before the inset, so it stays one pixel
        ' wide whatever BorderSize is; the colour from ColorTranslator.FromOle lights the top and
        ' left edges.
        Draw3dRect(grfxTemp, drawrect, ColorTranslator.FromOle(&H80000014), System.Drawing.SystemColors.ControlDark)
        If BorderSize > 0 Then
            ' Example: a 200x30 control with BorderSize 2 leaves a 196x26 caption fill at (2,2).
            drawrect.Inflate(-BorderSize, -BorderSize)
        Else
            drawrect.Inflate(-1, -1)
        End If
        solidbr = New SolidBrush(CaptionBackColor)
        grfxTemp.FillRectangle(solidbr, drawrect)
        solidbr.Dispose()

        CaptionExists = False

        ImageCaptionExists = Not Image Is Nothing
        If Not (Text = String.Empty) And Not (Text = "") Then
            CaptionExists = True
            ' MeasureString returns a fractional size; CInt rounds it to whole pixels, with ties
            ' going to the even number, for layout.
            TextW = grfxTemp.MeasureString(Text, Me.Font)
            stringsize = New Size(CInt(TextW.Width), CInt(TextW.Height))
            textsize = stringsize
        End If

        ImageW = 0
        ImageH = 0
        If ImageCaptionExists Then
            ' PhysicalDimension is taken as the drawn size, and DrawImage reads it again, so
            ' layout and drawing agree.
            BmpPhysical = Image.PhysicalDimension
            ImageW = CInt(BmpPhysical.Width)
            ImageH = CInt(BmpPhysical.Height)
            If ImageW > drawrect.Width Or ImageH > drawrect.Height Then
                Exit Sub
            End If
        End If

        If CaptionExists And Not ImageCaptionExists Then
            ' If only text caption
            CurrentX = BorderSize + 8
            ' Vertical centring uses the whole control height: Height 30 and text height 15 give
            ' (30-15)/2 = 7.5, which CInt rounds to 8.
            CurrentY = CInt((Height - textsize.Height) / 2)
            DrawText(grfxTemp, Text, CurrentX, CurrentY)

        ElseIf ImageCaptionExists And Not CaptionExists Then
            ' Only image caption
            CurrentX = CInt((Me.Width - ImageW) / 2)
            CurrentY = CInt((Height - ImageH) / 2)
            DrawImage(grfxTemp, Image, CurrentX, CurrentY)

        ElseIf CaptionExists And ImageCaptionExists Then
            ' Both text and image
            CurrentX = BorderSize + 8
            CurrentY = CInt((Height - ImageH) / 2)
            DrawImage(grfxTemp, Image, CurrentX, CurrentY)
            ' Text follows the image after a 2-pixel gap: BorderSize 2 and a 16-pixel-wide image
            ' put the image at x 10 and the text at x 28.
            CurrentX = CurrentX + ImageW + 2
            CurrentY = CInt((Height - textsize.Height) / 2)
            DrawText(grfxTemp, Text, CurrentX, CurrentY)
        End If

    End Sub

    ''' <summary>
    ''' Creates a brush in the current ForeColor on each call and disposes it once the string is
    ''' drawn.
    ''' </summary>
    Protected Sub DrawText(ByVal g As Graphics, ByVal Text As String, ByVal x As Integer, ByVal y As Integer)
        Dim DrawTextBrush As SolidBrush
        DrawTextBrush = New SolidBrush(ForeColor)

        g.DrawString(Text, Font, DrawTextBrush, New PointF(x, y))
        DrawTextBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Draws at the image's PhysicalDimension converted to whole pixels, rather than scaling it to
    ''' a target box.
    ''' </summary>
    Protected Sub DrawImage(ByVal g As Graphics, ByVal Image As Image, ByVal x As Integer, ByVal y As Integer)
        Dim BmpPhysical As SizeF = Image.PhysicalDimension
        Dim ImageW As Integer
        Dim ImageH As Integer

        ImageW = CInt(BmpPhysical.Width)
        ImageH = CInt(BmpPhysical.Height)
        g.DrawImage(Image, x, y, ImageW, ImageH)
    End Sub

    Public Overrides Property BackColor() As Color
        Get
            BackColor = MyBase.BackColor
        End Get

        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            Invalidate()
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            ForeColor = MyBase.ForeColor
        End Get

        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Browsable(True) shows Text in the property grid, and the override invalidates the control
    ''' when the text changes.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(True)> _
    Public Overrides Property Text() As String
        Get
            Text = MyBase.Text
        End Get

        Set(ByVal Value As String)
            MyBase.Text = Value
            Invalidate()
        End Set
    End Property
#End Region

#Region "Support Methods"

    ''' <summary>
    ''' Top and left strips use clrTopLeft; the right and bottom
    ''' strips are drawn last, so they own the corners.
    ''' </summary>
    Private Sub Draw3dRect(ByVal e As Graphics, ByVal rc As Rectangle, ByVal clrTopLeft As Color, ByVal clrBottomRight As Color)
        Dim x As Single = rc.Left
        Dim y As Single = rc.Top
        Dim iwidth As Single = rc.Right - rc.Left
        Dim iheight As Single = rc.Bottom - rc.Top
        ' Example: an rc of 100x20 at (0,0) gives a top strip 99 wide, a left strip 19 tall, a
        ' right strip at x 99 that is 20 tall and a bottom strip at y 19 that is 100 wide.
        FillSolidRect(e, x, y, iwidth - 1, 1, clrTopLeft)
        FillSolidRect(e, x, y, 1, iheight - 1, clrTopLeft)
        FillSolidRect(e, x + iwidth - 1, y, 1, iheight, clrBottomRight)
        FillSolidRect(e, x, y + iheight - 1, iwidth, 1, clrBottomRight)
    End Sub

    ''' <summary>
    ''' Fills one strip with a brush it creates and disposes itself.
    ''' </summary>
    Private Sub FillSolidRect(ByVal e As Graphics, ByVal x As Single, ByVal Y As Single, ByVal cx As Single, ByVal cy As Single, ByVal clr As Color)
        Dim fillbrush As Brush = New SolidBrush(clr)
        Dim rect As RectangleF = New RectangleF(x, Y, cx, cy)
        e.FillRectangle(fillbrush, rect)
        fillbrush.Dispose()
    End Sub

#End Region

End Class
End Namespace
