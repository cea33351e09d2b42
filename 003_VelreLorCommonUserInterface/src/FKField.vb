#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : User Interface Framework Objects
' File        : FKField.vb
'==============================================================================
'                         CODE CONFIGURATION
'==============================================================================
'
' Namespace Imports Statement
Imports System
'==============================================================================
'                            SOURCE CODE
'==============================================================================
#End Region
Public Class FKField

    ''' <summary>
    ''' Name and ParentPK are independent strings that start as Nothing; neither setter checks its
    ''' value or relates one to the other.
    ''' </summary>
    Private mstrName As String
    ''' <summary>
    ''' Only stored here; nothing in this class looks the named key up.
    ''' </summary>
    Private mstrParentPK As String

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property ParentPK() As String
        Get
            Return mstrParentPK
        End Get
        Set(ByVal Value As String)
            mstrParentPK = Value
        End Set
    End Property

End Class
