#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : Common Business Objects
' File        : CXTButton.vb
'==============================================================================
'                         CODE CONFIGURATION
'==============================================================================
' Namespace Imports Statement
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports VelreLor.Common
'==============================================================================
'                            SOURCE CODE
'==============================================================================
#End Region
Public Class CXTButton
    
    'Private Fields
    Private mstrKey As String
    Private mstrCaption As String
    Private mstrDescription As String
    Private mstrToolTip As String
    ''' <summary>
    ''' Value and Style are Short and hold only -32768 to 32767; assigning a larger Integer throws
    ''' OverflowException under the default overflow checks.
    ''' </summary>
    Private mintValue As Short
    Private mintStyle As Short
    Private mstrIcon As String
    Private mstrBMPIcon As String
    Private mblnMainMenu As Boolean
    ''' <summary>
    ''' TagVariant is never read inside this class; it only carries whatever object the caller
    ''' attaches.
    ''' </summary>
    Private mvntTagVariant As Object
    ''' <summary>
    ''' VisibleObjects and EnabledObjects start as empty collections, so reading them never gives
    ''' Nothing unless a caller assigns Nothing through the setters below.
    ''' </summary>
    Private mobjVisibleObjects As New CollectionEx()
    Private mobjEnabledObjects As New CollectionEx()

#Region " Properties "


    Public Property MainMenu() As Boolean
        'Indicates Main Menu or Sub-Menu item
        Get
            Return mblnMainMenu
        End Get
        Set(ByVal Value As Boolean)
            mblnMainMenu = Value
        End Set
    End Property
    '''Hold any user-defined data model in a Variant Data type
    Public Property TagVariant() As Object
        Get
            Return mvntTagVariant
        End Get
        Set(ByVal Value As Object)
            mvntTagVariant = Value
        End Set
    End Property
    Public Property Caption() As String
        'Non-translatable visible name of type string
        Get
            Return mstrCaption
        End Get
        Set(ByVal Value As String)
            mstrCaption = Value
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
    Public Property VisibleObjects() As CollectionEx
        Get
            Return mobjVisibleObjects
        End Get
        Set(ByVal Value As CollectionEx)
            ' The setter keeps the passed collection itself, so later changes the caller makes to
            ' it show through this button.
            mobjVisibleObjects = Value
        End Set
    End Property
    Public Property EnabledObjects() As CollectionEx
        Get
            Return mobjEnabledObjects
        End Get
        Set(ByVal Value As CollectionEx)
            mobjEnabledObjects = Value
        End Set
    End Property
    Public Property Style() As Short
        'Reserved for future use
        Get
            Return mintStyle
        End Get
        Set(ByVal Value As Short)
            mintStyle = Value
        End Set
    End Property
    'Description of Button's Value
    Public Property Value() As Short
        Get
            Return mintValue
        End Get
        Set(ByVal Value As Short)
            mintValue = Value
        End Set
    End Property
    'Maps to a Configuration describing the Button with keys from
    'the application's local language table. Required.
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
    'Defines the ToolBar item's Value.  This is unique and non-duplicated.
    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property
    'Non-Translatable property used to store the ToolTip of the button.
    Public Property ToolTip() As String
        Get
            Return mstrToolTip
        End Get
        Set(ByVal Value As String)
            mstrToolTip = Value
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

#End Region

End Class
