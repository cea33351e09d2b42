Imports System.ComponentModel
Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.UserInterface

Namespace Forms
''' <summary>
''' Base data form. It holds the loaded DataSet and a snapshot taken when editing starts. Any row or
''' column change in its tables sets the dirty flag.
''' </summary>
Public Class CXWinFormBase

    Public Event EditStatusChanged()
    Public Event Dirty()
    Private mobjDS As DataSet
    Private mobjDSBuf As DataSet
    Protected mblnIsDirty As Boolean = False
    Protected mobjApp As IMainApp
    Protected mstrObjectName As String
    Protected mlngPos As Long = 0
    Private mblnEditable As Boolean
    Protected mobjReq As IRequestObject

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Function ReqObject() As IRequestObject
        If mobjReq Is Nothing Then
            ' The request object is built once from ObjectName and cached, so later calls reuse
            ' it.
            mobjReq = DirectCast(mobjApp.CreateObjectEx(ObjectName), IRequestObject)
            mobjReq.ConnectString = mobjApp.ConnectString
            With DirectCast(mobjApp.GetLayout.CXObjectLays(ObjectName), CXObjectLay)
                ' Not every request object has IncludeChildren or IncludeGrandChildren, so each
                ' property is set by reflection and a failure is ignored.
                Try
                    mobjReq.GetType.InvokeMember("IncludeChildren", _
                    Reflection.BindingFlags.SetProperty, _
                    Nothing, mobjReq, New Object() {.IncludeChild})
                Catch
                End Try
                Try
                    mobjReq.GetType.InvokeMember("IncludeGrandChildren", _
                    Reflection.BindingFlags.SetProperty, _
                    Nothing, mobjReq, New Object() {.IncludeGrandChild})
                Catch
                End Try
            End With
        End If
        Return mobjReq
    End Function

    Public Property Editable() As Boolean
        Get
            Return mblnEditable
        End Get
        Set(ByVal Value As Boolean)
            mblnEditable = Value
            ' Turning editing on copies DataSource as the snapshot that CancelChanges restores, so
            ' DataSource must be set first. Turning it off disposes the snapshot.
            If mblnEditable Then
                mobjDSBuf = DataSource.Copy
            Else
                If mobjDSBuf IsNot Nothing Then
                    mobjDSBuf.Dispose()
                End If
                mobjDSBuf = Nothing
            End If
            ' Controls are updated before EditStatusChanged listeners are told.
            UpdateControlEditStatus()
            RaiseEvent EditStatusChanged()
        End Set
    End Property

    Public Overridable ReadOnly Property ObjectName() As String
        Get
            Return mstrObjectName
        End Get
    End Property

    Protected Overridable Sub UpdateControlEditStatus()
    End Sub

    Protected Property DataSource() As DataSet
        Get
            Return mobjDS
        End Get
        Set(ByVal Value As DataSet)
            Dim objTable As DataTable
            ' Handlers are removed from the old tables so a replaced DataSet no longer marks this
            ' form dirty.
            Try
                If mobjDS IsNot Nothing Then
                    For Each objTable In mobjDS.Tables
                        RemoveHandler objTable.RowChanged, AddressOf Me.DataRowChanged
                        RemoveHandler objTable.RowDeleted, AddressOf Me.DataRowChanged
                        RemoveHandler objTable.ColumnChanging, AddressOf Me.DataColumnChanged
                    Next
                End If
            Catch

            End Try
            mobjDS = Value
            ' Value must not be Nothing, since its Tables are walked here.
            For Each objTable In mobjDS.Tables
                AddHandler objTable.RowChanged, AddressOf Me.DataRowChanged
                AddHandler objTable.RowDeleted, AddressOf Me.DataRowChanged
                AddHandler objTable.ColumnChanging, AddressOf Me.DataColumnChanged
            Next
            ' Handlers are attached before binding, so data changed during DataBind also marks the
            ' form dirty.
            ReleaseBindings(Me)
            DataBind()
        End Set
    End Property

    ''' <summary>
    ''' Under Mono a binding taken off by DataBindings.Clear still writes its control's value into
    ''' its row, so the bindings made so far stop writing before DataBind binds anew.
    ''' </summary>
    Protected Sub ReleaseBindings(ByVal objParent As Control)
        For Each objControl As Control In objParent.Controls
            For Each objBinding As Binding In objControl.DataBindings
                objBinding.DataSourceUpdateMode = DataSourceUpdateMode.Never
            Next
            ReleaseBindings(objControl)
        Next
    End Sub

    Public Overridable Sub Format()
        Dim objLayoutFile As CXLayoutFile
        Dim objObjectLay As CXObjectLay
        Dim sFormatName As String
        Dim objFormatStyle As CXFormatStyle

        objLayoutFile = mobjApp.GetLayout
        objObjectLay = DirectCast(objLayoutFile.CXObjectLays(ObjectName), CXObjectLay)
        If mstrObjectName = "" Then
            Me.Text = mobjApp.LoadResString(objObjectLay.Caption)
        Else
            Me.Text = mobjApp.LoadResString(objObjectLay.ColCaption)
        End If

        Dim icnAppIcon As Icon
        Dim bmpAppIcon As Bitmap
        sFormatName = objObjectLay.FormatName
        ' With no format name the form keeps its current icon. Otherwise the bitmap is tried with
        ' magenta as transparent, then the icon resource, and if both fail the icon stays as it
        ' was.
        If sFormatName <> Nothing Then
            objFormatStyle = DirectCast(objLayoutFile.FormatStyles(sFormatName), CXFormatStyle)
            Try
                bmpAppIcon = DirectCast(mobjApp.LoadResBMP(objFormatStyle.BMPIcon), Bitmap)
                bmpAppIcon.MakeTransparent(Color.Magenta)
                icnAppIcon = Icon.FromHandle(bmpAppIcon.GetHicon)
                Me.Icon = icnAppIcon
            Catch ex As Exception
                Try
                    Me.Icon = mobjApp.LoadResIcon(objFormatStyle.Icon)
                Catch
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A row added or deleted makes the form dirty; a changed row does so through its columns.
    ''' </summary>
    Protected Sub DataRowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If e.Action <> DataRowAction.Change Then SetDirty(True)
    End Sub

    ''' <summary>
    ''' Only a new value makes the form dirty: Mono's bindings write every control's value back
    ''' when the form closes, an empty column coming back as an empty text.
    ''' </summary>
    Private Sub DataColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If Not (Object.Equals(e.Row(e.Column), e.ProposedValue) OrElse IsDBNull(e.Row(e.Column)) AndAlso "".Equals(e.ProposedValue)) Then SetDirty(True)
    End Sub

    Protected Sub SetDirty(ByVal DirtyStatus As Boolean)
        mblnIsDirty = DirtyStatus
        ' Raised on every call, even when the flag does not change.
        RaiseEvent Dirty()
    End Sub

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return mblnIsDirty
        End Get
    End Property

    Public Overridable Sub AcceptChanges()
        Dim objReq As IRequestObject = ReqObject()
        Try
            objReq.ConnectString = mobjApp.ConnectString
            ' Only changed rows are sent, and once saved they count as unchanged. The dirty flag is
            ' cleared only when Save does not throw.
            objReq.Save(DataSource.GetChanges)
            DataSource.AcceptChanges()
            ' Cancel goes back to the saved rows from now on.
            If Editable Then mobjDSBuf = DataSource.Copy
            SetDirty(False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub CancelChanges()
        ' A copy is restored so the snapshot can serve another cancel. The snapshot exists only
        ' while Editable is True.
        DataSource = mobjDSBuf.Copy
        SetDirty(False)
    End Sub

    Public Overridable Sub DataBind()
    End Sub

    Public Sub RefreshData(Optional ByVal blnResetRowPointer As Boolean = False)
        Dim objReq As IRequestObject = ReqObject()
        ' The row position is kept unless a reset is asked for.
        If blnResetRowPointer Then
            mlngPos = 0
        End If
        DataSource = objReq.LoadDataSet
    End Sub

    Private Sub CXWinFormBase_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim intStyle As MsgBoxStyle
        Dim intResponse As MsgBoxResult
        ' Mono cancels the close when a box cannot be written back, such as an empty number; the
        ' question below decides.
        e.Cancel = False
        ' Yes saves and closes, No closes without saving, and Cancel keeps the form open. A save
        ' that fails leaves the form dirty, and open with its edits.
        If IsDirty Then
            intStyle = MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question
            intResponse = MsgBox(mobjApp.LoadResString("ID_msg_RecordChanged"), intStyle, mobjApp.ApplicationName)
            If intResponse = MsgBoxResult.Yes Then
                AcceptChanges()
                e.Cancel = IsDirty
            ElseIf intResponse = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Protected Sub InsertForm()
        Dim frmObject As CXWinFormBase
        ' Clone copies the schema without rows, so the new form gets one blank row in the first
        ' table and opens in edit mode.
        Dim dsTemp As DataSet = DataSource.Clone
        Dim drNew As DataRow = dsTemp.Tables(0).NewRow
        dsTemp.Tables(0).Rows.Add(drNew)
        frmObject = mobjApp.LoadForm(ObjectName, dsTemp, 0, Nothing, Me)
        frmObject.Editable = True
    End Sub
End Class
End Namespace
