#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : User Interface Framework Objects
' File        : NameItem.vb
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
Public Class NameItem

    ''' <summary>
    ''' Starts as Nothing; CXColumnList.FieldList reads Name from each item, and a Nothing name adds
    ''' no text to that list.
    ''' </summary>
    Private mstrName As String

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

End Class
