' Combines filters into one WHERE clause. A collection either holds CXFilterBase items, whose
' fragments are joined with AND, or holds nested CXFilters groups, whose clauses are joined with
' Or. The first element decides which kind a collection is. WhereClause passes this collection's
' Index to each child filter as the parameter-name prefix and lets the filters add parameters to
' the shared cmd. Clone rebuilds the same shape from cloned members.
Namespace Filters
Public Class CXFilters
    Inherits System.Collections.CollectionBase    'To create strongly type collections
    Implements ICloneable

    Private mintIndex As Integer

    Public Property Index() As Integer
        Get
            Return mintIndex
        End Get
        Set(ByVal Value As Integer)
            mintIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty collection counts as neither kind, so either Add overload accepts the first item.
    ''' </summary>
    Public ReadOnly Property IsCollection() As Boolean
        Get
            'If the count is 0, then return false.
            If Count = 0 Then Return False

            'If the first element in is a CXFilters object, then...
            If TypeOf Me(0) Is CXFilters Then Return True

            Return False
        End Get
    End Property

    Public Function Add(ByVal value As CXFilterBase) As Integer
        'We prevent the add if we are a collection
        If IsCollection Then
            Throw New Exception("This is a collection filter collection.")
        Else
            Return MyBase.List.Add(value)
        End If

    End Function

    Public Function Add(ByVal value As CXFilters) As Integer
        'We prevent the add if we are a CXFilterBase
        If Not IsCollection And Count > 0 Then
            Throw New Exception("This is a filter collection.")
        Else
            Return MyBase.List.Add(value)
        End If
    End Function

    ''' <summary>
    ''' Returns Object because an item may be a CXFilterBase or a nested CXFilters.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            Return MyBase.InnerList.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' Looks up the item at the position, then removes the first entry equal to it.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        MyBase.List.Remove(Me(index))
    End Sub

    Public Function WhereClause(ByVal strSrcTable As String, ByRef cmd As Object) As String
        Dim strClause, strTemp As String
        strClause = ""
        For i As Integer = 0 To Count - 1
            ' For a nested group the cast fails, and the Catch When clause handles only that case.
            ' An exception thrown by a real CXFilterBase item therefore still propagates.
            Try
                Dim objFilter As CXFilterBase
                objFilter = CType(InnerList.Item(i), CXFilterBase)
                strTemp = objFilter.WhereClause(strSrcTable, cmd, Index)
                If strTemp <> "" Then
                    If strClause <> "" Then
                        strClause &= " AND "
                    End If
                    strClause &= "(" & strTemp & ")"
                End If
            Catch When TypeOf InnerList.Item(i) Is CXFilters
                Dim objFilter As CXFilters
                objFilter = CType(InnerList.Item(i), CXFilters)
                strTemp = objFilter.WhereClause(strSrcTable, cmd)
                If strTemp <> "" Then
                    ' Strips the seven-character " WHERE " prefix. Example: groups returning "
                    ' WHERE (x) AND (y)" and " WHERE (z)" combine into " WHERE ((x) AND (y)) Or
                    ' ((z))".
                    strTemp = strTemp.Substring(7)
                    If strClause <> "" Then
                        strClause &= " Or "
                    End If
                    strClause &= "(" & strTemp & ")"
                End If
            End Try
        Next

        If strClause <> "" Then
            strClause = " WHERE " & strClause
        End If

        Return strClause

    End Function

    ''' <summary>
    ''' IsCollection chooses the loop, so the copy keeps the same kind and Index.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim ParentFilter As New CXFilters
        ParentFilter.Index = Index

        Dim TempFilters As CXFilters
        Dim ChildFilter As CXFilterBase

        If IsCollection Then
            For Each TempFilters In Me
                ParentFilter.Add(TempFilters.Clone)
            Next
        Else
            For Each ChildFilter In Me
                ParentFilter.Add(ChildFilter.Clone)
            Next
        End If

        Return ParentFilter
    End Function
End Class
End Namespace
