Imports VelreLor.Windows.Forms
Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject
Imports Janus.Windows.ExplorerBar
Imports System.ComponentModel

''' <summary>
''' Side panel listing layout objects grouped by category; clicking an item raises LoadObject
''' with that object's layout name.
''' </summary>
Public Class Switchboard
    Implements ISwitchboard

    Public Event LoadObject As ISwitchboard.LoadObjectEventHandler Implements ISwitchboard.LoadObject
    ' Interface variables
    Private mobjApp As IMainApp

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Public Members"
    ''' <summary>
    ''' Must be set before Initialize, which uses this list directly and would fail on Nothing.
    ''' </summary>
    Public Property ImageList() As System.Windows.Forms.ImageList
        Get
            Return Me.ebMain.ImageList
        End Get
        Set(ByVal Value As System.Windows.Forms.ImageList)
            Me.ebMain.ImageList = Value
        End Set
    End Property

    Public Sub Initialize(ByVal objApp As IMainApp) Implements ISwitchboard.Initialize
        ' Purpose        - Initialize the switchboard from the application layout.
        '  Input         - Main application object.
        '  Output        - Fills switchboard with object definitions.
        '  Note          - Should be replaced with a dynamically refreshed Switchboard stored in the database.

        Dim objDic As System.Collections.DictionaryEntry
        Dim objLay As CXLayoutFile
        Dim objObjectLayout As CXObjectLay
        Dim objCategory As ExplorerBarGroup
        Dim objTask As ExplorerBarItem
        Dim objFormatStyle As CXFormatStyle
        Dim strFormatStyle As String
        Dim objPic As Bitmap

        mobjApp = objApp

        ' Index 0 is the menu icon, used by any category group without its own picture.
        With Me.ebMain.ImageList
            .TransparentColor = System.Drawing.Color.Magenta
            .Images.Clear()
            ' Add Menu icon
            .Images.Add(mobjApp.LoadResIcon("ID_Menu"))
        End With

        objLay = mobjApp.GetLayout()

        For Each objDic In objLay.CXObjectLays

            objObjectLayout = CType(objDic.Value, CXObjectLay)
            If objObjectLayout.ShowInSwitchboard Then

                objCategory = CheckCategoryNode(objObjectLayout.Category)
                objTask = New ExplorerBarItem
                objTask.Text = mobjApp.LoadResString(objObjectLayout.Caption)

                objFormatStyle = Nothing
                strFormatStyle = objObjectLayout.FormatName
                If strFormatStyle <> "" Then
                    objFormatStyle = CType(objLay.FormatStyles.Item(strFormatStyle), CXFormatStyle)
                End If

                ' Tries the BMPIcon bitmap with magenta made transparent, then the Icon; if
                ' both fail, the item gets no image.
                If Not (objFormatStyle Is Nothing) Then
                    objPic = Nothing
                    Try
                        objPic = CType(mobjApp.LoadResBMP(objFormatStyle.BMPIcon), Bitmap)
                        objPic.MakeTransparent(System.Drawing.Color.Magenta)
                    Catch
                        Try
                            objPic = mobjApp.LoadResIcon(objFormatStyle.Icon).ToBitmap
                        Catch
                        End Try
                    End Try
                    If Not (objPic Is Nothing) Then
                        Me.ebMain.ImageList.Images.Add(objPic)
                        ' The image was just appended, so its index is the last one.
                        objTask.ImageIndex = Me.ebMain.ImageList.Images.Count - 1
                    End If
                End If

                ' This key is the value LoadObject reports when the item is clicked.
                objTask.Key = objObjectLayout.Name
                objCategory.Items.Add(objTask)
            End If
        Next

        Me.ResumeLayout()

    End Sub

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Returns the group for a category, creating it on first use. In VB, comparing a string to
    ''' Nothing is also true for "", so empty and missing categories share the "a0" group titled
    ''' with the program icon and title.
    ''' </summary>
    Private Function CheckCategoryNode(ByVal strCategory As String) As ExplorerBarGroup
        ' Purpose        - Return the category group, adding it if not already present.

        Dim strKey As String
        Dim objNode As ExplorerBarGroup
        Dim objPic As System.Drawing.Image
        Dim strText As String

        ' Make key and text
        If strCategory = Nothing Then
            strKey = "a0"
            GetProjectLayout(objPic, strText)
        Else
            strCategory = mobjApp.LoadResString(strCategory)
            ' The key is built from the resolved text, so two resource ids with the same text
            ' share one group.
            strKey = MakeCategoryKey(strCategory)
            strText = strCategory
        End If

        ' Groups.Item throws when the key is absent, and that exception is what triggers
        ' creating the group.
        Try
            Return Me.ebMain.Groups.Item(strKey)
        Catch
            objNode = New ExplorerBarGroup
            With objNode
                .Key = strKey
                .Text = strText
                .ItemsFormatStyle.BackColor = SystemColors.ControlDark
                .ItemsFormatStyle.ForeColor = SystemColors.Window
                If Not (objPic Is Nothing) Then
                    Me.ebMain.ImageList.Images.Add(objPic)
                    .ImageIndex = Me.ebMain.ImageList.Images.Count - 1
                Else
                    ' Falls back to the menu icon added first in Initialize.
                    .ImageIndex = 0
                End If
                .FormatStyle.FontBold = Janus.Windows.ExplorerBar.TriState.True
            End With
            Me.ebMain.Groups.Add(objNode)
        End Try
        Return objNode


    End Function

    ''' <summary>
    ''' Each ByRef output is left untouched when its layout value is empty, so the caller keeps
    ''' Nothing.
    ''' </summary>
    Private Sub GetProjectLayout(ByRef oPic As System.Drawing.Image, ByRef sText As String)
        Dim oLayout As CXLayoutFile
        Dim sValue As String

        ' Gets the icon and title of the switchboard
        oLayout = mobjApp.GetLayout()

        sValue = oLayout.ProgramIcon
        If sValue <> "" Then
            oPic = mobjApp.LoadResIcon(sValue).ToBitmap
        End If

        ' Gets the program tittle
        sValue = oLayout.ProgramTitle
        If sValue <> "" Then
            sText = mobjApp.LoadResString(sValue)
        End If

    End Sub

    ''' <summary>
    ''' For example, "Sales" becomes "___Sales".
    ''' </summary>
    Private Function MakeCategoryKey(ByVal strCategory As String) As String
        ' Purpose        - to avoid conflict with item keys
        '  Input         - category string
        '  Output        - key string

        Return "___" & strCategory
    End Function

    Private Sub ebMain_ItemClick(ByVal sender As Object, ByVal e As Janus.Windows.ExplorerBar.ItemEventArgs) Handles ebMain.ItemClick
        ' Purpose        - Handle an Item click of the explorer bar.  
        '                  Raise a LoadObject event with the key of the item.
        '  Input         - ItemsEventArgs
        '  Output        - none
        '  Note          - Should be merged with LoadLayout event of the mainform.

        RaiseEvent LoadObject(e.Item.Key)
    End Sub

#End Region

End Class 'Switchboard
