' Renders the list items as a one-row table of tabs, where clicking a cell posts back that tab's
' index. On postback the matching item becomes selected, and the page control whose ID equals each
' item's Value is shown or hidden to match.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel.Design
Imports System.Security.Permissions

Namespace WebControls
Public Class CXTabControl
    Inherits ListControl
    Implements IPostBackEventHandler

    Private mobjTable As Table

    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
        Dim objItem As ListItem
        ' Setting SelectedIndex leaves only that item marked Selected, so the loop shows one
        ' target control and hides the rest.
        SelectedIndex = CInt(eventArgument)
        For Each objItem In Items
            If objItem.Selected Then
                Page.FindControl(objItem.Value).Visible = True
            Else
                Page.FindControl(objItem.Value).Visible = False
            End If
        Next
    End Sub

    Protected Overrides Sub CreateChildControls()
        Dim objRow As New TableRow
        Dim objCell As TableCell

        Dim objItem As ListItem
        Dim intLoop As Integer

        mobjTable = New Table
        mobjTable.CellPadding = 2
        mobjTable.CellSpacing = 0
        mobjTable.Attributes.Add("style", "BEHAVIOR: url(#default#savehistory); COLOR: #ffffff")
        mobjTable.Attributes.Add("bgColor", "#6699cc")

        mobjTable.Rows.Add(objRow)
        For intLoop = 0 To Items.Count - 1
            objItem = Items(intLoop)
            objCell = New TableCell
            If intLoop = SelectedIndex Then
                objCell.CssClass = "clsTabSelected"
            Else
                objCell.CssClass = "clsTab"
            End If
            objCell.Text = " " & objItem.Text & " "
            ' The postback argument is the zero-based cell index, so the third tab posts "2",
            ' which RaisePostBackEvent turns back into SelectedIndex.
            objCell.Attributes.Add("OnClick", "jscript:" & Page.GetPostBackEventReference(Me, CStr(intLoop)))
            objRow.Cells.Add(objCell)
        Next
        Controls.Add(mobjTable)
    End Sub

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        ' Only the built table is written, never ListControl's default markup.
        If Not mobjTable Is Nothing Then
            mobjTable.RenderControl(writer)
        End If
    End Sub

End Class
End Namespace
