#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : User Interface Framework Objects
' File        : FKTable.vb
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
Public Class FKTable


    ''' <summary>
    ''' Backs TableName despite the differing field name.
    ''' </summary>
    Private mstrFKTableName As String
    ''' <summary>
    ''' Created with the object, so FKFields is never Nothing unless a setter passes Nothing; the
    ''' setter swaps in the caller's collection instead of copying items.
    ''' </summary>
    Private mcolFKFields As New CollectionEx()


    Public Property FKFields() As CollectionEx
        Get
            Return mcolFKFields
        End Get
        Set(ByVal Value As CollectionEx)
            mcolFKFields = Value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return mstrFKTableName
        End Get
        Set(ByVal Value As String)
            mstrFKTableName = Value
        End Set
    End Property

End Class
