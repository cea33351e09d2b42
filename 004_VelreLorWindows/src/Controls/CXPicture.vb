Imports System.IO
Imports System.Windows.Forms

Namespace Controls
''' <summary>
''' User control that shows one image and writes its bytes into the column of the bound DataRow or
''' DataRowView.
''' </summary>
Public Class CXPicture

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(True)> _
    Public Property Value() As Object
        Get
            Dim ms As MemoryStream
            Dim bm As System.Drawing.Bitmap

            ' With no image, or an image that is not a Bitmap, the cast or Save throws and the
            ' getter returns Nothing.
            Try
                bm = PictureBox1.Image
                ms = New MemoryStream

                ' RawFormat keeps the format the image was decoded from, so a loaded JPEG goes
                ' back as JPEG bytes.
                bm.Save(ms, bm.RawFormat)
                Value = ms.ToArray
            Catch
            End Try
        End Get
        Set(ByVal Value As Object)
            Dim ms As MemoryStream
            Dim bm As System.Drawing.Bitmap

            ' Bytes that are not a readable image, or DBNull, make the stream or Bitmap constructor
            ' throw, and the catch leaves the picture and the record unchanged.
            Try
                ms = New MemoryStream(CType(Value, Byte()))
                bm = New System.Drawing.Bitmap(ms)

                With PictureBox1
                    .Image = bm
                    ' The box takes the image size so the auto-scrolling panel can show it at full
                    ' size, and a pixel more: Mono paints nothing in a box that a 24-bit image covers.
                    .Size = bm.Size + New Size(1, 1)
                End With

                ' This writes to the record only while mblnChanged is set, so values pushed in by
                ' data binding are shown without being written back.
                ChangeValue(Value)
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Writes vData to each binding's member, trying the source as a DataRow, then as a
    ''' DataRowView; any other source is skipped.
    ''' </summary>
    Private Sub ChangeValue(ByVal vData As Object)
        Dim objBind As System.Windows.Forms.Binding
        Dim objDataRow As DataRow
        Dim objDataRowView As DataRowView

        If mblnChanged = False Then
            Exit Sub
        End If
        Try
            'Trigger Changed event
            For Each objBind In Me.DataBindings
                Try
                    objDataRow = objBind.DataSource
                    objDataRow(objBind.BindingMemberInfo.BindingMember) = vData
                Catch
                    Try
                        objDataRowView = objBind.DataSource
                        objDataRowView(objBind.BindingMemberInfo.BindingMember) = vData
                    Catch
                    End Try
                End Try
            Next
        Catch objExcept As Exception
            'Throw proper exeption
            Throw objExcept
        End Try
    End Sub
    ''' <summary>
    ''' Buttons are matched by the Tag strings set in the designer, so a new button needs a matching
    ''' Case.
    ''' </summary>
    Private Sub tbMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMain.ButtonClick
        Select Case CStr(e.Button.Tag)
            Case "Select"
                'Select image file
                SelectImage()
            Case "Clear"
                'Clear picture
                ClearImage()
            Case "Cut"
                'Cut picture
                If Not PictureBox1.Image Is Nothing Then Clipboard.SetDataObject(New DataObject(PictureBox1.Image), False)
                ClearImage()
            Case "Copy"
                If Not PictureBox1.Image Is Nothing Then Clipboard.SetDataObject(New DataObject(PictureBox1.Image), False)
            Case "Paste"
                PasteImage()
        End Select

    End Sub
    Private mblnChanged As Boolean = False

    Private Sub ClearImage()
        mblnChanged = True
        PictureBox1.Image = Nothing
        ' DBNull is written so the bound column becomes a database null.
        ChangeValue(System.DBNull.Value)
        mblnChanged = False
    End Sub
    Private Sub PasteImage()
        Dim dobj As IDataObject
        Dim bm As Bitmap
        Dim ms As MemoryStream


        dobj = Clipboard.GetDataObject

        Try
            If dobj.GetDataPresent(GetType(Bitmap)) Then

                'Create bitmap using clipboard data
                bm = New Bitmap(CType(dobj.GetData(GetType(Bitmap)), Bitmap))

                'Save it for databinding
                ms = New MemoryStream

                ' The clipboard image is stored as BMP bytes so the Value setter can decode it
                ' from a stream.
                bm.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)

                ' The flag is set only around this assignment, so only this user action writes to
                ' the record.
                mblnChanged = True
                Me.Value = ms.ToArray
                mblnChanged = False
            End If
        Catch objExcept As Exception
            MsgBox(objExcept.Message)
        End Try
    End Sub
    Private Sub SelectImage()
        'DESCRIPTION OF FUNCTION: to Display image in BFImage object.

        Dim dlgOpenFile As New OpenFileDialog
        Dim bytImage() As Byte
        Dim fs As FileStream

        'DLG Handling
        With dlgOpenFile
            .Title = "Select a picture file"
            ' Any file can be picked; one that is not an image is ignored by the Value setter.
            .Filter = "All Files(*.*)|*.*"
            .Multiselect = False

            'Display the dialog to the user.
            If .ShowDialog = DialogResult.OK Then

                fs = New FileStream(.FileName, FileMode.Open, FileAccess.Read)

                ReDim bytImage(CInt(fs.Length) - 1)
                fs.Read(bytImage, 0, fs.Length)
                fs.Close()

                mblnChanged = True

                Me.Value = bytImage

                mblnChanged = False

            End If
        End With
    End Sub

End Class
End Namespace
