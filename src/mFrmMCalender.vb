''' <summary>
''' The calendar: the days of a month in a grid. A picked day goes into mdatDate and sets
''' mblnOutFlag. (Mono's MonthCalendar draws no days, so the grid is the program's own.)
''' </summary>
Public Class mFrmMCalender
    Inherits Form

    ''' <summary>
    ''' Only subPick sets this flag. subShowCalendar clears it before each ShowDialog and writes the
    ''' date back only when it is True.
    ''' </summary>
    Public mblnOutFlag As Boolean
    Public mdatDate As Date

    Private ReadOnly lblMonth As New Label
    Private WithEvents grdDay As New DataGridView
    ''' <summary>
    ''' Cell (column c, row r) shows mdatFirst plus r * 7 + c days. subShowMonth fills the cells
    ''' this way and subPick reads them back the same way.
    ''' </summary>
    Private mdatFirst As Date               '表の最初の日 (日曜日)

    Public Sub New()
        subSetDialog(Me, "カレンダー")
        ClientSize = New Size(270, 226)
        Dim btnPrev As New Button With {.Text = "<", .Bounds = New Rectangle(8, 6, 32, 26)}
        Dim btnNext As New Button With {.Text = ">", .Bounds = New Rectangle(230, 6, 32, 26)}
        ' AddMonths keeps the day where it can and clamps it otherwise. For example, 31 March
        ' minus one month gives the last day of February.
        AddHandler btnPrev.Click, Sub() subShowMonth(mdatDate.AddMonths(-1))
        AddHandler btnNext.Click, Sub() subShowMonth(mdatDate.AddMonths(1))
        With lblMonth
            .Bounds = New Rectangle(44, 6, 182, 26)
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        With grdDay
            .Name = "grdDay"
            .Bounds = New Rectangle(8, 38, 254, 180)
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .MultiSelect = False
            .ScrollBars = ScrollBars.None
            .ColumnHeadersHeight = 24
            .RowTemplate.Height = 25
            For Each strDay As String In {"日", "月", "火", "水", "木", "金", "土"}
                .Columns.Add(strDay, strDay)
            Next strDay
            For Each col As DataGridViewColumn In .Columns
                col.Width = 36
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next col
            ' Six rows give 42 cells. A month starts at most 6 cells in and has at most 31 days,
            ' so it ends by cell 37 and always fits.
            .RowCount = 6
        End With
        Controls.AddRange(New Control() {btnPrev, btnNext, lblMonth, grdDay})
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' The form can be shown again with a new mdatDate, so the month is redrawn on each show
        ' rather than only once in the constructor.
        If Visible Then subShowMonth(mdatDate)
    End Sub

    Private Sub subShowMonth(ByVal datDay As Date)
        mdatDate = datDay
        lblMonth.Text = datDay.ToString("yyyy年MM月")
        mdatFirst = New Date(datDay.Year, datDay.Month, 1)
        ' DayOfWeek counts Sunday as 0. If the 1st is a Wednesday (3), the grid starts three days
        ' earlier, on the Sunday of the previous month.
        mdatFirst = mdatFirst.AddDays(-mdatFirst.DayOfWeek)
        For intI As Integer = 0 To 41
            With grdDay(intI Mod 7, intI \ 7)
                .Value = mdatFirst.AddDays(intI).Day
                ' Days from the neighbouring months are drawn in grey but can still be picked.
                .Style.ForeColor = If(mdatFirst.AddDays(intI).Month = datDay.Month, Color.Black, Color.Gray)
            End With
        Next intI
        ' With the grid starting three days before the 1st, the 10th gives intDay 12, which is
        ' column 5, row 1.
        Dim intDay As Integer = (datDay - mdatFirst).Days
        grdDay.CurrentCell = grdDay(intDay Mod 7, intDay \ 7)
    End Sub

    Private Sub subPick()
        ' This inverts the cell mapping. Picking a grey cell therefore gives a date in the
        ' previous or next month.
        mdatDate = mdatFirst.AddDays(grdDay.CurrentCell.RowIndex * 7 + grdDay.CurrentCell.ColumnIndex)
        mblnOutFlag = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub grdDay_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdDay.CellClick
        ' A RowIndex of -1 is the column header row, so clicks on the day names pick nothing.
        If e.RowIndex >= 0 Then subPick()
    End Sub

    ''' <summary>
    ''' Enter takes the current cell and Escape closes the form without setting mblnOutFlag.
    ''' Returning True marks both keys as handled, and other keys go to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                subPick()
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        Return True
    End Function
End Class
