' Builds a toolbar from the layout's button definitions and keeps it in step with the active data
' form. Initialize must run first. It creates each button, loads its image and tooltip, and
' records each button's collection index under its layout key. Activate points the toolbar at a
' form, or at Nothing, and shows or hides buttons from the form's attributes. Clicks are routed by
' key to calls on that form, and the form's Dirty and EditStatusChanged events keep the edit
' buttons consistent with its state.
Imports VelreLor.Windows.Forms
Imports VelreLor.Common.UserInterface
Imports VelreLor.Windows.Forms.Search

Public Class ToolbarEx

    ''' <summary>
    ''' Declared WithEvents so the Dirty and EditStatusChanged handlers below follow whichever form
    ''' Activate assigned last; reassigning it detaches the previous form's handlers.
    ''' </summary>
    Private WithEvents mobjForm As CXWinFormBase
    Private mobjApp As IMainApp
    ''' <summary>
    ''' Maps each layout button key to the index Buttons.Add returned. Every state update finds
    ''' buttons by key through it, so Initialize must fill it before Activate or any event runs.
    ''' </summary>
    Private mobjKeys As VelreLor.Common.UserInterface.CollectionEx

    Public Sub New()
        ' Call the default constructor first
        MyBase.New()

        ' Required for Windows.Forms Class Composition Designer support
        InitializeComponent()

    End Sub

