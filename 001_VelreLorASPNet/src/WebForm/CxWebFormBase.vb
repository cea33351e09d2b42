' Base page that ties a layout object to a late-bound request object and adds helpers for list
' lookups, grid sorting and pager text. InitRequestObject creates the request object once from
' Proxy and ObjectName, and BindData loads its DataSet. LoadLookup fills list controls from lookup
' methods named in the layout. ProcessSortExpression keeps sort state in ViewState across
' postbacks, and CXWebGridForm adds pager labels.
Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Reflection
Imports VelreLor.Common

Namespace WebForm
	Public Class CXWebFormBase
		Inherits System.Web.UI.Page

		Private Const ORDER_DESC As String = "desc"
		Private Const ORDER_ASC As String = "asc"
		Protected Const CON_SORT_EXPRESSION As String = "_SortExpression"
		Protected Const CON_PREFIX As String = "_"

		Protected mobjDS As DataSet
		Protected mobjReq As Common.BusinessObject.BaseClass.IRequestObject
		Protected Const PK_PREFIX As String = "OLD___"

		''' <summary>
		''' The base getters return Nothing; InitRequestObject, LoadLookup and CXSearch read these
		''' members to find the proxy and the layout entry.
		''' </summary>
		Public Overridable ReadOnly Property ObjectName() As String
			Get
			End Get
		End Property

		Public Overridable ReadOnly Property Proxy() As UserInterface.IMainProxy
			Get
			End Get
		End Property

		Public Overridable Sub InitRequestObject()
			Dim objMainProxy As UserInterface.IMainProxy
			Dim objLayoutFile As UserInterface.CXLayoutFile

			' Creates the request object only once per page instance; later calls reuse it with
			' its settings.
			If mobjReq Is Nothing Then
				objMainProxy = Proxy
				mobjReq = objMainProxy.CreateObjectEx(ObjectName)
				mobjReq.ConnectString = objMainProxy.ConnectString

				objLayoutFile = objMainProxy.GetLayout()
				With mobjReq
					' Each property is set by reflection inside its own Try, so a request object
					' without IncludeChildren or IncludeGrandChildren is left as it is while the
					' other setting still applies.
					Try
						.GetType.InvokeMember("IncludeChildren", BindingFlags.Default Or BindingFlags.SetProperty, Nothing, mobjReq, New Object() {CType(objLayoutFile.CXObjectLays(ObjectName), UserInterface.CXObjectLay).IncludeChild})
					Catch
					End Try
					Try
						.GetType.InvokeMember("IncludeGrandChildren", BindingFlags.Default Or BindingFlags.SetProperty, Nothing, mobjReq, New Object() {CType(objLayoutFile.CXObjectLays(ObjectName), UserInterface.CXObjectLay).IncludeGrandChild})
					Catch
					End Try
				End With
			End If
		End Sub

		Public Overridable Function BindData() As Common.BusinessObject.BaseClass.IRequestObject
			InitRequestObject()
			' Loads into mobjDS after InitRequestObject has made sure a configured request object
			' exists.
			mobjDS = mobjReq.LoadDataSet()

			Return mobjReq
		End Function

		Public Sub LoadLookup(ByVal sender As Object, ByVal e As EventArgs)
			Dim objList As ListControl
			Dim objMainProxy As UserInterface.IMainProxy
			Dim objObjLay As UserInterface.CXObjectLay
			Dim objFieldLay As UserInterface.CXField
			Dim objLayoutFile As UserInterface.CXLayoutFile
			Dim tableName As String
			Dim colName As String
			Dim lookupDs As DataSet
			Dim arrNames() As String
			Dim obj As Object
			Dim args() As Object

			' The sender's ID is expected as table___column plus one trailing character; the ID
			' Orders___StatusId1 gives table Orders and, after the last character is dropped,
			' column StatusId.
			arrNames = Split(CType(sender, Control).ID, "___")
			tableName = arrNames(0)
			colName = arrNames(1)
			objMainProxy = Proxy
			colName = colName.Substring(0, colName.Length - 1)

			objLayoutFile = objMainProxy.GetLayout()
			objObjLay = objLayoutFile.CXObjectLays(tableName)
			objFieldLay = CType(objObjLay.Columns(colName), UserInterface.CXField)
			obj = objMainProxy.GetLookup()

			obj.connectstring = objMainProxy.ConnectString
			' args stays Nothing, so the lookup method named by FieldDomainName is invoked with no
			' arguments.
			lookupDs = obj.GetType.InvokeMember(objFieldLay.FieldDomainName, BindingFlags.Default Or BindingFlags.InvokeMethod, Nothing, obj, args)

			objList = CType(sender, ListControl)
			objList.DataSource = lookupDs.Tables(0).DefaultView
			' The first lookup column supplies the item values and the second the displayed text.
			objList.DataValueField = lookupDs.Tables(0).Columns(0).ColumnName
			objList.DataTextField = lookupDs.Tables(0).Columns(1).ColumnName
			' Binding failures are swallowed, which leaves the list unbound.
			Try
				objList.DataBind()
			Catch
			End Try
		End Sub

		Protected Sub ProcessSortExpression(ByVal objGrid As DataGrid, _
											ByVal strNewSortExpr As String)
			' Direction is kept for each sort expression under _ plus the expression, so each
			' column remembers its own last direction.
			Dim strSortDirection As String = ViewState(CON_PREFIX & strNewSortExpr), _
			 strCaption As String, _
			 strNewSortExpression As String, _
			 objDataGridColumn As DataGridColumn, strCurrentSortField As String, _
			 strCurrentCaption As String, _
			 i As Integer

			'Swap the sort direction
			If strSortDirection = String.Empty Or strSortDirection = "" Then
				' An expression not seen before starts as asc; after that, asc and desc alternate.
				strSortDirection = ORDER_ASC
			ElseIf strSortDirection = ORDER_ASC Then
				strSortDirection = ORDER_DESC
			Else
				strSortDirection = ORDER_ASC
			End If

			' Expressions that contain a space are bracketed, so Order Date sorted ascending
			' becomes [Order Date] asc.
			If (InStr(strNewSortExpr, " ") > 0) Then
				strNewSortExpression = "[" & strNewSortExpr & "] " & strSortDirection
			Else
				strNewSortExpression = strNewSortExpr & " " & strSortDirection
			End If

			' Stored for each grid under _ plus the grid ID plus _SortExpression.
			ViewState(CON_PREFIX & objGrid.ID & CON_SORT_EXPRESSION) = strNewSortExpression
			ViewState(CON_PREFIX & strNewSortExpr) = strSortDirection

			'Add triangle characters
			strCaption = ViewState("CurrentCaption")
			strCurrentSortField = ViewState("CurrentSort")
			' CurrentCaption holds the unmarked header of the last sorted column. That column gets
			' the marker again if it is sorted again, or gets its plain caption back otherwise.
			' The newly sorted column saves its own text and gets the marker.
			For i = 0 To objGrid.Columns.Count - 1
				objDataGridColumn = objGrid.Columns(i)
				If objDataGridColumn.SortExpression = strCurrentSortField And strCurrentSortField <> "" Then
					If strCurrentSortField = strNewSortExpr Then
						If strSortDirection = ORDER_ASC Then
							objDataGridColumn.HeaderText = strCaption & "<span style=""font-family:webdings;font-size:X-Small;""> 5</span>"
							Exit For
						Else
							objDataGridColumn.HeaderText = strCaption & "<span style=""font-family:webdings;font-size:X-Small;""> 6</span>"
							Exit For
						End If
					Else
						objDataGridColumn.HeaderText = strCaption
					End If
				ElseIf objDataGridColumn.SortExpression = strNewSortExpr Then
					' Add triangle characters
					strCurrentCaption = objDataGridColumn.HeaderText
					If strSortDirection = ORDER_ASC Then
						objDataGridColumn.HeaderText = strCurrentCaption & _
							"<span style=""font-family:webdings;font-size:X-Small;""> 5</span>"
					Else
						objDataGridColumn.HeaderText = strCurrentCaption & _
							"<span style=""font-family:webdings;font-size:X-Small;""> 6</span>"
					End If
					ViewState("CurrentCaption") = strCurrentCaption
				End If
			Next

			ViewState("CurrentSort") = strNewSortExpr
		End Sub

		Public Function GetCheckBox(ByVal Value As Boolean) As String
			If Value Then
				' True returns the CheckBoxImage app setting from the proxy; false returns an
				' empty string.
				Return Proxy.GetAppSettings("CheckBoxImage")
			Else
				Return ""
			End If
		End Function

	End Class

	Public Class CXWebGridForm
		Inherits VelreLor.ASPNet.WebForm.CXWebFormBase

		Protected mstrPageText As String = "Page "
		Protected Sub GridItemCreated(ByVal sender As Object, ByVal e As _
										 DataGridItemEventArgs)
			Dim objGrid As DataGrid
			Dim objPagerTableCell As TableCell
			Dim lngCounter As Integer
			Dim objItem As Object

			objGrid = sender

			Select Case e.Item.ItemType
				Case ListItemType.Pager
					objPagerTableCell = e.Item.Controls(0)
					' Visits the pager cell's controls at indexes 0, 2, 4 and so on. Links become
					' text such as [ 3 ], and any other control there is cast to Label and
					' prefixed with mstrPageText, giving Page 2.
					For lngCounter = 0 To objPagerTableCell.Controls.Count - 1 Step 2
						' Change the text in the link field 
						objItem = objPagerTableCell.Controls(lngCounter)
						If TypeOf objItem Is LinkButton Then
							With CType(objItem, LinkButton)
								.Text = "[ " + .Text + " ]"
							End With
						Else
							CType(objItem, Label).Text = mstrPageText + CType(objItem, Label).Text
						End If
					Next lngCounter
			End Select
		End Sub
	End Class

End Namespace
