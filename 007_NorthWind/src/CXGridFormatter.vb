Imports System.Web.UI.WebControls
Imports VelreLor.Common.UserInterface

''' <summary>
''' Lays out a page's DataGrid from a column list of the layout. A grid column is a data column
''' when it has a SortExpression (or, for a BoundColumn, a DataField); it is matched with a list
''' entry by the entry's field name or dbName. Listed columns are shown with their captions from
''' the string table and take the list's order among the places they hold; data columns not in the
''' list are hidden; other columns (edit, delete, links) are left where they are.
''' </summary>
Public Class CXGridFormatter

    Public Shared Sub FormatGrid(ByVal objGrid As DataGrid, ByVal strObjectName As String, ByVal objProxy As IMainProxy, ByVal strColumnListName As String)
        Dim objObjectLay As CXObjectLay
        Dim objColumnList As CXColumnList
        Dim objEntry As DictionaryEntry
        Dim objField As CXField
        Dim objColumn As DataGridColumn
        Dim strField As String
        Dim strCaption As String
        Dim colPlaces As New ArrayList
        Dim colListed As New SortedList
        Dim lngPos As Integer
        Dim lngIndex As Integer

        objObjectLay = CType(CType(objProxy.GetLayout(), CXLayoutFile).CXObjectLays.Item(strObjectName), CXObjectLay)
        objColumnList = CType(objObjectLay.ColumnLists.Item(strColumnListName), CXColumnList)

        For lngIndex = 0 To objGrid.Columns.Count - 1
            objColumn = objGrid.Columns(lngIndex)
            strField = objColumn.SortExpression
            If strField = "" And TypeOf objColumn Is BoundColumn Then
                strField = CType(objColumn, BoundColumn).DataField
            End If
            If strField <> "" Then
                objColumn.Visible = False
                lngPos = 0
                For Each objEntry In objColumnList.Columns
                    objField = CType(objObjectLay.Columns.Item(CType(objEntry.Value, NameItem).Name), CXField)
                    If objField.FieldName = strField Or objField.dbName = strField Then
                        strCaption = objProxy.LoadResString(objField.FieldCaption)
                        ' A grid formatted on every post-back keeps the sort arrow put after its caption.
                        If Not objColumn.HeaderText.StartsWith(strCaption & "<span") Then objColumn.HeaderText = strCaption
                        objColumn.Visible = True
                        colPlaces.Add(lngIndex)
                        colListed.Add(lngPos * objGrid.Columns.Count + lngIndex, objColumn)
                        Exit For
                    End If
                    lngPos += 1
                Next
            End If
        Next

        ' The listed columns come out of their places and go back in list order.
        For lngIndex = colPlaces.Count - 1 To 0 Step -1
            objGrid.Columns.RemoveAt(colPlaces(lngIndex))
        Next
        For lngIndex = 0 To colPlaces.Count - 1
            objGrid.Columns.AddAt(colPlaces(lngIndex), colListed.GetByIndex(lngIndex))
        Next
    End Sub

End Class