#Region "Public Members"


    ''' <summary>
    ''' Nothing means no active form: every button not flagged IsMainMenu is hidden and the subform
    ''' logic is skipped.
    ''' </summary>
    Public Sub Activate(ByVal objForm As IDataForm)


        Dim buttonObject As ToolBarButtonEx
        Dim blnEnableButtons As Boolean

        mobjForm = CType(objForm, CXWinFormBase)
        blnEnableButtons = Not (objForm Is Nothing)

        ' Main-menu buttons are left untouched; the check avoids reassigning an unchanged Visible
        ' value.
        For Each buttonObject In Me.Buttons

            If Not buttonObject.IsMainMenu Then
                If buttonObject.Visible <> blnEnableButtons Then
                    buttonObject.Visible = blnEnableButtons
                End If
            End If

        Next

        ' Update visible state of subform buttons
        If Not objForm Is Nothing Then
            ' List forms get neither record navigation nor child-row buttons.
            If (IDataFormInterface(mobjForm).FormAttributes And CXFormAttributes.faListForm) <> 0 Then
                Me.Buttons.Item(CType(mobjKeys.Item("First"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("Last"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("Next"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("Previous"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("AddRow"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("EditRow"), Integer)).Visible = False
                Me.Buttons.Item(CType(mobjKeys.Item("DeleteRow"), Integer)).Visible = False
            Else
                ' Update visible state of parentform buttons
                If (IDataFormInterface(mobjForm).FormAttributes And CXFormAttributes.faHasChildForms) <> 0 Then
                    Me.Buttons.Item(CType(mobjKeys.Item("AddRow"), Integer)).Visible = True
                    Me.Buttons.Item(CType(mobjKeys.Item("EditRow"), Integer)).Visible = True
                    Me.Buttons.Item(CType(mobjKeys.Item("DeleteRow"), Integer)).Visible = True
                Else
                    Me.Buttons.Item(CType(mobjKeys.Item("AddRow"), Integer)).Visible = False
                    Me.Buttons.Item(CType(mobjKeys.Item("EditRow"), Integer)).Visible = False
                    Me.Buttons.Item(CType(mobjKeys.Item("DeleteRow"), Integer)).Visible = False
                End If
                ' For other forms the navigation buttons were made visible again by the loop
                ' above, so only their Enabled state needs recomputing.
                Me.UpdateNavigationStatus()
            End If
        End If

        ' Calls both handlers directly so the Save, Cancel, New, Delete, Browse, Edit, Refresh,
        ' Find and Form buttons reflect the newly active form at once; both do nothing when no
        ' form is active.
        mobjForm_Dirty()
        mobjForm_EditStatusChanged()

    End Sub



    ''' <summary>
    ''' A navigation button is enabled only when the form is clean and not already at that end. On
    ''' the first record (BOF true, not dirty), First and Previous are disabled while Next and Last
    ''' stay enabled; any unsaved change disables all four.
    ''' </summary>
    Private Sub UpdateNavigationStatus()
        Me.Buttons.Item(CType(mobjKeys.Item("First"), Integer)).Enabled = Not IDataFormInterface(mobjForm).BOF And Not mobjForm.IsDirty
        Me.Buttons.Item(CType(mobjKeys.Item("Last"), Integer)).Enabled = Not IDataFormInterface(mobjForm).EOF And Not mobjForm.IsDirty
        Me.Buttons.Item(CType(mobjKeys.Item("Previous"), Integer)).Enabled = Not IDataFormInterface(mobjForm).BOF And Not mobjForm.IsDirty
        Me.Buttons.Item(CType(mobjKeys.Item("Next"), Integer)).Enabled = Not IDataFormInterface(mobjForm).EOF And Not mobjForm.IsDirty
    End Sub

    Public Sub Initialize(ByVal objApp As IMainApp)
        ' Purpose        - Set up the toolbar for an MDI client window.
        '  Input         - objApp As IMainApp
        '  Output        - Toolbar

        Dim buttonObject As ToolBarButtonEx
        Dim button As CXTButton
        Dim de As DictionaryEntry
        Dim objLayout As CXLayoutFile

        mobjKeys = New VelreLor.Common.UserInterface.CollectionEx
        mobjApp = objApp
        objLayout = mobjApp.GetLayout
        Me.ImageList = Me.imlToolbar
        Me.imlToolbar.TransparentColor = System.Drawing.Color.Magenta

        ' Buttons are added in the order TButtons enumerates them, which decides both toolbar
        ' position and the index stored for each key.
        For Each de In objLayout.TButtons

            button = CType(de.Value, CXTButton)
            buttonObject = New ToolBarButtonEx

            With buttonObject
                ' Set Style
                Select Case button.Style
                    Case CXButtonStyle.cxNormal
                        .Style = ToolBarButtonStyle.PushButton
                    ' Latch and radio-button styles both become toggle buttons, whose Pushed state
                    ' shows Browse or Edit mode.
                    Case CXButtonStyle.cxLatch, CXButtonStyle.cxRadioButton
                        .Style = ToolBarButtonStyle.ToggleButton
                    Case CXButtonStyle.cxSeparator
                        .Style = ToolBarButtonStyle.Separator
                End Select

                ' Set button appearance
                .IsMainMenu = button.MainMenu
                ' ToolbarEx_ButtonClick switches on ButtonKey, and the same key becomes the
                ' button's mobjKeys entry; only IsMainMenu buttons start visible, the rest wait
                ' for Activate.
                .ButtonKey = button.Key
                .Pushed = CBool(button.Value)

                ' Separators get no image or tooltip, so they add nothing to imlToolbar.
                If Not .Style = ToolBarButtonStyle.Separator Then


                    ' Try to add bitmap to form-level imagelist
                    Try
                        ' If loading BMPIcon throws, the Icon resource is tried instead; a failure
                        ' there is not caught and ends Initialize. ImageIndex then takes Count -
                        ' 1, the image just added.
                        Me.imlToolbar.Images.Add(mobjApp.LoadResBMP(button.BMPIcon))
                    Catch
                        ' Image not available add icon instead
                        Me.imlToolbar.Images.Add(mobjApp.LoadResBMP(button.Icon))
                    End Try

                    ' Set imagelist index and text
                    .ImageIndex = Me.imlToolbar.Images.Count - 1
                    .ToolTipText = mobjApp.LoadResString(button.ToolTip)
                End If

                ' Set current visible status
                .Visible = .IsMainMenu
            End With

            ' Caches the keys of the buttons (not unique position)
            mobjKeys.Add(Me.Buttons.Add(buttonObject), button.Key)
        Next
    End Sub

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Dispatches on ButtonKey, and unlisted keys do nothing. Any exception from the form call is
    ''' shown in a message box instead of propagating.
    ''' </summary>
    Private Sub ToolbarEx_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles MyBase.ButtonClick

        Dim objSearchForm As frmSearch
        Dim objForm As CXWinFormBase
        Dim buttonObject As ToolBarButtonEx

        buttonObject = CType(e.Button, ToolBarButtonEx)

        Try
            ' Handle button
            Select Case buttonObject.ButtonKey
                ' The search dialog is seeded with the form's current filters; only on OK are the
                ' filters replaced, the data refreshed with True and navigation recomputed.
                Case "Find"
                    objSearchForm = New frmSearch
                    objForm = mobjForm
                    objSearchForm.Initialize(mobjApp, objForm.ObjectName, objForm.ReqObject().Filters)
                    If objSearchForm.ShowDialog() = DialogResult.OK Then
                        objForm.ReqObject().Filters = objSearchForm.GetFilters()
                        objForm.RefreshData(True)
                        Me.UpdateNavigationStatus()
                    End If
                Case "First"
                    ' Each move is followed by UpdateNavigationStatus because it can change BOF
                    ' and EOF.
                    IDataFormInterface(mobjForm).Navigate(CXRecordNavigation.rnFirst, 0)
                    Me.UpdateNavigationStatus()
                Case "Previous"
                    IDataFormInterface(mobjForm).Navigate(CXRecordNavigation.rnPrev, 0)
                    Me.UpdateNavigationStatus()
                Case "Next"
                    IDataFormInterface(mobjForm).Navigate(CXRecordNavigation.rnNext, 0)
                    Me.UpdateNavigationStatus()
                Case "Last"
                    IDataFormInterface(mobjForm).Navigate(CXRecordNavigation.rnLast, 0)
                    Me.UpdateNavigationStatus()
                Case "New"
                    IDataFormInterface(mobjForm).Insert()
                Case "Browse"
                    ' Browse and Edit act as a pair: clicking one sets the other's Pushed to the
                    ' opposite of its own, then sets the form's Editable flag.
                    Me.Buttons.Item(CType(mobjKeys.Item("Edit"), Integer)).Pushed = Not buttonObject.Pushed
                    mobjForm.Editable = False
                Case "Edit"
                    Me.Buttons.Item(CType(mobjKeys.Item("Browse"), Integer)).Pushed = Not buttonObject.Pushed
                    mobjForm.Editable = True
                Case "Cancel"
                    mobjForm.CancelChanges()
                Case "Save"
                    mobjForm.AcceptChanges()
                Case "Close"
                    mobjForm.Close()
                Case "Refresh"
                    mobjForm.RefreshData(False)
                    Me.UpdateNavigationStatus()
                Case "Delete"
                    IDataFormInterface(mobjForm).Delete()
                Case "Form"
                    IDataFormInterface(mobjForm).EditChild()
                Case "AddRow"
                    IDataFormInterface(mobjForm).InsertChild()
                Case "EditRow"
                    IDataFormInterface(mobjForm).EditChild()
                Case "DeleteRow"
                    IDataFormInterface(mobjForm).DeleteChild()
            End Select
        Catch objError As Exception
            MsgBox(objError.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Plain cast: a Nothing form gives Nothing, and a form not implementing IDataForm makes CType
    ''' throw InvalidCastException.
    ''' </summary>
    Private Function IDataFormInterface(ByVal objForm As CXWinFormBase) As IDataForm
        ' Purpose        - Cast component to cx idoc interface.
        '  Input         - objForm as CXWinFormBase

        Return CType(objForm, IDataForm)
    End Function

    ''' <summary>
    ''' Example: an editable form that turns dirty enables Save and Cancel and disables Browse,
    ''' Edit, New and Delete. New and Delete also need the form to be editable. Navigation
    ''' enablement is refreshed as well.
    ''' </summary>
    Private Sub mobjForm_Dirty() Handles mobjForm.Dirty
        If Not mobjForm Is Nothing Then
            Me.Buttons.Item(CType(mobjKeys.Item("Save"), Integer)).Enabled = mobjForm.IsDirty
            Me.Buttons.Item(CType(mobjKeys.Item("Cancel"), Integer)).Enabled = mobjForm.IsDirty
            Me.Buttons.Item(CType(mobjKeys.Item("Browse"), Integer)).Enabled = Not mobjForm.IsDirty
            Me.Buttons.Item(CType(mobjKeys.Item("Edit"), Integer)).Enabled = Not mobjForm.IsDirty
            Me.Buttons.Item(CType(mobjKeys.Item("New"), Integer)).Enabled = Not mobjForm.IsDirty And mobjForm.Editable
            Me.Buttons.Item(CType(mobjKeys.Item("Delete"), Integer)).Enabled = Not mobjForm.IsDirty And mobjForm.Editable
            Me.UpdateNavigationStatus()
        End If
    End Sub

    ''' <summary>
    ''' Edit mode disables Refresh, Find and Form and allows New and Delete only while the form is
    ''' clean. Browse mode flips the pushed pair and disables New and Delete.
    ''' </summary>
    Private Sub mobjForm_EditStatusChanged() Handles mobjForm.EditStatusChanged
        If Not mobjForm Is Nothing Then
            If mobjForm.Editable Then
                Me.Buttons.Item(CType(mobjKeys.Item("Browse"), Integer)).Pushed = False
                Me.Buttons.Item(CType(mobjKeys.Item("Edit"), Integer)).Pushed = True
                Me.Buttons.Item(CType(mobjKeys.Item("Refresh"), Integer)).Enabled = False
                Me.Buttons.Item(CType(mobjKeys.Item("Find"), Integer)).Enabled = False
                Me.Buttons.Item(CType(mobjKeys.Item("Form"), Integer)).Enabled = False
                Me.Buttons.Item(CType(mobjKeys.Item("New"), Integer)).Enabled = Not mobjForm.IsDirty
                Me.Buttons.Item(CType(mobjKeys.Item("Delete"), Integer)).Enabled = Not mobjForm.IsDirty
            Else
                Me.Buttons.Item(CType(mobjKeys.Item("Browse"), Integer)).Pushed = True
                Me.Buttons.Item(CType(mobjKeys.Item("Edit"), Integer)).Pushed = False
                Me.Buttons.Item(CType(mobjKeys.Item("Refresh"), Integer)).Enabled = True
                Me.Buttons.Item(CType(mobjKeys.Item("Find"), Integer)).Enabled = True
                Me.Buttons.Item(CType(mobjKeys.Item("Form"), Integer)).Enabled = True
                Me.Buttons.Item(CType(mobjKeys.Item("New"), Integer)).Enabled = False
                Me.Buttons.Item(CType(mobjKeys.Item("Delete"), Integer)).Enabled = False
            End If
        End If
    End Sub

#End Region

End Class
