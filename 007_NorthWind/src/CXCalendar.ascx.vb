''' <summary>
''' A user control that lets the user pick a date from a Calendar or by typing year, month and day
''' into three text boxes, and keeps the chosen value in ViewState. Both input paths set
''' SelectedDate, whose setter updates the calendar's selection and visible month and refills the
''' text boxes. A second ViewState flag records whether the calendar row of Table1 is shown. The
''' lbShowCal link toggles that flag, and UpdateShowHideButton applies it on every load and after
''' each toggle. SelectedDate reads as DBNull.Value until a value has been stored.
''' </summary>
Public MustInherit Class CXCalendar
    Inherits System.Web.UI.UserControl
    Protected WithEvents Cal As System.Web.UI.WebControls.Calendar
    Protected WithEvents lbShowCal As System.Web.UI.WebControls.LinkButton
    Protected WithEvents Table1 As System.Web.UI.WebControls.Table

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents lbSelect As System.Web.UI.WebControls.LinkButton
    Protected WithEvents txtYear As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtDay As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtMonth As System.Web.UI.WebControls.TextBox
    Private WithEvents mRefreshButton As System.Web.UI.WebControls.LinkButton

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Const CON_SHOW_CALENDAR As String = "__Show_Calendar"
    Private Const CON_SELECTED_DATE As String = "__Selected_Date"
    ''' <summary>
    ''' Link texts for the two toggle states: CON_SHOW while the calendar is hidden, CON_HIDE while
    ''' it is showing.
    ''' </summary>
    Private Const CON_SHOW As String = " 6 "
    Private Const CON_HIDE As String = " 5 "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        If Not Page.IsPostBack Then
            ' The calendar starts hidden on the first request; on postbacks the flag comes back
            ' from ViewState.
            ViewState(CON_SHOW_CALENDAR) = False
        End If
        UpdateShowHideButton()
    End Sub

    ''' <summary>
    ''' Expects the calendar in the first cell of Table1's last row; any exception, such as Table1
    ''' having no rows, is swallowed.
    ''' </summary>
    Private Sub UpdateShowHideButton()
        Dim lShowing As Boolean

        Try

            lShowing = CBool(ViewState(CON_SHOW_CALENDAR))

            If lShowing Then
                Me.lbShowCal.Text = CON_HIDE
            Else
                Me.lbShowCal.Text = CON_SHOW
            End If

            'calendar row
            Me.Table1.Rows(Me.Table1.Rows.Count - 1).Cells(0).Visible = lShowing
        Catch
        End Try
    End Sub

    Public Property SelectedDate() As Object
        Get
            Dim lObject As Object
            lObject = ViewState(CON_SELECTED_DATE)
            If lObject Is Nothing Then
                Return DBNull.Value
            Else
                Return lObject
            End If
        End Get
        Set(ByVal Value As Object)
            ' The raw value is stored before conversion, so a value CDate cannot convert, such as
            ' DBNull, is still returned by the getter while the calendar and text boxes keep their
            ' previous contents.
            ViewState(CON_SELECTED_DATE) = Value
            Try
                Dim lDateTime As DateTime
                lDateTime = CDate(Value)
                Cal.SelectedDate = lDateTime
                Cal.VisibleDate = lDateTime
                UpdateTextBoxes()
            Catch
            End Try
        End Set
    End Property

    Private Sub UpdateTextBoxes()
        Dim lSelectedDate As Object
        lSelectedDate = Me.SelectedDate
        ' Reads back through the property, so the boxes show whatever the setter just stored.
        If IsDBNull(lSelectedDate) Then
            txtYear.Text = ""
            txtMonth.Text = ""
            txtDay.Text = ""
        Else
            txtYear.Text = CStr(CType(lSelectedDate, DateTime).Year)
            txtMonth.Text = CStr(CType(lSelectedDate, DateTime).Month)
            txtDay.Text = CStr(CType(lSelectedDate, DateTime).Day)
        End If
    End Sub

    Private Sub Cal_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cal.SelectionChanged
        Me.SelectedDate = Cal.SelectedDate
    End Sub

    Private Sub lbSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSelect.Click
        Try
            Dim newDateTime As DateTime
            ' A non-numeric box or an impossible combination, such as month 13, throws, and the
            ' exception is swallowed, leaving the previous date in place.
            newDateTime = New DateTime(CInt(txtYear.Text), CInt(txtMonth.Text), CInt(txtDay.Text))
            Me.SelectedDate = newDateTime
        Catch
        End Try
    End Sub

    Private Sub lbShowCal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbShowCal.Click
        Dim lShowing As Boolean
        lShowing = CBool(ViewState(CON_SHOW_CALENDAR))
        ' Page_Load has already applied the old flag by this point, so the button and row are
        ' refreshed again with the new one.
        ViewState(CON_SHOW_CALENDAR) = Not lShowing
        UpdateShowHideButton()
    End Sub
End Class
