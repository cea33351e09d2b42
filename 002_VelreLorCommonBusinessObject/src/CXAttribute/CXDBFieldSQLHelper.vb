Namespace CXAttribute
''' <summary>
''' Queue of column attributes used to build SQL lists. Every list function dequeues each item, so
''' the queue is empty afterwards and a second call returns "".
''' </summary>
Public Class CXDBFieldSQLHelper
    Inherits Queue

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Enqueue(ByVal obj As CXDBInfoAttribute)
        MyBase.Enqueue(obj)
    End Sub

    ''' <summary>
    ''' With blnFieldOnly each item gives "[Col]". Otherwise it gives "[Table].[Col]", with " AS
    ''' alias" when an alias is set.
    ''' </summary>
    Public Function FieldSQL(Optional ByVal blnFieldOnly As Boolean = False) As String

        Dim strSQL As String = ""
        Dim objAttr As CXDBInfoAttribute

        'Generate column list here.
        Do While Count > 0
            objAttr = CType(Dequeue(), CXDBInfoAttribute)
            If blnFieldOnly Then
                strSQL &= objAttr.FieldOnlySQL & ", "
            Else
                strSQL &= objAttr.FieldSQL & ", "

            End If
        Loop

        If strSQL <> "" Then
            'This line takes out the last ", " from the column list.
            strSQL = Left(strSQL, Len(strSQL) - 2)
        End If
        Return strSQL
    End Function

    Public Function FieldUpdateSQL(Optional ByVal strDelimeter As String = ",") As String
        Dim strSQL As String = ""
        Dim objAttr As CXDBInfoAttribute

        'Generate column list here.
        Do While Count > 0
            objAttr = CType(Dequeue(), CXDBInfoAttribute)
            strSQL &= objAttr.FieldOnlySQL & "=@" & objAttr.PropertyName & strDelimeter
        Loop

        If strSQL <> "" Then
            'This line takes out the last delimiter from the column list.
            strSQL = Left(strSQL, Len(strSQL) - Len(strDelimeter))
        End If
        Return strSQL
    End Function

    Public Function FieldInsertSQL() As String
        Dim strSQL As String = ""
        Dim objAttr As CXDBInfoAttribute

        'Generate column list here.
        Do While Count > 0
            objAttr = CType(Dequeue(), CXDBInfoAttribute)
            strSQL &= "@" & objAttr.PropertyName & ", "
        Loop

        If strSQL <> "" Then
            'This line takes out the last ", " from the column list.
            strSQL = Left(strSQL, Len(strSQL) - 2)
        End If

        Return strSQL
    End Function


End Class
End Namespace
