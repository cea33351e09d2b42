' Edits a single product record on an MDI child form. DataBind ties each field control to the
' current row view and points the order-detail grid at the OrderDetail table of the same data
' source. UpdateControlEditStatus switches every field control and the grid between editable and
' read-only from the single Editable flag. Format applies the base formatting first, then
' per-field formatting, then the grid's own. The row commands dispatch on the selected tab of
' tabGrid.
Option Strict Off
Option Explicit On 
Imports VelreLor.Windows.Forms
Imports VelreLor.Windows.Controls.DataGrid
Imports VelreLor.Common.BusinessObject

Public Class frmProduct
    Inherits CXMdiChildForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " ADO BO properties "

    ''' <summary>
    ''' Returns the fixed name "Product" for this form's business object; the constant makes every
    ''' call give the same string.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            Const OBJECT_NAME As String = "Product"
            Return OBJECT_NAME
        End Get
    End Property

#End Region

#Region " Methods "


    ''' <summary>DataBind</summary>
    Public Overrides Sub DataBind()

        ' CurrentRow is read once, so every binding below points at the same row view, even if the
        ' property would return a different row later.
        Dim CurrRow As System.Data.DataRowView = CurrentRow

        '.CategoryID
        Me.lstCategoryID.DataBindings.Clear()
        ' Each control's bindings are cleared before adding, so DataBind can run again for a new
        ' row. WinForms throws if a second binding is added to the same control property.
        ' SelectedValue only shows a match when the list's value member holds CategoryID values.
        Me.lstCategoryID.DataBindings.Add("SelectedValue", CurrRow, "CategoryID")

        '.Discontinued
        Me.chkDiscontinued.DataBindings.Clear()
        ' A new row's empty Discontinued shows unchecked.
        Me.chkDiscontinued.DataBindings.Add("Checked", CurrRow, "Discontinued", True, DataSourceUpdateMode.OnValidation, False)

        '.ProductID
        Me.txtProductID.DataBindings.Clear()
        Me.txtProductID.DataBindings.Add("Text", CurrRow, "ProductID")

        '.ProductName
        Me.txtProductName.DataBindings.Clear()
        Me.txtProductName.DataBindings.Add("Text", CurrRow, "ProductName")

        '.QuantityPerUnit
        Me.txtQuantityPerUnit.DataBindings.Clear()
        Me.txtQuantityPerUnit.DataBindings.Add("Text", CurrRow, "QuantityPerUnit")

        '.ReorderLevel
        Me.txtReorderLevel.DataBindings.Clear()
        Me.txtReorderLevel.DataBindings.Add("Text", CurrRow, "ReorderLevel")

        '.SupplierID
        Me.cboSupplierID.DataBindings.Clear()
        ' As with CategoryID, the combo's value member must hold SupplierID values for the bound
        ' row to select an item.
        Me.cboSupplierID.DataBindings.Add("SelectedValue", CurrRow, "SupplierID")

        '.UnitPrice
        Me.txtUnitPrice.DataBindings.Clear()
        Me.txtUnitPrice.DataBindings.Add("Text", CurrRow, "UnitPrice")

        '.UnitsInStock
        Me.txtUnitsInStock.DataBindings.Clear()
        Me.txtUnitsInStock.DataBindings.Add("Text", CurrRow, "UnitsInStock")

        '.UnitsOnOrder
        Me.txtUnitsOnOrder.DataBindings.Clear()
        Me.txtUnitsOnOrder.DataBindings.Add("Text", CurrRow, "UnitsOnOrder")


        ' The grid is initialized before its DataSource is set. If the data source has no
        ' OrderDetail table, Tables returns Nothing and the next line throws.
        Me.gd__OrderDetail.Initialize(mobjApp)
        ' The grid gets the table's DefaultView, so any sort or filter on it is shared with other
        ' code that uses that view.
        Me.gd__OrderDetail.DataSource = Me.DataSource.Tables("OrderDetail").DefaultView

    End Sub


    ''' <summary>
    ''' Every field control and the grid take the same Editable value, so the whole form is either
    ''' all editable or all read-only.
    ''' </summary>
    Protected Overrides Sub UpdateControlEditStatus()

        '.CategoryID
        Me.lstCategoryID.Enabled = Me.Editable

        '.Discontinued
        Me.chkDiscontinued.Enabled = Me.Editable

        '.ProductID
        Me.txtProductID.Enabled = Me.Editable

        '.ProductName
        Me.txtProductName.Enabled = Me.Editable

        '.QuantityPerUnit
        Me.txtQuantityPerUnit.Enabled = Me.Editable

        '.ReorderLevel
        Me.txtReorderLevel.Enabled = Me.Editable

        '.SupplierID
        Me.cboSupplierID.Enabled = Me.Editable

        '.UnitPrice
        Me.txtUnitPrice.Enabled = Me.Editable

        '.UnitsInStock
        Me.txtUnitsInStock.Enabled = Me.Editable

        '.UnitsOnOrder
        Me.txtUnitsOnOrder.Enabled = Me.Editable


        Me.gd__OrderDetail.Editable = Me.Editable

    End Sub


    Public Overrides Sub Format()

        ' Base formatting runs first, so the per-field calls below are applied after it.
        MyBase.Format()

        'CategoryID
        FormatControl(Me.lstCategoryID, "CategoryID", Me.lblCategoryID, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'Discontinued
        FormatControl(Me.chkDiscontinued, "Discontinued", Nothing, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'ProductID
        FormatControl(Me.txtProductID, "ProductID", Me.lblProductID, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'ProductName
        FormatControl(Me.txtProductName, "ProductName", Me.lblProductName, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'QuantityPerUnit
        FormatControl(Me.txtQuantityPerUnit, "QuantityPerUnit", Me.lblQuantityPerUnit, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'ReorderLevel
        FormatControl(Me.txtReorderLevel, "ReorderLevel", Me.lblReorderLevel, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'SupplierID
        FormatControl(Me.cboSupplierID, "SupplierID", Me.lblSupplierID, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'UnitPrice
        FormatControl(Me.txtUnitPrice, "UnitPrice", Me.lblUnitPrice, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'UnitsInStock
        FormatControl(Me.txtUnitsInStock, "UnitsInStock", Me.lblUnitsInStock, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")

        'UnitsOnOrder
        FormatControl(Me.txtUnitsOnOrder, "UnitsOnOrder", Me.lblUnitsOnOrder, _
         "DataFormat", "Mask", 0, _
         "Font", "BackColor", "ForeColor", "TextAlign")


        ' The grid is formatted last, after all the field controls.
        Me.gd__OrderDetail.FormatGrid()
    End Sub

    Protected Overrides Sub AddRow()
        ' Only tab index 1 is listed, and it has no statements, so adding does nothing on any tab.
        Select Case Me.tabGrid.SelectedIndex

            Case 1
        End Select
    End Sub

    Protected Overrides Sub EditRow()
        ' Only tab index 0 is handled; on any other tab the command does nothing.
        Select Case Me.tabGrid.SelectedIndex


            Case 0
                ' Editing on tab 0 is passed to the grid's own LoadObjectForm.
                Me.gd__OrderDetail.LoadObjectForm()

        End Select
    End Sub

    Protected Overrides Sub DeleteRow()
        ' Deleting is also handled only on tab 0, and only through the grid's Delete; other tabs
        ' are ignored.
        Select Case Me.tabGrid.SelectedIndex
            Case 0
                Me.gd__OrderDetail.Delete()
        End Select
    End Sub


#End Region


End Class
