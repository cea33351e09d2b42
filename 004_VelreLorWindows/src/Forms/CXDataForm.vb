' A base data-entry form that binds to a DataSet, reads field metadata from the application's
' layout and formats its controls from it. Both Initialize overloads store the host application
' and get the data, either passed in or loaded through request filters. Each then sets
' faHasChildForms when the DataSet has more than one table, calls Format and turns editing off.
' FormatControl applies the layout to one edit control by reflection. CurrentRow returns the row
' at the stored position and filters the child tables to match it.
Imports VelreLor.Common.UserInterface
Imports VelreLor.Windows.Controls


Namespace Forms
''' <summary>
''' Bit flags combined with Or in mintFormAttributes; no member has the value 0 or 1, so 0 means no
''' attributes are set.
''' </summary>
Public Enum CXFormAttributes
    faCanSearch = 2
    faHasChildForms = 4
    faListForm = 8
End Enum

''' <summary>
''' Values run from 0 for rnFirst to 4 for rnPosition and are passed to IDataForm.Navigate.
''' </summary>
Public Enum CXRecordNavigation
    rnFirst
    rnPrev
    rnNext
    rnLast
    rnPosition
End Enum

Partial Public Class CXDataForm
Inherits CXWinFormBase


 ''' <summary>
 ''' Starts at 0 with no flags set; Initialize adds faHasChildForms when the DataSet holds more than
 ''' one table.
 ''' </summary>
 Protected mintFormAttributes As CXFormAttributes 


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Applies the layout entry for PropertyName under the form's ObjectName to EditControl:
    ''' caption, data binding, alignment, enabled state and format style. Each is set by reflection,
    ''' so any control with matching property names works. The caption goes to LabelControl when one
    ''' is given, otherwise to EditControl.
    ''' </summary>
    Protected Sub FormatControl(ByVal EditControl As Control, ByVal PropertyName As String, _
                       Optional ByVal LabelControl As Control = Nothing, _
                       Optional ByVal DataFormatPropertyName As String = "DataFormat", Optional ByVal MaskPropertyName As String = "Mask", _
                       Optional ByVal BlankValue As Object = 0, Optional ByVal FontPropertyName As String = "Font", _
                       Optional ByVal BackColorPropertyName As String = "BackColor", Optional ByVal ForeColorPropertyName As String = "ForeColor", _
                       Optional ByVal AlignmentPropertyName As String = "TextAlign")
        Dim lay As CXObjectLay
        Dim fld As CXField
        Dim vaArg() As Object
        Dim Members() As Object
        Dim strFormatName As String
        Dim objDS As DataSet
        Dim SelectedFmt As CXFormatStyle
        Dim MyAlign As HorizontalAlignment

        ' These lookups sit outside the Try, so a missing layout, object or column is raised to
        ' the caller instead of shown in a message box.
        Dim objLayout As CXLayoutFile = mobjApp.GetLayout
        lay = objLayout.CXObjectLays.Item(ObjectName)
        fld = lay.Columns.Item(PropertyName)

        Try

            vaArg = New Object() {mobjApp.LoadResString(fld.FieldCaption)}
            ' Caption errors are swallowed, so a control with no Text property still gets the rest
            ' of the formatting.
            Try
                If Not LabelControl Is Nothing Then
                    LabelControl.GetType.InvokeMember("Text", System.Reflection.BindingFlags.SetProperty, Nothing, LabelControl, vaArg)
                Else
                    EditControl.GetType.InvokeMember("Text", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                End If
            Catch
            End Try

            ' Bind the data
            Try
                ' A failed cast to CXPromptForm sends every other control into the Catch, where
                ' combo lists are bound; prompt forms are set up through Init instead.
                Dim SC As CXPromptForm = CType(EditControl, CXPromptForm)
                SC.Init(mobjApp, fld.BoundObjectName, fld.BoundObjectFieldName, fld.BoundObjectDisplayName)
                SC = Nothing
            Catch

                Select Case fld.FieldControlCategory
                    Case FieldControlCategoryEnum.fcComboListEdit
                        ' Calls the lookup method named by FieldDomainName with no arguments,
                        ' because Members is never filled, and expects a DataSet back.
                        objDS = CType(mobjApp.LookupObject.GetType.InvokeMember(fld.FieldDomainName, System.Reflection.BindingFlags.InvokeMethod, Nothing, mobjApp.LookupObject, Members), DataSet)
                        ' The first table becomes the list, with column 0 as the stored value and
                        ' column 1 as the shown text, so it needs at least two columns.
                        vaArg(0) = objDS.Tables.Item(0)
                        EditControl.GetType.InvokeMember("DataSource", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                        vaArg(0) = objDS.Tables.Item(0).Columns.Item(0).ColumnName
                        EditControl.GetType.InvokeMember("ValueMember", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                        vaArg(0) = objDS.Tables.Item(0).Columns.Item(1).ColumnName
                        EditControl.GetType.InvokeMember("DisplayMember", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                End Select
            End Try
        ' Align
            Try
                ' If FieldControlAlign matches no case, MyAlign keeps its default of Left.
                Select Case fld.FieldControlAlign
                    Case FieldControlAlignEnum.fcLeft
                        MyAlign = HorizontalAlignment.Left
                    Case FieldControlAlignEnum.fcCenter
                        MyAlign = HorizontalAlignment.Center
                    Case FieldControlAlignEnum.fcRight
                        MyAlign = HorizontalAlignment.Right
                End Select

                vaArg(0) = MyAlign
                EditControl.GetType.InvokeMember("TextAlign", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)

            Catch

            End Try
        ' Read Only
        vaArg(0) = Not fld.FieldReadOnly
            ' This call has no inner Try, so a control without Enabled jumps to the outer Catch,
            ' shows a message and skips the format style.
            EditControl.GetType.InvokeMember("Enabled", System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)

            strFormatName = fld.FormatName

            ' An empty string and Nothing both compare equal to vbNullString, so either one skips
            ' styling.
            If strFormatName <> vbNullString Then
                SelectedFmt = CType(objLayout.FormatStyles.Item(strFormatName), CXFormatStyle)
                vaArg(0) = SelectedFmt.BackColor
                EditControl.GetType.InvokeMember(BackColorPropertyName, System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                vaArg(0) = SelectedFmt.ForeColor
                EditControl.GetType.InvokeMember(ForeColorPropertyName, System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                ' The style's colours are always applied, but its font only when the style defines
                ' one.
                If Not (SelectedFmt.Font Is Nothing) Then
                    vaArg(0) = SelectedFmt.Font
                    EditControl.GetType.InvokeMember(FontPropertyName, System.Reflection.BindingFlags.SetProperty, Nothing, EditControl, vaArg)
                End If
            End If

        Catch exp As System.Exception
            MsgBox(exp.Message)

        End Try


    End Sub


    ''' <summary>
    ''' Returns the row at mlngPos in the first table's default view. As a side effect, when that
    ''' view holds more than one row, it sets each child table's RowFilter to the rows whose foreign
    ''' keys match this row.
    ''' </summary>
    Protected ReadOnly Property CurrentRow() As DataRowView
        Get

            Dim objDS As DataSet


            objDS = DataSource
            CurrentRow = objDS.Tables(0).DefaultView.Item(CInt(mlngPos))

            If objDS.Tables(0).DefaultView.Count > 1 Then
                Dim strFilter As String
                Dim lay As CXObjectLay
                Dim objChildTable As DataTable
                For i As Integer = 1 To objDS.Tables.Item(0).ChildRelations.Count
                    strFilter = String.Empty
                    objChildTable = objDS.Tables.Item(0).ChildRelations.Item(i - 1).ChildTable
                    With mobjApp.GetLayout
                        ' The child's layout must have an FKTable entry keyed by this form's
                        ' ObjectName.
                        lay = CType(.CXObjectLays.Item(objChildTable.TableName), CXObjectLay)
                    End With
                    For Each entry As System.Collections.DictionaryEntry In CType(lay.FKFields(ObjectName), FKTable).FKFields
                        Dim MyFK As FKField = CType(entry.Value, FKField)
                        ' Builds one equality test per key and doubles any single quotes: a parent
                        ' value A'B on a key named CustID gives CustID = 'A''B' AND.
                        strFilter &= MyFK.Name & " = '" & Replace(CurrentRow.Item(MyFK.ParentPK) & "", "'", "''") & "' AND "
                    Next
                    If strFilter.Length > 0 Then
                        ' Drops the last five characters, the trailing " AND ".
                        strFilter = strFilter.Substring(0, strFilter.Length - 5)
                    End If
                    objChildTable.DefaultView.RowFilter = strFilter
                Next
            End If
        End Get

    End Property

    ''' <summary>
    ''' Keeps a clone of the request object rather than the caller's instance, and sets DataSource
    ''' and the child-form flag before Format runs.
    ''' </summary>
    Public Overridable Sub Initialize(ByVal objApp As IMainApp, ByVal objDS As DataSet, ByVal lngPos As Long, ByVal objReq As ICloneable)
        mobjApp = objApp
        If Not objReq Is Nothing Then
            mobjReq = CType(objReq.Clone, Common.BusinessObject.BaseClass.IRequestObject)
        End If
        mlngPos = lngPos
        DataSource = objDS
        If objDS.Tables.Count > 1 Then
            mintFormAttributes = mintFormAttributes Or CXFormAttributes.faHasChildForms
        End If

        Format()
        Editable = False
    End Sub

    Public Overridable Sub Initialize(ByVal objApp As IMainApp, ByVal strPKXML As String)
        Dim objDoc As New Xml.XmlDocument
        mobjApp = objApp
        Try
            ' Clearing XmlResolver stops LoadXml from resolving external entities or DTDs.
            objDoc.XmlResolver = Nothing
            objDoc.LoadXml(strPKXML)
            Dim objReq As Common.BusinessObject.BaseClass.IRequestObject = ReqObject()
            Dim objPK As Xml.XmlElement = XMLHelper.GetXMLElement(objDoc, "//ROOT")
            ' Without a ROOT element no filters are added, and the data is still refreshed below.
            If Not objPK Is Nothing Then
                ' Each child of ROOT becomes an Equal string filter on the column of the same
                ' name, so <ROOT><ID>7</ID></ROOT> filters ID = "7".
                For Each el As Xml.XmlElement In objPK.ChildNodes

                    Dim objFilter As New Common.BusinessObject.Filters.CXRangeFilter

                    objFilter.Operator = Common.BusinessObject.Filters.ConditionOperator.Equal
                    objFilter.ColumnName = el.Name
                    objFilter.DataType = "System.String"
                    objFilter.Value1 = el.InnerText

                    objReq.Filters.Add(objFilter)
                Next
            End If

            ' Failures while loading or formatting are shown in a message box here and do not
            ' reach the outer handler.
            Try

                RefreshData(True)
                If DataSource.Tables.Count > 1 Then mintFormAttributes = mintFormAttributes Or CXFormAttributes.faHasChildForms
                Format()
                Editable = False
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
End Namespace
