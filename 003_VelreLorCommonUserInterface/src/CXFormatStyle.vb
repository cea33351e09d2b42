''' <summary>
''' Holds one named display style: a font, fore and back colors, icon and background picture names,
''' and a field alignment. The constructor fills in system window colors, left alignment and no
''' pictures. The class only stores these values and draws nothing itself.
''' </summary>
Public Class CXFormatStyle
    Private Const NO_PICTURE As String = ""

    Private mstrName As String
    ''' <summary>
    ''' Font is a reference type, so the setter keeps the caller's object rather than a copy.
    ''' </summary>
    Private mobjFont As Drawing.Font
    ''' <summary>
    ''' Color is a structure, so get and set pass copies of the value.
    ''' </summary>
    Private mobjForeColor As Drawing.Color
    Private mobjBackColor As Drawing.Color
    Private mstrIcon As String
    Private mstrBMPIcon As String
    Private mstrBackgroundPicture As String
    ''' <summary>
    ''' An enum field starts at its zero-valued member; the constructor replaces that with fcLeft.
    ''' </summary>
    Private mlngAlignment As VelreLor.Common.UserInterface.FieldControlAlignEnum

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property Font() As Drawing.Font
        Get
            Return mobjFont
        End Get
        Set(ByVal Value As Drawing.Font)
            mobjFont = Value
        End Set
    End Property

    Public Property ForeColor() As Drawing.Color
        Get
            Return mobjForeColor
        End Get
        Set(ByVal Value As Drawing.Color)
            mobjForeColor = Value
        End Set
    End Property

    Public Property BackColor() As Drawing.Color
        Get
            Return mobjBackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            mobjBackColor = Value
        End Set
    End Property

    Public Property Icon() As String
        Get
            Return mstrIcon
        End Get
        Set(ByVal Value As String)
            mstrIcon = Value
        End Set
    End Property
    'Cross Platform icon support in BMP format
    Public Property BMPIcon() As String
        Get
            Return mstrBMPIcon
        End Get
        Set(ByVal Value As String)
            mstrBMPIcon = Value
        End Set
    End Property

    Public Property BackgroundPicture() As String
        Get
            Return mstrBackgroundPicture
        End Get
        Set(ByVal Value As String)
            mstrBackgroundPicture = Value
        End Set
    End Property

    Public Property Alignment() As VelreLor.Common.UserInterface.FieldControlAlignEnum
        Get
            Return mlngAlignment
        End Get
        Set(ByVal Value As VelreLor.Common.UserInterface.FieldControlAlignEnum)
            mlngAlignment = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults go through the property setters; Font and BMPIcon are not set here, so they keep
    ''' their field default of Nothing.
    ''' </summary>
    Public Sub New()
        ForeColor = System.Drawing.SystemColors.WindowText
        BackColor = System.Drawing.SystemColors.Window
        Alignment = VelreLor.Common.UserInterface.FieldControlAlignEnum.fcLeft
        Icon = NO_PICTURE
        BackgroundPicture = NO_PICTURE
    End Sub

End Class
