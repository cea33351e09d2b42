#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : Common Business Objects
' File        : CXColumnList.vb
'==============================================================================
'                         CODE CONFIGURATION
'==============================================================================
'
' Namespace Imports Statement
Imports System

Imports VelreLor.Common

'==============================================================================
'                            SOURCE CODE
'==============================================================================
#End Region

''' <summary>
''' Enumerated by FieldList, which casts every stored value to NameItem, so any other type stored
''' here makes FieldList throw InvalidCastException.
''' </summary>
Public Class CXColumnList

    Private mstrName As String
    Private mblnRequired As Boolean
    Private mcolColumns As New CollectionEx()

    Public Property Columns() As CollectionEx
        Get
            Return mcolColumns
        End Get
        Set(ByVal Value As CollectionEx)
            mcolColumns = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins each item's Name in collection order, e.g. items Id and Code give "Id,Code", or
    ''' "Id;Code" when a semicolon is passed as the delimiter.
    ''' </summary>
    Public ReadOnly Property FieldList(Optional ByVal strDelimeter As String = ",") As String
        Get
            Dim objnamesItem As NameItem
            Dim objEntry As DictionaryEntry
            Dim strFields As String

            For Each objEntry In mcolColumns
                objnamesItem = CType(objEntry.Value, NameItem)
                ' strFields starts as Nothing and Len of Nothing is 0, so the first name goes in
                ' without a delimiter; an empty collection returns Nothing.
                If Len(strFields) > 0 Then
                    strFields = strFields + strDelimeter + objnamesItem.Name
                Else
                    strFields = objnamesItem.Name
                End If
            Next
            Return strFields
        End Get
    End Property

End Class
