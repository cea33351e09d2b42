' Builds search criteria for one layout object as one or more pages (a main page plus pages
' captioned "Or"), and converts them to and from CXFilters. Each page is a DataTable in mobjDS
' whose rows hold column name, operator, two values, caption and data type. The rows are shown as
' a stack of CXSearchField controls on a Panel, and each panel is reached through a tbPages button
' whose Tag holds it. Initialize must run first: it clears earlier pages, builds tables and panels
' from the given filters, and appends the "More Or..." button that adds a new page when clicked.
' Criteria are saved to and opened from the current user's registry as XML with schema, and
' opening rebuilds the form through GetFilters and Initialize.
Imports VelreLor.Common
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.Filters
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.IO

Namespace Forms.Search

Partial Public Class frmSearch

    ''' <summary>
    ''' Layout object name, used as the key into the layout's CXObjectLays and as the last segment
    ''' of the registry path.
    ''' </summary>
    Dim mstrObjectName As String
    Private mobjApp As IMainApp
    ''' <summary>
    ''' One DataTable per criteria page, named Filters0, Filters1 and so on; it is replaced by
    ''' InitializeDS and by Open.
    ''' </summary>
    Dim mobjDS As DataSet
    Dim mobjDSFields As Data.DataSet
    Dim mLastLoc As Long
    ''' <summary>
    ''' Cache of lookup DataSets keyed by field name, recreated empty on each Initialize.
    ''' </summary>
    Dim mobjLookups As CollectionEx
    ''' <summary>
    ''' Name of the last saved or opened filter; it is offered as the default in the save dialog and
    ''' used as the registry value name.
    ''' </summary>
    Private mstrFilterName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' A single table gives a flat CXFilters of CXRangeFilter items, while more tables give a
    ''' CXFilters of nested CXFilters, one per page, with Index 0, 1, ... in table order.
    ''' </summary>
    Public Function GetFilters() As CXFilters

        Dim objrow As DataRow
        Dim objFilters As New CXFilters
        If mobjDS.Tables.Count = 1 Then
            For Each objrow In mobjDS.Tables(0).Rows
                Dim objFilter As New CXRangeFilter
                ' Column positions follow BuildDataTable: 0 is ColumnName, 1 is Operator, 2 and 3
                ' are the two values, and 5 is DataType.
                objFilter.ColumnName = objrow(0)
                objFilter.DataType = objrow(5)
                objFilter.Operator = objrow(1)
                ' Null values are left unset on the filter rather than copied as DBNull.
                If Not IsDBNull(objrow(2)) Then objFilter.Value1 = objrow(2)
                If Not IsDBNull(objrow(3)) Then objFilter.Value2 = objrow(3)
                objFilters.Add(objFilter)
            Next

        Else
            ' Also reached when mobjDS has no tables, which gives an empty collection.
            Dim intCounter As Integer = 0
            For Each objDataTable As DataTable In mobjDS.Tables
                Dim objFiltersAtomic As New CXFilters
                objFiltersAtomic.Index = intCounter
                intCounter += 1
                For Each objrow In objDataTable.Rows
                    Dim objFilter As New CXRangeFilter
                    objFilter.ColumnName = objrow(0)
                    objFilter.DataType = objrow(5)
                    objFilter.Operator = objrow(1)
                    If Not IsDBNull(objrow(2)) Then objFilter.Value1 = objrow(2)
                    If Not IsDBNull(objrow(3)) Then objFilter.Value2 = objrow(3)
                    objFiltersAtomic.Add(objFilter)
                Next
                objFilters.Add(objFiltersAtomic)
            Next
        End If

        Return objFilters
    End Function


    ''' <summary>
    ''' Resets the form for an object and a filter set; New Filter and Open also call it to rebuild
    ''' everything.
    ''' </summary>
    Public Sub Initialize(ByVal objApp As IMainApp, ByVal strObjectName As String, _
        ByVal objFilters As VelreLor.Common.BusinessObject.Filters.CXFilters)
        ' Clears the controls of any earlier call before the y offset and the tables are reset
        ' below.
        DeleteRuntimeControls()
        mobjLookups = New CollectionEx
        mstrObjectName = strObjectName
        mobjApp = objApp
        Dim objLay As VelreLor.Common.UserInterface.CXObjectLay = _
                CType(mobjApp.GetLayout.CXObjectLays(mstrObjectName), VelreLor.Common.UserInterface.CXObjectLay)
        Text = "Search --- " + mobjApp.LoadResString(objLay.ColCaption)
        ' A panel's Tag is the y position for its next search field; 2 leaves a small top margin.
        pnlMain.Tag = 2
        tbbCriteria.Tag = pnlMain
        InitializeDS(objFilters)
        ' Appended last, so "More Or..." follows the criteria button and any Or pages created by
        ' InitializeDS.
        AddButton()
    End Sub

    ''' <summary>
    ''' Empty filters give one page listing every layout column with Equal and no values, a
    ''' collection gives one page per element (the first on pnlMain, the others on new panels), and
    ''' a flat set fills pnlMain only.
    ''' </summary>
    Private Sub InitializeDS(ByVal objFilters As VelreLor.Common.BusinessObject.Filters.CXFilters)
        mobjDS = New DataSet
        If objFilters.Count = 0 Then
            Dim dt As DataTable = BuildDataTable("Filters0")
            InitializeNewSingleFilter(dt, Me.pnlMain)
        Else

            If objFilters.IsCollection Then
                For intIndex As Integer = 0 To objFilters.Count - 1
                    Dim dt As DataTable = BuildDataTable("Filters" + CStr(intIndex))
                    Dim objFilter As VelreLor.Common.BusinessObject.Filters.CXFilters = _
                        objFilters(intIndex)
                    If intIndex = 0 Then
                        InitializeSingleFilter(objFilter, dt, pnlMain)
                    Else
                        InitializeSingleFilter(objFilter, dt, AddOrControls)
                    End If
                Next

            Else
                Dim dt As DataTable = BuildDataTable("Filters0")
                InitializeSingleFilter(objFilters, dt, pnlMain)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each extra page gets a hidden panel and an "Or..." button tagged with it, so
    ''' tbPages_ButtonClick can show it.
    ''' </summary>
    Private Function AddOrControls() As Panel
        Dim objPanel As Panel = AddPanel()
        AddButton(objPanel)
        Return objPanel
    End Function
    Private Function AddButton(Optional ByVal pnl As Panel = Nothing) As ToolBarButton
        Dim strCaption As String
        ' A button without a panel is the "More Or..." button; its empty Tag is how
        ' tbPages_ButtonClick and EndEdit tell it apart.
        If Not pnl Is Nothing Then strCaption = "Or..." Else strCaption = "More Or..."
        Dim objButton As New ToolBarButton(strCaption)
        tbPages.Buttons.Add(objButton)
        objButton.ImageIndex = 2
        If Not pnl Is Nothing Then objButton.Tag = pnl
        Return objButton
    End Function
    ''' <summary>
    ''' New pages sit exactly over pnlMain and start hidden; only the page of the pushed button is
    ''' shown.
    ''' </summary>
    Private Function AddPanel() As Panel

        Dim objPanel As New Panel
        Me.Controls.Add(objPanel)
        objPanel.Visible = False
        objPanel.Location = pnlMain.Location
        objPanel.Size = pnlMain.Size
        objPanel.BorderStyle = BorderStyle.Fixed3D
        objPanel.AutoScroll = True
        objPanel.Tag = 2
        Return objPanel
    End Function
    Private Sub InitializeNewSingleFilter(ByRef dt As DataTable, ByVal pnl As Panel)
        Dim row As DataRow
        Dim objLay As VelreLor.Common.UserInterface.CXObjectLay
        Dim column As DictionaryEntry
        Dim coreLayoutClass As CXLayoutFile = mobjApp.GetLayout()
        'Check on the object type
        objLay = CType(coreLayoutClass.CXObjectLays(mstrObjectName), VelreLor.Common.UserInterface.CXObjectLay)
        Dim objField As CXField
        For Each column In objLay.Columns
            objField = column.Value
            row = dt.NewRow
            row(0) = objField.dbName
            row(1) = ConditionOperator.Equal
            row(4) = mobjApp.LoadResString(objField.FieldCaption)
            row(5) = objField.DataType
            dt.Rows.Add(row)
            ' The default view has no sort here, so its last item is the row just added, and the
            ' field control is bound to that row view.
            AddSearch(dt.DefaultView(dt.DefaultView.Count - 1), objField.FieldControlCategory, pnl)

        Next
        mobjDS.Tables.Add(dt)
    End Sub
    ''' <summary>
    ''' Rows come from the given filters, so only the filtered columns appear; each caption is taken
    ''' from the layout column that matches the filter's column name.
    ''' </summary>
    Private Sub InitializeSingleFilter(ByVal objFilters As VelreLor.Common.BusinessObject.Filters.CXFilters, _
         ByRef dt As DataTable, ByVal pnl As Panel)
        Dim row As DataRow
        ' Layout is suspended while several fields are added and resumed once at the end.
        pnl.SuspendLayout()
        Dim objLay As VelreLor.Common.UserInterface.CXObjectLay
        Dim objRowFilter As VelreLor.Common.BusinessObject.Filters.CXRangeFilter
        Dim coreLayoutClass As CXLayoutFile = mobjApp.GetLayout()
        'Check on the object type
        objLay = CType(coreLayoutClass.CXObjectLays(mstrObjectName), VelreLor.Common.UserInterface.CXObjectLay)
        Dim objField As CXField
        For Each objRowFilter In objFilters
            objField = objLay.Columns(objLay.GetNameByField(objRowFilter.ColumnName))
            row = dt.NewRow
            row(0) = objRowFilter.ColumnName
            row(1) = objRowFilter.Operator
            row(2) = objRowFilter.Value1
            row(3) = objRowFilter.Value2
            row(4) = mobjApp.LoadResString(objField.FieldCaption)
            row(5) = objRowFilter.DataType
            dt.Rows.Add(row)
            AddSearch(dt.DefaultView(dt.DefaultView.Count - 1), objField.FieldControlCategory, pnl)
        Next
        mobjDS.Tables.Add(dt)
        pnl.ResumeLayout(True)
    End Sub
    ''' <summary>
    ''' Column order matters, because GetFilters and the initialize methods address columns by index
    ''' 0 to 5. ColumnName and the Int32 Operator are required, while the values, caption and data
    ''' type may be null.
    ''' </summary>
    Private Function BuildDataTable(ByVal strTableName As String) As DataTable
        Dim dt As New DataTable

        Try
            'ColumnName
            Dim myDataColumnFN As New DataColumn
            With myDataColumnFN
                .AllowDBNull = False
                .ColumnName = "ColumnName"
                .DataType = System.Type.GetType("System.String")
            End With
            dt.Columns.Add(myDataColumnFN)

            'Operator
            Dim myDataColumnOP As New DataColumn
            With myDataColumnOP
                .AllowDBNull = False
                .ColumnName = "Operator"
                .DataType = System.Type.GetType("System.Int32")
            End With
            dt.Columns.Add(myDataColumnOP)

            'Value1
            Dim myDataColumnV1 As New DataColumn
            With myDataColumnV1
                .AllowDBNull = True
                .ColumnName = "Value1"
                .DataType = System.Type.GetType("System.String")
            End With
            dt.Columns.Add(myDataColumnV1)

            'Value2
            Dim myDataColumnV2 As New DataColumn
            With myDataColumnV2
                .AllowDBNull = True
                .ColumnName = "Value2"
                .DataType = System.Type.GetType("System.String")
            End With
            dt.Columns.Add(myDataColumnV2)

            'COLUMN CAPTION
            Dim myDataColumnCC As New DataColumn
            With myDataColumnCC
                .AllowDBNull = True
                .ColumnName = "ColumnCaption"
                .DataType = System.Type.GetType("System.String")
            End With
            dt.Columns.Add(myDataColumnCC)

            'COLUMN DataType
            Dim myDataColumnDT As New DataColumn
            With myDataColumnDT
                .AllowDBNull = True
                .ColumnName = "DataType"
                .DataType = System.Type.GetType("System.String")
            End With
            dt.Columns.Add(myDataColumnDT)

            dt.TableName = strTableName
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
        ' On error the message is shown and the partly built table is still returned.
        Return dt
    End Function
    ''' <summary>
    ''' Fields stack down the panel: with Tag starting at 2 they land at y 2, 26, 50 and so on, each
    ''' 24 high.
    ''' </summary>
    Private Sub AddSearch(ByVal row As DataRowView, ByVal intFieldControlCategory As Integer, ByVal pnl As Panel)

        Dim srchField As New CXSearchField
        pnl.Controls.Add(srchField)
        srchField.Location = New System.Drawing.Point(4, CType(pnl.Tag, Integer))
        pnl.Tag = CType(pnl.Tag, Integer) + 24
        srchField.Size = New System.Drawing.Size(456, 24)
        srchField.Visible = True
        ' The lookup DataSet is passed so combo-list fields can show their choices; other field
        ' categories get Nothing.
        srchField.Initialize(row, intFieldControlCategory, GetLookup(row("ColumnName")))


    End Sub

    Private Sub tbMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMain.ButtonClick
        ' Buttons are told apart by image index: 0 is New, 1 is Open and 3 is Save.
        Select Case e.Button.ImageIndex
            Case 0  'New Filter
                EndEdit()
                ' A fresh CXFilters makes InitializeDS build a new page listing every column.
                Initialize(mobjApp, mstrObjectName, New CXFilters)
            Case 1
                Open()
            Case 3  'Save
                ' EndEdit runs before Save so the written XML includes values still held in the
                ' controls.
                EndEdit()
                Save()

        End Select
    End Sub

    ''' <summary>
    ''' Returns a copy of a cached lookup when there is one. Otherwise, for combo-list fields only,
    ''' it calls the LookupObject method named by the field's domain name through reflection with no
    ''' arguments, then caches the result and returns that same instance.
    ''' </summary>
    Private Function GetLookup(ByVal strFieldName As String) As DataSet
        Dim dbDSLookup As DataSet
        Dim objArgs() As Object

        Try
            ' A missing key or a Nothing entry in the cache throws here and falls through to a
            ' fresh load.
            dbDSLookup = CType(mobjLookups(strFieldName), DataSet).Copy
            If Not dbDSLookup Is Nothing Then
                Return dbDSLookup
            End If
        Catch
        End Try

        Dim objLay As VelreLor.Common.UserInterface.CXObjectLay
        Dim coreLayoutClass As CXLayoutFile = mobjApp.GetLayout()
        'Check on the object type
        objLay = CType(coreLayoutClass.CXObjectLays(mstrObjectName), VelreLor.Common.UserInterface.CXObjectLay)
        Dim objField As CXField
        objField = CType(objLay.Columns(objLay.GetNameByField(strFieldName)), CXField)
        If objField.FieldControlCategory = FieldControlCategoryEnum.fcComboListEdit Then
            Try
                dbDSLookup = CType(mobjApp.LookupObject.GetType.InvokeMember(objField.FieldDomainName, _
                    Reflection.BindingFlags.InvokeMethod, _
                    Nothing, mobjApp.LookupObject, objArgs), DataSet)
                mobjLookups.Add(dbDSLookup, strFieldName)

                Return dbDSLookup

            Catch
                ' Any failure of the reflected call leaves the field with no lookup and nothing
                ' cached.
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Calls UpdateData on every CXSearchField of every page before mobjDS is read or saved.
    ''' Buttons whose Tag is not a panel, such as "More Or...", throw on the cast and are skipped by
    ''' the empty Catch.
    ''' </summary>
    Private Sub EndEdit()

        For Each toolButton As ToolBarButton In tbPages.Buttons
            Try
                For Each objField As Control In CType(toolButton.Tag, Panel).Controls
                    If TypeOf objField Is CXSearchField Then
                        CType(objField, CXSearchField).UpdateData()
                    End If
                Next
            Catch
            End Try

        Next
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        EndEdit()

    End Sub

    ''' <summary>
    ''' Shows the clicked page and hides the others. Clicking "More Or..." turns that button into an
    ''' "Or.." page with a new table and appends a fresh "More Or..." button.
    ''' </summary>
    Private Sub tbPages_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbPages.ButtonClick
        Dim objClickedButton As ToolBarButton
        objClickedButton = e.Button
        Dim objPanel As Panel
        ' The loop walks a copy, since a click on "More Or..." adds a button to tbPages.
        For Each toolButton As ToolBarButton In New ArrayList(tbPages.Buttons)

            If toolButton Is objClickedButton Then
                Try
                    ' The "More Or..." button has no Tag, so setting Visible throws and the Catch
                    ' builds the page.
                    objPanel = toolButton.Tag
                    objPanel.Visible = True
                Catch
                    objPanel = AddPanel()
                    ' The table name follows the button count: with the criteria and "More Or..."
                    ' buttons present it is Filters1, and next time Filters2.
                    Dim dt As DataTable = BuildDataTable("Filters" + CType(tbPages.Buttons.Count - 1, String))
                    InitializeNewSingleFilter(dt, objPanel)
                    toolButton.Text = "Or.."
                    toolButton.Tag = objPanel
                    AddButton()
                    objPanel.Visible = True
                End Try

            Else
                toolButton.Pushed = False
                Try
                    objPanel = toolButton.Tag
                    objPanel.Visible = False
                Catch
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Registry key under the current user, one per application and object, whose values are the
    ''' saved filters keyed by name.
    ''' </summary>
    Private ReadOnly Property GetPath() As String
        Get
            Return "Software\VelreLorGenerated\" + mobjApp.ApplicationName + "\Filters\" + mstrObjectName
        End Get
    End Property
    Private Sub Save()

        Dim objSave As New frmSave
        objSave.FilterName = mstrFilterName
        If objSave.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            mstrFilterName = objSave.FilterName
            Dim rk As RegistryKey
            Dim ms As New MemoryStream
            ' The schema is written with the data so that ReadXml in Open restores the column
            ' types and table names.
            mobjDS.WriteXml(ms, XmlWriteMode.WriteSchema)

            rk = Registry.CurrentUser.CreateSubKey(GetPath)
            ' The XML bytes are stored as a binary value, and saving under an existing name
            ' overwrites it.
            rk.SetValue(mstrFilterName, ms.ToArray)
            rk.Close()

        End If
    End Sub
    Private Sub Open()
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(GetPath)
        ' Nothing is shown when no filter has been saved for this object.
        If rk Is Nothing Then Exit Sub
        Dim objOpen As New frmOpen
        objOpen.Initialize(rk.GetValueNames)
        Dim arr() As Byte
        If objOpen.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            mstrFilterName = objOpen.SelectedFilter
            arr = rk.GetValue(mstrFilterName, arr)
            Dim ms As New MemoryStream(arr)
            mobjDS.Dispose()
            mobjDS = New DataSet
            mobjDS.ReadXml(ms, XmlReadMode.Auto)
            ' GetFilters converts the loaded tables, then Initialize rebuilds the pages and
            ' replaces mobjDS through InitializeDS.
            Initialize(mobjApp, mstrObjectName, GetFilters)

        End If
        rk.Close()
    End Sub

    ''' <summary>
    ''' Removes buttons from the end back to tbbCriteria, disposing each panel's controls and every
    ''' panel except pnlMain, which is only emptied. tbbCriteria itself is kept and left pushed.
    ''' </summary>
    Private Sub DeleteRuntimeControls()
        While tbPages.Buttons.Count > 0
            Dim objButton As ToolBarButton = tbPages.Buttons(tbPages.Buttons.Count - 1)
            ' A button with no panel Tag throws here and is simply removed.
            Try
                Dim objPanel As Panel = objButton.Tag
                While objPanel.Controls.Count > 0
                    Dim objControl As Control = objPanel.Controls(0)
                    objPanel.Controls.Remove(objControl)
                    objControl.Dispose()
                    objControl = Nothing
                End While
                If Not objPanel Is pnlMain Then
                    Me.Controls.Remove(objPanel)
                    objPanel.Dispose()
                End If
            Catch
            End Try
            If objButton Is tbbCriteria Then
                objButton.Pushed = True
                Exit While
            End If
            tbPages.Buttons.Remove(objButton)
            objButton.Dispose()
        End While
    End Sub

End Class
End Namespace
