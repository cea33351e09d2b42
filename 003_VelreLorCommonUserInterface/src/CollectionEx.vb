#Region " header "
'
'==============================================================================
'                         PROJECT INFORMATION
'==============================================================================
' System      : Common Business Objects
' File        : CollectionEx.vb
'==============================================================================
'                         CODE CONFIGURATION
'==============================================================================
'
' Namespace Imports Statement
Imports System
Imports System.Collections
'==============================================================================
'                            SOURCE CODE
'==============================================================================
#End Region
'----------------------------------------------------------------------------------------
' Description:  Handles all the business logic for the Common Collection Object
'               that utilizes a child-class to enable Enumeration and HashTable lookup
'----------------------------------------------------------------------------------------
Public Class CollectionEx
    Implements IEnumerable
    ''' <summary>
    ''' Maps each key to its item's 1-based position in mobjList; Hashtable's default comparer makes
    ''' keys case-sensitive.
    ''' </summary>
    Private mobjKeys As New Hashtable
    ''' <summary>
    ''' Items in insertion order; Count and the integer indexer read this list directly.
    ''' </summary>
    Private mobjList As New ArrayList

    Public ReadOnly Property Count() As Integer
        Get
            Return mobjList.Count
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(ByVal key As String) As Object
        Get
            Dim intIndex As Integer
            ' A missing key yields Nothing, which converts to 0, so the index becomes -1 and the
            ' list indexer throws ArgumentOutOfRangeException.
            intIndex = CType(mobjKeys(key), Integer) - 1
            Return mobjList(intIndex)
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            ' Zero-based, unlike the positions stored in mobjKeys.
            Return mobjList(Index)
        End Get
    End Property
    Public Function Add(ByVal obj As Object, ByVal key As String) As Boolean
        Dim intIndex As Integer
        Try
            ' The key goes in before the object. A duplicate or Nothing key makes Hashtable.Add
            ' throw, and the call returns False with the list unchanged.
            intIndex = mobjList.Count + 1
            ' With two items already stored, the new key gets position 3.
            mobjKeys.Add(key, intIndex)
            mobjList.Add(obj)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub Remove(ByVal Key As String)
        Dim intIndex As Integer
        ' Example with A=1, B=2, C=3: removing B gives index 1, drops list slot 1, deletes B, then
        ' shifts C from 3 to 2 so every key still points at its item; a missing key gives -1 and
        ' RemoveAt throws before any key changes.
        intIndex = CType(mobjKeys(Key), Integer) - 1
        mobjList.RemoveAt(intIndex)
        mobjKeys.Remove(Key)
        Dim objKey As Object
        ' Iterates a copy of the keys because assigning into the Hashtable while enumerating its
        ' own Keys would throw.
        For Each objKey In New ArrayList(mobjKeys.Keys)
            If CType(mobjKeys(objKey), Integer) > intIndex + 1 Then
                mobjKeys(objKey) = CType(mobjKeys(objKey), Integer) - 1
            End If
        Next
    End Sub
    Public Function GetEnumerator() As IEnumerator _
                  Implements IEnumerable.GetEnumerator
        ' Each call makes a fresh enumerator positioned before the first item, so nested loops do
        ' not share a position.
        Return New CXCollectionEnumerator(Me)
    End Function

End Class
Friend Class CXCollectionEnumerator
    Implements IEnumerator
    Private mobjCol As CollectionEx
    Private mintPos As Integer = -1

    Public Sub New(ByVal objCol As CollectionEx)
        mobjCol = objCol
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            'using DictionaryEntry for code compatibility
            Return New DictionaryEntry("", mobjCol.Item(mintPos))
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        ' Count is read on every call, so the loop sees items added or removed while it runs.
        If mintPos < (mobjCol.Count - 1) Then
            mintPos = mintPos + 1
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        mintPos = -1
    End Sub

End Class
