' Renders a search grid with one row per column of the page's layout object, where the user picks
' an operator and one or two values, and turns the posted form back into range filters. OnInit
' takes the proxy and layout from the hosting CXWebFormBase page. Render and RaisePostBackEvent
' both build the filter list through InitializeFilters. Form field names are the layout column
' name plus the NAMETAG suffixes, so both methods must use the same names. Clicking the search
' button posts back to RaisePostBackEvent, which fills each filter from the form, swaps in
' database column names and raises FiltersChanged.
Imports System
Imports System.Web.UI
Imports System.Web
Imports System.ComponentModel
Imports VelreLor.Common
Imports VelreLor.Common.BusinessObject
Imports VelreLor.ASPNet.WebForm


Namespace WebControls


    <ToolboxData("<{0}:CXSearch runat=server></{0}:CXSearch>")> _
    Public Class CXSearch
        Inherits System.Web.UI.WebControls.WebControl
        Implements System.Web.UI.IPostBackDataHandler
        Implements System.Web.UI.IPostBackEventHandler

        ''' <summary>
        ''' Raised only from RaisePostBackEvent, after every filter's ColumnName has been replaced
        ''' by the field's dbName.
        ''' </summary>
        Public Event FiltersChanged(ByVal objFilters As BusinessObject.Filters.CXFilters)

        ''' <summary>
        ''' Holds one CXRangeFilter per layout column, created lazily by InitializeFilters; Render
        ''' discards it each time so it is rebuilt with layout names.
        ''' </summary>
        Private mobjFilters As BusinessObject.Filters.CXFilters
        Private mobjApp As UserInterface.IMainProxy
        Private mobjLayout As UserInterface.CXObjectLay
        Private mstrHeaderCSS As String = ""
        Private mstrRowCSS As String = ""
        Private mstrEvenRowCSS As String = ""


        ''' <summary>
        ''' Suffixes added to the layout column name to name each row's inputs; for a column Status
        ''' the operator select posts as Status_Oper and the values as Status_Value1 and
        ''' Status_Value2.
        ''' </summary>
        Private Const NAMETAG_DB As String = "_dbName"
        Private Const NAMETAG_Oper As String = "_Oper"
        Private Const NAMETAG_Value1 As String = "_Value1"
        Private Const NAMETAG_Value2 As String = "_Value2"

        ''' <summary>
        ''' Option value of the &lt;None&gt; entry in value lists; when it is posted,
        ''' RaisePostBackEvent leaves Value1 or Value2 unassigned.
        ''' </summary>
        Private Const NO_SELECT As String = "-99999"


        ''' <summary>
        ''' The page must be a CXWebFormBase, because its Proxy and ObjectName select the layout
        ''' entry whose Columns drive both rendering and reading the postback.
        ''' </summary>
        Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
            Dim objFormBase As CXWebFormBase = Page

            mobjApp = objFormBase.Proxy
            mobjLayout = CType(CType(mobjApp.GetLayout, UserInterface.CXLayoutFile).CXObjectLays(objFormBase.ObjectName), UserInterface.CXObjectLay)
        End Sub


        ''' <summary>
        ''' Returns an opening cell tag with the class for the given row kind; with RowCSS set to
        ''' grid the result is &lt;td Class="grid"&gt;, and with the matching property empty it is
        ''' &lt;td &gt;.
        ''' </summary>
        Private Function GetTDTagWithCss(ByVal intType As CssTypeEnum) As String
            Dim strCss As String

            Select Case intType
                Case CssTypeEnum.cteEvenRow
                    If EvenRowCSS <> "" Then
                        strCss = "Class=""" & EvenRowCSS & """"
                    End If
                Case CssTypeEnum.cteHeader
                    If HeaderCSS <> "" Then
                        strCss = "Class=""" & HeaderCSS & """"
                    End If
                Case CssTypeEnum.cteRow
                    If RowCSS <> "" Then
                        strCss = "Class=""" & RowCSS & """"
                    End If
            End Select

            Return "<td " & strCss & ">"
        End Function

        <Bindable(True), Browsable(True)> _
        Public Property HeaderCSS() As String
            Get
                Return mstrHeaderCSS
            End Get

            Set(ByVal Value As String)
                mstrHeaderCSS = Value
            End Set
        End Property

        <Browsable(True), Bindable(True)> _
        Public Property RowCSS() As String
            Get
                Return mstrRowCSS
            End Get

            Set(ByVal Value As String)
                mstrRowCSS = Value
            End Set
        End Property

        <Bindable(True), Browsable(True)> _
        Public Property EvenRowCSS() As String
            Get
                Return mstrEvenRowCSS
            End Get

            Set(ByVal Value As String)
                mstrEvenRowCSS = Value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the CXFilters collection typed as Object; its column names depend on whether
        ''' RaisePostBackEvent or Render ran last.
        ''' </summary>
        <Browsable(False), Bindable(False)> _
        Public ReadOnly Property Filters() As Object
            Get
                Return mobjFilters
            End Get
        End Property

        Protected Overrides Sub Render(ByVal output As HtmlTextWriter)
            Dim objFilter As BusinessObject.Filters.CXRangeFilter
            Dim table As String = "<table width=100%>"
            Dim strCat As CssTypeEnum
            Dim valueHtml As String
            Dim lgCounter As Integer

            ' A search postback renames the filters to their database names, so the rows are built
            ' from the layout again.
            mobjFilters = Nothing
            InitializeFilters()

            table &= "<tr>"

            table &= GetTDTagWithCss(CssTypeEnum.cteHeader) & "Field Name</td>"
            table &= GetTDTagWithCss(CssTypeEnum.cteHeader) & "Operator</td>"
            table &= GetTDTagWithCss(CssTypeEnum.cteHeader) & "Value 1</td>"
            table &= GetTDTagWithCss(CssTypeEnum.cteHeader) & "Value 2</td>"

            table &= "</tr>" & vbCrLf
            ' Counting from 1 gives the first data row RowCSS and the second EvenRowCSS, and they
            ' alternate after that.
            lgCounter = 1
            For Each objFilter In mobjFilters

                If lgCounter Mod 2 <> 0 Then
                    strCat = CssTypeEnum.cteRow
                Else
                    strCat = CssTypeEnum.cteEvenRow
                End If
                table &= "<tr>"
                ' The hidden input carries the field's dbName next to the caption, which comes
                ' from LoadResString when passed the field's FieldCaption.
                table &= GetTDTagWithCss(strCat) & "<INPUT name=" & objFilter.ColumnName & NAMETAG_DB & " style=""VISIBILITY: hidden;"" type=""text"" value=""" & _
                        CType(mobjLayout.Columns(objFilter.ColumnName), UserInterface.CXField).dbName & """>" & _
                               mobjApp.LoadResString(CType(mobjLayout.Columns(objFilter.ColumnName), UserInterface.CXField).FieldCaption) & _
                       "</td>"
                table &= GetTDTagWithCss(strCat) & OperatorHtml(objFilter.ColumnName & NAMETAG_Oper) & "</td>"
                ' Fields shown as value list boxes get two copies of the same lookup select; all
                ' other fields get two free-text inputs.
                If CType(mobjLayout.Columns(objFilter.ColumnName), UserInterface.CXField).FieldControlCategory = _
                    UserInterface.FieldControlCategoryEnum.clcValueListBox Then
                    valueHtml = ValueListHtml(objFilter.ColumnName)
                    ' ValueListHtml names the select as the column name plus Value%%, so replacing
                    ' that marker gives Status_Value1 and Status_Value2 for a column Status.
                    table &= GetTDTagWithCss(strCat) & valueHtml.Replace("Value%%", NAMETAG_Value1) & "</td>"
                    table &= GetTDTagWithCss(strCat) & valueHtml.Replace("Value%%", NAMETAG_Value2) & "</td>"
                Else
                    table &= GetTDTagWithCss(strCat) & "<input name=""" & objFilter.ColumnName & NAMETAG_Value1 & """ style=""WIDTH: 100%""/></td>"
                    table &= GetTDTagWithCss(strCat) & "<input name=""" & objFilter.ColumnName & NAMETAG_Value2 & """ style=""WIDTH: 100%""/></td>"
                End If
                table &= vbCrLf
                lgCounter += 1
            Next

            ' The button posts back to this control with the argument search, which arrives in
            ' RaisePostBackEvent; that method does not read the argument.
            table &= "<tr><td colspan=4><input type=""button"" name=""btnPostback"" value=""Search Now!"" OnClick=""jscript:" & Page.GetPostBackEventReference(Me, "search") & """></td></tr>"

            table &= "</table>"
            output.Write(table)

        End Sub

        ''' <summary>
        ''' Builds a select from a lookup. The lookup object is late bound and given the app connect
        ''' string, then the method named by the field's FieldDomainName is invoked with no
        ''' arguments and returns a DataSet. A leading &lt;None&gt; option carries NO_SELECT. For
        ''' each row of the first table, column 0 becomes the option value and column 1 its text,
        ''' both HTML-encoded.
        ''' </summary>
        Private Function ValueListHtml(ByVal strColName As String) As String
            Dim lookupDs As DataSet
            Dim objLookupReq As Object = mobjApp.GetLookup()
            Dim rowObj As DataRow
            Dim html As String

            objLookupReq.connectstring = mobjApp.ConnectString
            lookupDs = objLookupReq.GetType.InvokeMember(CType(mobjLayout.Columns(strColName), UserInterface.CXField).FieldDomainName, Reflection.BindingFlags.Default Or Reflection.BindingFlags.InvokeMethod, Nothing, objLookupReq, Nothing)

            html = "<SELECT Name=""" & strColName & "Value%%"" style=""WIDTH: 100%"">"
            html &= "<Option Value=""" & NO_SELECT & """>&lt;None&gt;</Option>"
            For Each rowObj In lookupDs.Tables(0).Rows
                html &= "<Option Value=""" & HttpUtility.HtmlEncode(rowObj(0)) & _
                           """>" & HttpUtility.HtmlEncode(rowObj(1)) & "</Option>"
            Next
            html &= "</SElECT>"
            Return html
        End Function

        ''' <summary>
        ''' Option values are the integer values of ConditionOperator, which RaisePostBackEvent
        ''' converts back with CInt; Equal is preselected to match the default that
        ''' InitializeFilters gives each filter.
        ''' </summary>
        Private Function OperatorHtml(ByVal strName As String) As String
            Dim html As String
            html = "<SELECT Name=""" & strName & """ style=""WIDTH: 100%"">"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.Between) & ">Between...And</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.Equal) & " Selected>=</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.GreaterThan) & ">&gt;</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.GreaterThanOrEqualTo) & ">&gt;=</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.LessThan) & ">&lt;</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.LessThanOrEqualTo) & ">&lt;=</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.NotBetween) & ">Not Between.And</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.LikeWise) & ">Like</Option>"
            html &= "<Option Value=" & CInt(BusinessObject.Filters.ConditionOperator.NotContains) & ">Not Like</Option>"
            html &= "</SElECT>"
            Return html
        End Function

        ''' <summary>
        ''' Builds filters only when the collection is missing or empty, so a collection that
        ''' already has filters is reused as it is. Layout Columns are enumerated as DictionaryEntry
        ''' items. Each column yields one filter, in the collection's enumeration order, with the
        ''' field's name and data type and the Equal operator.
        ''' </summary>
        Private Sub InitializeFilters()

            If mobjFilters Is Nothing Then
                mobjFilters = New BusinessObject.Filters.CXFilters
            End If
            If mobjFilters.Count = 0 Then
                Dim obj As Object
                Dim objField As UserInterface.CXField
                Dim objFilter As BusinessObject.Filters.CXRangeFilter
                Dim newDictionaryEntry As DictionaryEntry

                For Each obj In mobjLayout.Columns
                    newDictionaryEntry = obj
                    objField = CType(newDictionaryEntry.Value, UserInterface.CXField)
                    objFilter = New BusinessObject.Filters.CXRangeFilter
                    objFilter.ColumnName = objField.FieldName
                    objFilter.DataType = objField.DataType
                    objFilter.Operator = BusinessObject.Filters.ConditionOperator.Equal
                    mobjFilters.Add(objFilter)
                Next
            End If
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean Implements System.Web.UI.IPostBackDataHandler.LoadPostData
            Dim intCount As Integer = postCollection.Count
            Dim i As Integer = intCount

        End Function

        Public Sub RaisePostDataChangedEvent() Implements System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
            Dim objFilter As BusinessObject.Filters.CXRangeFilter

            ' Builds the filters only if none exist yet, so their names still match the layout
            ' keys and the form field names.
            InitializeFilters()

            For Each objFilter In mobjFilters
                ' Assigns Operator 
                objFilter.Operator = CInt(Page.Request.Form(objFilter.ColumnName & NAMETAG_Oper))
                If CType(mobjLayout.Columns(objFilter.ColumnName), UserInterface.CXField).FieldControlCategory = VelreLor.Common.UserInterface.FieldControlCategoryEnum.clcValueListBox Then

                    ' Assigns Value1/Value2 
                    If Page.Request.Form(objFilter.ColumnName & NAMETAG_Value1) <> NO_SELECT Then
                        objFilter.Value1 = Page.Request.Form(objFilter.ColumnName & NAMETAG_Value1)
                    End If
                    If Page.Request.Form(objFilter.ColumnName & NAMETAG_Value2) <> NO_SELECT Then
                        objFilter.Value2 = Page.Request.Form(objFilter.ColumnName & NAMETAG_Value2)
                    End If
                Else
                    ' Free-text values are copied as posted, so an empty input sets an empty
                    ' string.
                    objFilter.Value1 = Page.Request.Form(objFilter.ColumnName & NAMETAG_Value1)
                    objFilter.Value2 = Page.Request.Form(objFilter.ColumnName & NAMETAG_Value2)
                End If
                ' The rename must come last, because the form names and layout lookups above use
                ' the layout column name. After this line the filter no longer matches a layout
                ' key, which is why Render discards the collection.
                objFilter.ColumnName = CType(mobjLayout.Columns(objFilter.ColumnName), UserInterface.CXField).dbName

            Next

            RaiseEvent FiltersChanged(mobjFilters)

        End Sub


        ''' <summary>
        ''' Selects which of HeaderCSS, RowCSS or EvenRowCSS GetTDTagWithCss applies.
        ''' </summary>
        Private Enum CssTypeEnum
            cteHeader
            cteRow
            cteEvenRow
        End Enum

    End Class

End Namespace
