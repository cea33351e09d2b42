' Two list controls that keep SelectedValue in ViewState instead of in the item list, so the value
' can be set before items are bound. DropdownListEx applies that value to its items only at render
' time. LookupLabel renders just the text of the data row whose value column matches it.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace WebControls
    <DefaultProperty("SelectedValue"), _
     ToolboxData("<{0}:DropdownListEx runat=server></{0}:DropdownListEx>")> _
    Public Class DropdownListEx
        Inherits System.Web.UI.WebControls.DropDownList

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim objListItem As ListItem

            'Selects the item in the dropdown
            objListItem = MyBase.Items.FindByValue(SelectedValue)
            ' When no item has the stored value, the selection left by the base control stays as
            ' it is.
            If Not objListItem Is Nothing Then
                MyBase.ClearSelection()
                objListItem.Selected = True
            End If

            'Calls the base render to finish rendering
            MyBase.Render(writer)
        End Sub

        ''' <summary>
        ''' The choice posted back becomes the SelectedValue that the page reads.
        ''' </summary>
        Protected Overrides Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean
            ' Storing the posted value first lets Render select it again after the items are
            ' rebound.
            SelectedValue = postCollection(postDataKey)
            Return MyBase.LoadPostData(postDataKey, postCollection)
        End Function

        <Category("Appearance"), _
         Bindable(True), _
         DefaultValue("")> _
        Public Overrides Property SelectedValue() As String
            Get
                Return ViewState("SelectedValue")
            End Get

            Set(ByVal Value As String)
                ViewState("SelectedValue") = Value
            End Set
        End Property

    End Class

    Public Class LookupLabel
        Inherits System.Web.UI.WebControls.ListControl

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim dsView As DataView

            ' DataSource must be a DataView, such as the table DefaultView that LoadLookup
            ' assigns.
            dsView = DataSource

            If Not dsView Is Nothing And Not DataValueField = "" And _
                Not DataTextField = "" And Not SelectedValue Is Nothing Then
                ' Single quotes are doubled for the filter syntax, so a SelectedValue of O'Brien
                ' on column Id gives [Id]='O''Brien'; only the first matching row's text is
                ' written, HTML-encoded.
                dsView.RowFilter = "[" & DataValueField & "]='" & ("" & SelectedValue).Replace("'", "''") & "'"
                With dsView
                    If .Count > 0 Then
                        writer.Write(HttpUtility.HtmlEncode(.Item(0).Item(DataTextField)))
                    End If
                End With

                ' Clearing the filter leaves the shared view unfiltered for other users of the
                ' same data source.
                dsView.RowFilter = ""
            End If
        End Sub

        <Category("Appearance"), _
         Bindable(True), _
         DefaultValue("")> _
        Public Overrides Property SelectedValue() As String
            Get
                Return ViewState("SelectedValue")
            End Get

            Set(ByVal Value As String)
                ViewState("SelectedValue") = Value
            End Set
        End Property

    End Class


End Namespace
