''' <summary>
''' Edits a per-day calendar stored in the m10_calendar table and the special periods stored in
''' m11b_special, drawn as a month grid of labels built at run time. Year, month and three
''' quick-pick labels set DateY and DateM, and SetCalendar then loads that month's close flag, lend
''' flag and special code into the m10_ arrays, colours the grid and refreshes the special-period
''' list. Clicking a day writes the flag pair chosen through SetDayMode or, in mode 5, grows or
''' shrinks the selected special period and recomputes each affected day's code as the
''' highest-priority covering period. Construction must follow the order in Init2, because the grid
''' and list controls have to exist before the first SetCalendar fills them.
''' </summary>
Public Class CalendarEdit
    'HP(jbox2)
    '年月のSelect関連
    Private Const Yl As Integer = 12
    ''' <summary>
    ''' Yl rows by Yc columns of year labels give a 24-year picker; Yss is the first year's offset
    ''' from the current year, so with current year Y the range is Y-9 through Y+14, the same range
    ''' DateY_Min and DateY_Max hold.
    ''' </summary>
    Private Const Yc As Integer = 2
    Private Const Yss As Integer = -9
    Private Const Ml As Integer = 12

    ''' <summary>
    ''' Month3_select disables the previous button at January of DateY_Min and the next button at
    ''' December of DateY_Max, so button navigation stays inside these bounds.
    ''' </summary>
    Private DateY_Min As Integer
    Private DateY_Max As Integer
    Private DateY As Integer
    ''' <summary>
    ''' DateM is 0 after a new year is clicked and before a month is chosen; SetCalendar2 and
    ''' Month3_select treat 0 as no month shown.
    ''' </summary>
    Private DateM As Integer
    ''' <summary>
    ''' Sized one past the used count: only indexes 0 to 23 hold year labels and 0 to 11 month
    ''' labels.
    ''' </summary>
    Private LabelY(Yl * Yc) As Label
    Private LabelM(Ml) As Label
    ''' <summary>
    ''' Quick-pick labels for this month, next month and the month after; the year and month each
    ''' one jumps to are kept at the same index in the _Y and _M arrays.
    ''' </summary>
    Private LabelM2(3) As Label
    Private LabelM2_Y(3) As Integer
    Private LabelM2_M(3) As Integer

    '日付け設定のBase
    Private Const days_max As Integer = 42
    ''' <summary>
    ''' A six-week grid has 42 cells; 35 is the first cell of the sixth row, whose membership in the
    ''' month decides between Size5 and Size6, and also the limit on day numbers read from rows and
    ''' scanned for special codes.
    ''' </summary>
    Private Const days_max2 As Integer = 35
    ''' <summary>
    ''' DayLabel shows the day number and state colour, DayLabelSp is a thin strip over the bottom
    ''' of the same cell showing the special code; both are indexed by grid cell, not by day of
    ''' month.
    ''' </summary>
    Friend DayLabel(days_max) As Label
    Friend DayLabelSp(days_max) As Label
    Private DayColor(days_max) As Integer
    ''' <summary>
    ''' Index 0 is Sunday, matching Weekday(..., vbSunday) - 1 used for the first-of-month column.
    ''' </summary>
    Private aWeekDayName() As String = {"日", "月", "火", "水", "木", "金", "土"}
    Private aDateMargin As Integer = 6
    ''' <summary>
    ''' Entries 1 and 2 colour the Sunday and Saturday columns.
    ''' </summary>
    Private WeekColor() As Color = {Color.FromArgb(0, 0, 0), Color.FromArgb(204, 0, 0), Color.FromArgb(0, 0, 255), Color.FromArgb(192, 192, 192)}
    ''' <summary>
    ''' Body sizes for five and six week rows, computed once in Init2_CalenarBase from the designer
    ''' height.
    ''' </summary>
    Private Size5 As Size
    Private Size6 As Size

    ''' <summary>
    ''' Pixel height of each DayLabelSp strip.
    ''' </summary>
    Private lhSp As Integer = 12
    'DBより取得
    Private m10_closeflag(days_max) As Integer
    ''' <summary>
    ''' Indexed by day of month (index 0 unused), filled by CalendarGetDispData2 for the shown month
    ''' and cleared to 0 before each load.
    ''' </summary>
    Private m10_lendflag(days_max) As Integer
    Private m10_m11b_code(days_max) As Integer

    '日にち選択
    Private DayMode As Integer = 3
    ''' <summary>
    ''' The flag pair ModDayMode writes in modes 1 to 4 and the special code targeted in mode 5, set
    ''' only through SetDayMode; DayMode starts at 3.
    ''' </summary>
    Private DM_m10_closeflag As Integer
    Private DM_m10_lendflag As Integer
    Private DM_m10_m11b_code As Integer

    '特別期間の一覧
    Private Const SpecialListMax As Integer = 40
    ''' <summary>
    ''' Parallel arrays for list rows 1 to SpecialListMax, with row 0 kept for the header and new
    ''' button. In SP_code_list -1 marks a free slot while GetSpecialTable1s1 collects codes, and 0
    ''' ends the list once GetSpecialTable1s2 has read rows; the display and click loops stop at the
    ''' first such value.
    ''' </summary>
    Private SP_code_list(SpecialListMax) As Integer
    Private SP_cod2_list(SpecialListMax) As Integer
    Private SP_name_list(SpecialListMax) As String
    Private SP_nam2_list(SpecialListMax) As String
    Private SP_dt_s_list(SpecialListMax) As String
    Private SP_dt_e_list(SpecialListMax) As String
    Private SP_prio_list(SpecialListMax) As Integer
    Private SP_retf_list(SpecialListMax) As Integer
    Private SP_retd_list(SpecialListMax) As String
    ''' <summary>
    ''' Row controls are created on first use by GetSpecialTable1s3 and then kept and hidden when
    ''' unused, so Nothing in bt_SP_mod means that row was never built.
    ''' </summary>
    Private bt_SP_mod(SpecialListMax) As Button
    Private lb_SP_code(SpecialListMax) As Label
    Private lb_SP_prio(SpecialListMax) As Label
    Private lb_SP_name(SpecialListMax) As Label
    Private lb_SP_dt_s(SpecialListMax) As Label
    Private lb_SP_dt_e(SpecialListMax) As Label

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent because the layout reads designer panels and template
        ' labels.
        Init2()
    End Sub

    Private Sub Init2()
        ' Creates any missing month rows for the whole selectable range before anything reads
        ' them.
        Init2_MakeYearData()
        Init2_SelectYM()
        Init2_CalenarBase()
        Init2_PnlSP()
        ' Needs the controls built by the three calls above; it also refreshes the special list
        ' from the rows it loads.
        SetCalendar(DateY, DateM)
        ' Starts in mode 3, the closed flag pair, with no special period selected.
        SetDayMode(3, 0, "")
        ' Rebuilds the special list from the m10_ arrays just filled by SetCalendar, on its own
        ' connection.
        GetSpecialTable1()
    End Sub

    Private Sub Init2_SelectYM()
        Dim DY, DM As Integer
        Dim i As Integer
        Dim L As Label
        Dim dsizeYY, dsizeMM As Integer
        Dim dsizeMW, dsizeMH As Integer
        Dim sizeY, sizeM As Size
        DY = Today.Year
        DM = Today.Month

        ' Same start year Init2_MakeYearData uses (Today.Year + Yss), spanning 24 years.
        DateY_Min = DY - 9
        DateY_Max = DateY_Min + 24 - 1
        DateY = DY
        DateM = DM

        ' Each cell gets an even share of the panel with a 1-pixel gap before it, and the panel is
        ' then resized to 1 + (cell + 1) * count so no remainder is left; a panel 201 wide gives
        ' cells of (200 \ 2) - 1 = 99 and a new width of 100 * 2 + 1 = 201.
        dsizeYY = (PnlNen.Width - 1) \ 2 - 1
        dsizeMM = (PnlNen.Height - 1) \ Yl - 1
        sizeY = New Size(dsizeYY, dsizeMM)
        dsizeMW = PnlMon.Width - 1 - 1
        dsizeMH = (PnlMon.Height - 1) \ Ml - 1
        sizeM = New Size(dsizeMW, dsizeMH)
        PnlNen.Size = New Size((dsizeYY + 1) * Yc + 1, (dsizeMM + 1) * Yl + 1)
        PnlMon.Size = New Size(dsizeMW + 1 + 1, (dsizeMH + 1) * Ml + 1)
        PnlMon2.Size = New Size(dsizeMW + 1 + 1, (dsizeMH + 1) * 3 + 1)

        For i = 0 To (Yl * Yc - 1)
            L = New Label
            L.Tag = i
            L.Text = (DateY_Min + i).ToString & "年"
            L.TextAlign = l_CalendarBase.TextAlign
            L.Font = l_CalendarBase.Font
            L.Size = sizeY
            ' Years fill the left column top to bottom, then the right: index i goes to column i \
            ' 12 and row i Mod 12.
            L.Location = New Point(1 + (i \ 12) * (dsizeYY + 1), 1 + (i Mod 12) * (dsizeMM + 1))
            If DateY_Min + i = DateY Then
                L.BackColor = l_CalendarBaseSel.BackColor
            Else
                L.BackColor = l_CalendarBase.BackColor
            End If
            PnlNen.Controls.Add(L)
            LabelY(i) = L
            AddHandler L.Click, AddressOf Year_Click

        Next
        For i = 0 To (Ml - 1)
            L = New Label
            L.Tag = i
            L.Text = (i + 1).ToString & "月"
            L.TextAlign = l_CalendarBase.TextAlign
            L.Font = l_CalendarBase.Font
            L.Size = sizeM
            L.Location = New Point(1, 1 + i * (dsizeMM + 1))
            ' DateM was set from today above, so the current month starts highlighted.
            If i + 1 = DateM Then
                L.BackColor = l_CalendarBaseSel.BackColor
            Else
                L.BackColor = l_CalendarBase.BackColor
            End If
            PnlMon.Controls.Add(L)
            LabelM(i) = L
            AddHandler L.Click, AddressOf Month_Click
        Next
        '左のモードレス用Pnl
        i = 0
        ' Quick-pick row 0 is the current month and starts selected; rows 1 and 2 step the month
        ' forward with a rollover, so a current month of 11 gives 12 of the same year and then 1
        ' of the next year.
        L = New Label
        L.Tag = i
        L.Text = "今月"
        L.TextAlign = l_CalendarBase.TextAlign
        L.Font = l_CalendarBase.Font
        L.Size = sizeM
        L.Location = New Point(1, 1 + i * (dsizeMM + 1))
        L.BackColor = l_CalendarBaseSel.BackColor
        PnlMon2.Controls.Add(L)
        LabelM2(i) = L
        ' The Tag is the index Month2_Click uses to look up the year and month stored here.
        LabelM2_Y(i) = DY
        LabelM2_M(i) = DM
        AddHandler L.Click, AddressOf Month2_Click
        i += 1
        DM += 1
        If DM > 12 Then DY += 1 : DM = 1
        L = New Label
        L.Tag = i
        L.Text = "来月"
        L.TextAlign = l_CalendarBase.TextAlign
        L.Font = l_CalendarBase.Font
        L.Size = sizeM
        L.Location = New Point(1, 1 + i * (dsizeMM + 1))
        L.BackColor = l_CalendarBase.BackColor
        PnlMon2.Controls.Add(L)
        LabelM2(i) = L
        LabelM2_Y(i) = DY
        LabelM2_M(i) = DM
        AddHandler L.Click, AddressOf Month2_Click
        i += 1
        DM += 1
        If DM > 12 Then DY += 1 : DM = 1
        L = New Label
        L.Tag = i
        L.Text = "再来月"
        L.TextAlign = l_CalendarBase.TextAlign
        L.Font = l_CalendarBase.Font
        L.Size = sizeM
        L.Location = New Point(1, 1 + i * (dsizeMM + 1))
        L.BackColor = l_CalendarBase.BackColor
        PnlMon2.Controls.Add(L)
        LabelM2(i) = L
        LabelM2_Y(i) = DY
        LabelM2_M(i) = DM
        AddHandler L.Click, AddressOf Month2_Click
    End Sub

    ''' <summary>
    ''' Lays out the weekday header and the 42 day cells, taking seven columns from the header's
    ''' client width and six rows from the body height.
    ''' </summary>
    Friend Sub Init2_CalenarBase()

        Dim i, dsizeYY, dsizeMM As Integer
        Dim L As Label

        Dim sizeHW, sizeDD, sizeSP As Size
        ' Same 1-pixel gap layout as the pickers: seven columns of dsizeYY pixels, with header and
        ' body widths set to 1 + (dsizeYY + 1) * 7.
        dsizeYY = (CalendarBaseHead.ClientSize.Width - 1) \ 7 - 1
        dsizeMM = CalendarBaseHead.ClientSize.Height - 1 - 1
        sizeHW = New Size(dsizeYY, dsizeMM)
        CalendarHead.Width = 1 + (dsizeYY + 1) * 7
        CalendarBaseHead.Size = New Size(1 + (dsizeYY + 1) * 7, 1 + dsizeMM + 1)
        For i = 0 To 6
            L = New Label
            L.Size = sizeHW
            L.Location = New Point(1 + i * (dsizeYY + 1), 1)
            L.Font = lb_Week.Font
            L.BackColor = lb_Week.BackColor
            L.Text = aWeekDayName(i)
            L.TextAlign = ContentAlignment.MiddleCenter
            If i = 0 Then L.ForeColor = WeekColor(1)
            If i = 6 Then L.ForeColor = WeekColor(2)
            CalendarBaseHead.Controls.Add(L)
        Next i

        CalendarBaseBody.Width = CalendarBaseHead.Width
        dsizeMM = (CalendarBaseBody.Height - 1) \ 6 - 1
        sizeDD = New Size(dsizeYY, dsizeMM)
        sizeSP = New Size(dsizeYY, lhSp)
        ' Size5 and Size6 differ only in height; SetCalendar2 shows the sixth row only for months
        ' that reach it.
        Size5 = New Size(1 + (dsizeYY + 1) * 7, 1 + (dsizeMM + 1) * 5)
        Size6 = New Size(1 + (dsizeYY + 1) * 7, 1 + (dsizeMM + 1) * 6)
        CalendarBaseBody.Size = Size6
        For i = 0 To days_max - 1
            DayLabel(i) = New Label
            DayLabel(i).Size = sizeDD
            ' Cell i sits in column i Mod 7 and row i \ 7, so column 0 is Sunday.
            DayLabel(i).Left = 1 + ((i Mod 7) * (dsizeYY + 1))
            DayLabel(i).Top = 1 + (i \ 7) * (dsizeMM + 1)
            DayLabel(i).Font = lb_day.Font
            DayLabel(i).BackColor = lb_day.BackColor
            DayLabel(i).TextAlign = ContentAlignment.MiddleCenter
            DayLabel(i).Text = i.ToString.Trim.PadLeft(3, " "c)
            ' The Tag holds the grid index DayLabel_Click uses to read this cell's day number.
            DayLabel(i).Tag = i
            DayColor(i) = 1
            If i Mod 7 = 0 Then DayLabel(i).ForeColor = WeekColor(1)
            If i Mod 7 = 6 Then DayLabel(i).ForeColor = WeekColor(2)
            CalendarBaseBody.Controls.Add(DayLabel(i))
            DayLabel(i).BringToFront()

            AddHandler DayLabel(i).Click, AddressOf DayLabel_Click

            'SpecialPeriod用のLabel
            DayLabelSp(i) = New Label
            ' The strip takes the cell's width and lhSp height along its bottom edge and is
            ' brought to the front so it draws over the day label.
            DayLabelSp(i).Size = sizeSP
            DayLabelSp(i).Left = 1 + ((i Mod 7) * (dsizeYY + 1))
            DayLabelSp(i).Top = 1 + (i \ 7) * (dsizeMM + 1) + dsizeMM - lhSp

            DayLabelSp(i).BackColor = l_BackSP.BackColor
            DayLabelSp(i).Font = lb_SP.Font
            DayLabelSp(i).TextAlign = lb_SP.TextAlign
            DayLabel(i).Text = ""
            ' Same grid index and click handler as the day label, so clicking the strip acts on
            ' the day beneath it.
            DayLabelSp(i).Tag = i
            CalendarBaseBody.Controls.Add(DayLabelSp(i))
            DayLabelSp(i).BringToFront()
            'Click処理
            AddHandler DayLabelSp(i).Click, AddressOf DayLabel_Click

        Next
    End Sub

    ''' <summary>
    ''' Highlights the year label whose digits equal y and resets any other still in the selected
    ''' colour, then stores y; the year is parsed back from the label text with its suffix stripped,
    ''' not taken from the Tag.
    ''' </summary>
    Private Sub Year_select(ByVal y As Integer)
        Dim i As Integer
        For i = 0 To (Yl * Yc - 1)
            If CInt(System.Text.RegularExpressions.Regex.Replace(LabelY(i).Text, "[^0-9]", "")) = y Then
                LabelY(i).BackColor = l_CalendarBaseSel.BackColor
            Else
                If Object.Equals(LabelY(i).BackColor, l_CalendarBaseSel.BackColor) Then LabelY(i).BackColor = l_CalendarBase.BackColor
            End If
        Next

        DateY = y
    End Sub

    ''' <summary>
    ''' Clears any highlighted month and then highlights month m; with m = 0 nothing matches, so all
    ''' are left cleared.
    ''' </summary>
    Private Sub Month_select(ByVal m As Integer)

        Dim i As Integer
        For i = 0 To (Ml - 1)
            If Object.Equals(LabelM(i).BackColor, l_CalendarBaseSel.BackColor) Then LabelM(i).BackColor = l_CalendarBase.BackColor
            If i + 1 = m Then LabelM(i).BackColor = l_CalendarBaseSel.BackColor
        Next i
        DateM = m

    End Sub

    ''' <summary>
    ''' Lights each quick-pick label whose stored year and month equal DateY and DateM and resets
    ''' the rest, so none is lit when another month is shown.
    ''' </summary>
    Private Sub Month2_select()
        Dim i As Integer = 0 - 1
        i += 1
        If DateY = LabelM2_Y(i) And DateM = LabelM2_M(i) Then LabelM2(i).BackColor = l_CalendarBaseSel.BackColor Else LabelM2(i).BackColor = l_CalendarBase.BackColor
        i += 1
        If DateY = LabelM2_Y(i) And DateM = LabelM2_M(i) Then LabelM2(i).BackColor = l_CalendarBaseSel.BackColor Else LabelM2(i).BackColor = l_CalendarBase.BackColor
        i += 1
        If DateY = LabelM2_Y(i) And DateM = LabelM2_M(i) Then LabelM2(i).BackColor = l_CalendarBaseSel.BackColor Else LabelM2(i).BackColor = l_CalendarBase.BackColor

    End Sub
    ''' <summary>
    ''' Previous and next are enabled except at January of DateY_Min or December of DateY_Max; with
    ''' DateM = 0 both are off, so neither step handler can run on a blank calendar.
    ''' </summary>
    Private Sub Month3_select()
        If DateM > 0 Then
            Bt_before.Enabled = True
            Bt_next.Enabled = True
            If DateY = DateY_Min And DateM = 1 Then Bt_before.Enabled = False
            If DateY = DateY_Max And DateM = 12 Then Bt_next.Enabled = False
        Else
            Bt_before.Enabled = False
            Bt_next.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' A different year clears the month to 0, leaving the grid blank until a month or quick-pick
    ''' is chosen; clicking the selected year does nothing.
    ''' </summary>
    Private Sub Year_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim L As Label
        L = sender
        Dim Y As Integer = CInt(System.Text.RegularExpressions.Regex.Replace(L.Text, "[^0-9]", ""))
        If Y <> DateY Then
            ' Zeroed before Month_select and SetCalendar so they clear the month highlight and
            ' take the no-month branch.
            DateM = 0
            Year_select(Y)
            Month_select(DateM)
            Month2_select()
            Month3_select()
            SetCalendar(DateY, DateM)
        End If
    End Sub
    ''' <summary>
    ''' Keeps DateY and shows the clicked month, read from the label text's digits; the month
    ''' already shown is ignored.
    ''' </summary>
    Private Sub Month_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim L As Label
        L = sender
        Dim M As Integer = CInt(System.Text.RegularExpressions.Regex.Replace(L.Text, "[^0-9]", ""))
        If M <> DateM Then
            Month_select(M)
            Month2_select()
            Month3_select()
            SetCalendar(DateY, DateM)
        End If
    End Sub
    ''' <summary>
    ''' Jumps to the stored year and month, so it works while DateM is 0, and reloads even when that
    ''' month is already shown.
    ''' </summary>
    Private Sub Month2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim L As Label = sender
        Dim i As Integer = L.Tag
        Year_select(LabelM2_Y(i))
        Month_select(LabelM2_M(i))
        Month2_select()
        Month3_select()
        SetCalendar(DateY, DateM)
    End Sub
    ''' <summary>
    ''' January steps back to December of the previous year; the button is disabled at the range
    ''' start, so DateY stays at or above DateY_Min.
    ''' </summary>
    Private Sub Bt_before_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_before.Click
        If DateM <= 1 Then DateM = 12 : DateY -= 1 Else DateM -= 1
        Year_select(DateY)
        Month_select(DateM)
        Month2_select()
        Month3_select()
        SetCalendar(DateY, DateM)
    End Sub
    ''' <summary>
    ''' December steps to January of the next year, bounded by DateY_Max in the same way.
    ''' </summary>
    Private Sub Bt_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_next.Click
        If DateM >= 12 Then DateM = 1 : DateY += 1 Else DateM += 1
        Year_select(DateY)
        Month_select(DateM)
        Month2_select()
        Month3_select()
        SetCalendar(DateY, DateM)
    End Sub

    ''' <summary>
    ''' Builds a month through CalendarMakeData when no row exists for its first day; only that day
    ''' is checked, so a month that has it is left as it is.
    ''' </summary>
    Private Sub MakeMonthData(ByRef SQL_Con As SqlClient.SqlConnection, ByVal YY As Integer, ByVal MM As Integer)
        '年月データの存在チェック
        Dim aDataExist As Boolean
        'READ用（本当はコマンドでいいんだけど）
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Dr As SqlClient.SqlDataReader
        Dim DayM As Integer
        Dim Ac(days_max2) As String
        Dim GC As New System.Globalization.GregorianCalendar
        DayM = GC.GetDaysInMonth(YY, MM)
        Dim sql_str As String
        ' Dates are written as year/month/day without zero padding and compared by the database
        ' against m10_code.
        sql_str = "SELECT m10_code FROM m10_calendar WHERE m10_code = '" & YY.ToString & "/" & MM.ToString & "/1'"
        '読む
        SQL_Com = New SqlClient.SqlCommand(sql_str, SQL_Con)
        SQL_Dr = SQL_Com.ExecuteReader
        If SQL_Dr.Read Then
            aDataExist = True
        Else
            aDataExist = False
        End If
        SQL_Dr.Close()
        SQL_Com.Dispose()
        '存在しない時は作る処理へ
        If Not aDataExist Then
            'DBに追加
            CalendarMakeData(SQL_Con, YY, MM)
        End If

    End Sub
    '選択できる年の範囲のデータができていない場合は作っておく処理
    Private Sub Init2_MakeYearData()
        ' Checks 24 years times 12 months, 288 months, on one shared connection, creating any
        ' missing month before the first display.
        Dim i, j As Integer
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        'データが作ってあるかのチェックと作成
        For i = (Today.Year + Yss) To ((Today.Year + Yss) + (Yl * Yc - 1))
            For j = 1 To 12
                MakeMonthData(SQL_Con, i, j)
            Next
        Next
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub


#Region "Sp_Calender関連"
    '特別期間関連---------------------------------------------------------------

    Private Sub Init2_PnlSP()
        ' Builds list row 0: a new button and header labels copied from the template labels, each
        ' placed 1 pixel right of the one before.
        Dim i As Integer
        ' Tag 0 makes Bt_SP_Click open the edit form with code 0, for a new period.
        bt_SP_mod(0) = New Button
        bt_SP_mod(0).Tag = 0
        bt_SP_mod(0).BackColor = Bt_SP_New.BackColor
        bt_SP_mod(0).Size = Bt_SP_New.Size
        bt_SP_mod(0).Text = "新規"
        bt_SP_mod(0).Location = New Point(1, 1)
        PnlSP.Controls.Add(bt_SP_mod(0))
        bt_SP_mod(0).BringToFront()
        AddHandler bt_SP_mod(0).Click, AddressOf Bt_SP_Click
        'ラベル
        lb_SP_code(0) = New Label
        lb_SP_code(0).Size = New Size(l_SP_code.Width, Bt_SP_New.Height)
        lb_SP_code(0).BackColor = l_SP_code.BackColor
        lb_SP_code(0).Text = l_SP_code.Text
        lb_SP_code(0).TextAlign = l_SP_code.TextAlign
        lb_SP_code(0).Location = New Point(bt_SP_mod(0).Location.X + bt_SP_mod(0).Width + 1, 1)
        PnlSP.Controls.Add(lb_SP_code(0))
        lb_SP_code(0).BringToFront()
        lb_SP_prio(0) = New Label
        lb_SP_prio(0).Size = New Size(l_SP_prio.Width, Bt_SP_New.Height)
        lb_SP_prio(0).BackColor = l_SP_prio.BackColor
        lb_SP_prio(0).Text = l_SP_prio.Text
        lb_SP_prio(0).TextAlign = l_SP_prio.TextAlign
        lb_SP_prio(0).Location = New Point(lb_SP_code(0).Location.X + lb_SP_code(0).Width + 1, 1)
        PnlSP.Controls.Add(lb_SP_prio(0))
        lb_SP_prio(0).BringToFront()
        lb_SP_name(0) = New Label
        lb_SP_name(0).Size = New Size(l_SP_name.Width, Bt_SP_New.Height)
        lb_SP_name(0).BackColor = l_SP_name.BackColor
        lb_SP_name(0).Text = l_SP_name.Text
        lb_SP_name(0).TextAlign = l_SP_name.TextAlign
        lb_SP_name(0).Location = New Point(lb_SP_prio(0).Location.X + lb_SP_prio(0).Width + 1, 1)
        PnlSP.Controls.Add(lb_SP_name(0))
        lb_SP_name(0).BringToFront()
        lb_SP_dt_s(0) = New Label
        lb_SP_dt_s(0).Size = New Size(l_SP_dt_s.Width, Bt_SP_New.Height)
        lb_SP_dt_s(0).BackColor = l_SP_dt_s.BackColor
        lb_SP_dt_s(0).Text = l_SP_dt_s.Text
        lb_SP_dt_s(0).TextAlign = l_SP_dt_s.TextAlign
        lb_SP_dt_s(0).Location = New Point(lb_SP_name(0).Location.X + lb_SP_name(0).Width + 1, 1)
        PnlSP.Controls.Add(lb_SP_dt_s(0))
        lb_SP_dt_s(0).BringToFront()
        lb_SP_dt_e(0) = New Label
        lb_SP_dt_e(0).Size = New Size(l_SP_dt_e.Width, Bt_SP_New.Height)
        lb_SP_dt_e(0).BackColor = l_SP_dt_e.BackColor
        lb_SP_dt_e(0).Text = l_SP_dt_e.Text
        lb_SP_dt_e(0).TextAlign = l_SP_dt_e.TextAlign
        lb_SP_dt_e(0).Location = New Point(lb_SP_dt_s(0).Location.X + lb_SP_dt_s(0).Width + 1, 1)
        PnlSP.Controls.Add(lb_SP_dt_e(0))
        lb_SP_dt_e(0).BringToFront()

        ' Row 0 is the header and holds code 0; rows 1 onward start free (-1) with no controls, so
        ' GetSpecialTable1s3 builds them on first use.
        SP_code_list(0) = 0
        For i = 1 To SpecialListMax
            SP_code_list(i) = -1
            '初めにナルにしておく
            bt_SP_mod(i) = Nothing
        Next

    End Sub
    ''' <summary>
    ''' Runs the three list steps in order: collect codes from the loaded month, read their rows on
    ''' a new connection, then display them.
    ''' </summary>
    Private Sub GetSpecialTable1()
        Dim SQL_Con As SqlClient.SqlConnection

        GetSpecialTable1s1()

        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        GetSpecialTable1s2(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()
        GetSpecialTable1s3()
    End Sub
    ''' <summary>
    ''' Same three steps on the caller's open connection, as used from CalendarGetDispData_s.
    ''' </summary>
    Private Sub GetSpecialTable1_2(ByVal SQL_Con As SqlClient.SqlConnection)
        GetSpecialTable1s1()
        GetSpecialTable1s2(SQL_Con)
        GetSpecialTable1s3()
    End Sub
    '日付データより有効なspecial_codeを取得
    Private Sub GetSpecialTable1s1()

        ' Collects the distinct positive special codes of the loaded days into SP_code_list in
        ' first-seen order; codes 7 on days 1 to 3 and 4 on day 10 give 7, 4, then -1. A month has
        ' at most 31 days, so no more than 31 slots fill.
        Dim i, j As Integer

        ' Only slots 1 to 35 are reset to -1, and the search below stops at the first free one.
        For i = 1 To days_max2
            SP_code_list(i) = -1
        Next
        For i = 1 To days_max2
            If m10_m11b_code(i) > 0 Then
                For j = 1 To SpecialListMax
                    If SP_code_list(j) < 0 Then
                        SP_code_list(j) = m10_m11b_code(i)
                        Exit For
                    Else
                        If SP_code_list(j) = m10_m11b_code(i) Then Exit For
                    End If
                Next
            End If
        Next
    End Sub
    '取得したspecial_codeのデータを取得
    Private Sub GetSpecialTable1s2(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Loads list rows for the collected codes plus every period whose start or end is before
        ' 1800, the marker ChangeSpecialPeriod2s gives an emptied period, so empty periods stay
        ' listed and can be picked to assign days.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Dr As SqlClient.SqlDataReader
        Dim i As Integer
        '日付いるデータの取得
        Dim sqlstr As String = "SELECT m11b_code,m11b_m11_code,m11b_name,m11b_startday,m11b_endday,m11b_priority,m11b_returnflg,m11b_planday1,m11b_planday2,m11b_planday3 FROM m11b_special WHERE m11b_code IN(-1"
        For i = 1 To SpecialListMax
            If SP_code_list(i) < 0 Then
                Exit For
            Else
                sqlstr &= "," & SP_code_list(i).ToString
            End If
        Next
        sqlstr &= ") OR m11b_startday < '1800/01/01' OR m11b_endday < '1800/01/01'"
        ' Highest priority first, then by code, the same order that decides which period a day
        ' gets.
        sqlstr &= " ORDER BY m11b_priority DESC ,m11b_code"
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Dr = SQL_Com.ExecuteReader
        ' Every slot is cleared first: codes of periods the query no longer returns must not stay
        ' behind the rows read.
        For i = 1 To SpecialListMax
            SP_code_list(i) = 0
        Next
        ' At most SpecialListMax - 1 rows are read, so a 0 slot always follows the last row and
        ' ends the list for later loops.
        i = 1
        Do While SQL_Dr.Read
            If i >= SpecialListMax Then Exit Do
            SP_code_list(i) = SQL_Dr.GetSqlInt32(0).Value
            SP_cod2_list(i) = SQL_Dr.GetSqlInt32(1).Value
            SP_name_list(i) = SQL_Dr.GetSqlString(2).Value
            SP_nam2_list(i) = ""
            ' Only the first ten characters of the date text are kept; GetSpecialTable1s3 compares
            ' them with "1800" to show a dash, and DayLabel_Click uses them as period bounds.
            SP_dt_s_list(i) = SQL_Dr.GetSqlDateTime(3).ToString.Substring(0, 10)
            SP_dt_e_list(i) = SQL_Dr.GetSqlDateTime(4).ToString.Substring(0, 10)
            SP_prio_list(i) = SQL_Dr.GetSqlInt16(5).Value
            SP_retf_list(i) = SQL_Dr.GetSqlInt16(6).Value
            SP_retd_list(i) = SQL_Dr.GetSqlDateTime(7).ToString.Substring(0, 10)
            i += 1
            SP_code_list(i) = 0

        Loop
        SQL_Dr.Close()
        SQL_Com.Dispose()

        ' Second pass: looks up each row's parent name in m11_special by its second code; the name
        ' is shown in brackets when the row has no own name, and stays empty when nothing is
        ' found.
        For i = 1 To SpecialListMax
            If SP_code_list(i) <= 0 Then Exit For
            sqlstr = "SELECT m11_name FROM m11_special WHERE m11_code=" & SP_cod2_list(i).ToString

            SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
            SQL_Dr = SQL_Com.ExecuteReader
            If SQL_Dr.Read Then
                SP_nam2_list(i) = SQL_Dr.GetSqlString(0).Value
            End If
            SQL_Dr.Close()
            SQL_Com.Dispose()
        Next
    End Sub
    '取得したデータを表示
    Private Sub GetSpecialTable1s3()
        ' Shows one row per listed code, creating a slot's controls the first time it is used and
        ' hiding built rows beyond the list.
        Dim i As Integer
        ' Scrolls to the top first so positions given to new rows are measured from the start of
        ' the list, not from the scrolled view.
        PnlSP.AutoScrollPosition = New Point(0, 0)
        For i = 1 To SpecialListMax
            If SP_code_list(i) > 0 Then
                If bt_SP_mod(i) Is Nothing Then
                    bt_SP_mod(i) = New Button
                    bt_SP_mod(i).Tag = i
                    bt_SP_mod(i).BackColor = Bt_SP_New.BackColor
                    bt_SP_mod(i).Size = Bt_SP_New.Size
                    bt_SP_mod(i).Text = "修正"
                    ' Row i sits at y = 1 + (button height + 1) * i, with row 0 as the header.
                    bt_SP_mod(i).Location = New Point(1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(bt_SP_mod(i))
                    bt_SP_mod(i).BringToFront()
                    AddHandler bt_SP_mod(i).Click, AddressOf Bt_SP_Click
                    'ラベル
                    lb_SP_code(i) = New Label
                    ' Each label's Tag is its row index, which Lb_SP_Click uses to find the code.
                    lb_SP_code(i).Tag = i
                    lb_SP_code(i).Size = New Size(l_SP_code.Width, Bt_SP_New.Height)
                    lb_SP_code(i).BackColor = l_SP_code.BackColor
                    lb_SP_code(i).Text = l_SP_code.Text
                    lb_SP_code(i).TextAlign = l_SP_code.TextAlign
                    lb_SP_code(i).Location = New Point(bt_SP_mod(i).Location.X + bt_SP_mod(i).Width + 1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(lb_SP_code(i))
                    lb_SP_code(i).BringToFront()
                    AddHandler lb_SP_code(i).Click, AddressOf Lb_SP_Click
                    lb_SP_prio(i) = New Label
                    lb_SP_prio(i).Tag = i
                    lb_SP_prio(i).Size = New Size(l_SP_prio.Width, Bt_SP_New.Height)
                    lb_SP_prio(i).BackColor = l_SP_prio.BackColor
                    lb_SP_prio(i).Text = ""
                    lb_SP_prio(i).TextAlign = l_SP_prio.TextAlign
                    ' The priority column lines up with the header label in row 0.
                    lb_SP_prio(i).Location = New Point(lb_SP_code(0).Location.X + lb_SP_code(0).Width + 1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(lb_SP_prio(i))
                    lb_SP_prio(i).BringToFront()
                    AddHandler lb_SP_prio(i).Click, AddressOf Lb_SP_Click
                    lb_SP_name(i) = New Label
                    lb_SP_name(i).Tag = i
                    lb_SP_name(i).Size = New Size(l_SP_name.Width, Bt_SP_New.Height)
                    lb_SP_name(i).BackColor = l_SP_name.BackColor
                    lb_SP_name(i).Text = l_SP_name.Text
                    lb_SP_name(i).TextAlign = ContentAlignment.MiddleLeft
                    lb_SP_name(i).Location = New Point(lb_SP_prio(i).Location.X + lb_SP_prio(i).Width + 1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(lb_SP_name(i))
                    lb_SP_name(i).BringToFront()
                    AddHandler lb_SP_name(i).Click, AddressOf Lb_SP_Click
                    lb_SP_dt_s(i) = New Label
                    lb_SP_dt_s(i).Tag = i
                    lb_SP_dt_s(i).Size = New Size(l_SP_dt_s.Width, Bt_SP_New.Height)
                    lb_SP_dt_s(i).BackColor = l_SP_dt_s.BackColor
                    lb_SP_dt_s(i).Text = l_SP_dt_s.Text
                    lb_SP_dt_s(i).TextAlign = l_SP_dt_s.TextAlign
                    lb_SP_dt_s(i).Location = New Point(lb_SP_name(i).Location.X + lb_SP_name(i).Width + 1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(lb_SP_dt_s(i))
                    lb_SP_dt_s(i).BringToFront()
                    AddHandler lb_SP_dt_s(i).Click, AddressOf Lb_SP_Click
                    lb_SP_dt_e(i) = New Label
                    lb_SP_dt_e(i).Tag = i
                    lb_SP_dt_e(i).Size = New Size(l_SP_dt_e.Width, Bt_SP_New.Height)
                    lb_SP_dt_e(i).BackColor = l_SP_dt_e.BackColor
                    lb_SP_dt_e(i).Text = l_SP_dt_e.Text
                    lb_SP_dt_e(i).TextAlign = l_SP_dt_e.TextAlign
                    lb_SP_dt_e(i).Location = New Point(lb_SP_dt_s(i).Location.X + lb_SP_dt_s(i).Width + 1, 1 + (Bt_SP_New.Height + 1) * i)
                    PnlSP.Controls.Add(lb_SP_dt_e(i))
                    lb_SP_dt_e(i).BringToFront()
                    AddHandler lb_SP_dt_e(i).Click, AddressOf Lb_SP_Click
                End If
                lb_SP_code(i).Text = SP_code_list(i).ToString
                lb_SP_prio(i).Text = SP_prio_list(i).ToString
                ' A row with no own name shows the parent name in brackets.
                If SP_name_list(i).Length > 0 Then
                    lb_SP_name(i).Text = SP_name_list(i)
                Else
                    lb_SP_name(i).Text = "【" & SP_nam2_list(i) & "】"
                End If
                ' Text comparison: marker dates such as 1799/01/01 sort before "1800" and display
                ' as a dash.
                If SP_dt_s_list(i) < "1800" Then lb_SP_dt_s(i).Text = "-" Else lb_SP_dt_s(i).Text = SP_dt_s_list(i)
                If SP_dt_e_list(i) < "1800" Then lb_SP_dt_e(i).Text = "-" Else lb_SP_dt_e(i).Text = SP_dt_e_list(i)
                bt_SP_mod(i).Visible = True
                lb_SP_code(i).Visible = True
                lb_SP_prio(i).Visible = True
                lb_SP_name(i).Visible = True
                lb_SP_dt_s(i).Visible = True
                lb_SP_dt_e(i).Visible = True
            Else
                ' Slots never built have no controls to hide.
                If bt_SP_mod(i) Is Nothing Then
                Else

                    bt_SP_mod(i).Visible = False
                    lb_SP_code(i).Visible = False
                    lb_SP_prio(i).Visible = False
                    lb_SP_name(i).Visible = False
                    lb_SP_dt_s(i).Visible = False
                    lb_SP_dt_e(i).Visible = False
                End If
            End If
        Next
    End Sub
#End Region
    '表示・非表示
#Region "表示非表示"
    ''' <summary>
    ''' Opens its own connection for CalendarGetDispData_s.
    ''' </summary>
    Private Sub CalendarGetDispData(ByVal YY As Integer, ByVal MM As Integer)
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        CalendarGetDispData_s(SQL_Con, YY, MM)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' Reads the month into the m10_ arrays; with no rows the month is built by CalendarMakeData
    ''' and read again, then the special list is refreshed on the same connection.
    ''' </summary>
    Private Sub CalendarGetDispData_s(ByRef SQL_Con As SqlClient.SqlConnection, ByVal YY As Integer, ByVal MM As Integer)

        If CalendarGetDispData2(SQL_Con, YY, MM) = 0 Then
            '日付データが無い時は配置・作成
            CalendarMakeData(SQL_Con, YY, MM)
            '取得
            CalendarGetDispData2(SQL_Con, YY, MM)
        End If
        '特別期間の取得
        GetSpecialTable1_2(SQL_Con)

    End Sub

    ''' <summary>
    ''' Replaces a month: deletes rows from its first day up to but not including the next month's
    ''' first day, then inserts one row per day with its weekday, the weekend flags from the four
    ''' checkboxes and the code of the highest-priority period covering that day.
    ''' </summary>
    Private Sub CalendarMakeData(ByRef SQL_Con As SqlClient.SqlConnection, ByVal YYS As Integer, ByVal MMS As Integer)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim GC As New System.Globalization.GregorianCalendar
        Dim i, DayS, WS, WD, clf, luf As Integer
        Dim SQL_Dr As SqlClient.SqlDataReader

        Dim sqlstr As String
        Dim DS As String
        Dim specialcode As Integer
        Dim YYE, MME As Integer

        ' The end bound is the first of the next month, with December rolling to January of the
        ' next year.
        If MMS = 12 Then YYE = YYS + 1 : MME = 1 Else YYE = YYS : MME = MMS + 1

        ' Year or month 0 writes nothing.
        If YYS > 0 And MMS > 0 Then
            'データの削除
            sqlstr = "DELETE FROM m10_calendar WHERE m10_code >= '" & YYS.ToString & "/" & MMS.ToString & "/01" & "' AND m10_code <  '" & YYE.ToString & "/" & MME.ToString & "/01" & "'"
            SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            '月日数
            DayS = GC.GetDaysInMonth(YYS, MMS)

            '月初の曜日
            Dim SDate As New DateTime(YYS, MMS, 1)
            ' Column of the first day, with Sunday = 0.
            WS = Weekday(SDate, vbSunday) - 1
            'Currentsetday
            For i = 1 To DayS
                ' Day text in the same unpadded form the other queries use.
                DS = YYS.ToString & "/" & MMS.ToString & "/" & i.ToString
                'SpecialCodeGet
                sqlstr = "SELECT m11b_code,m11b_m11_code,m11b_priority FROM m11b_special WHERE m11b_startday <= '" & DS & "' AND '" & DS & "' <= m11b_endday ORDER BY m11b_priority DESC,m11b_code"
                ' The first row of this ordered query wins, lowest code on equal priority; no
                ' covering period gives code 0.
                SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
                SQL_Dr = SQL_Com.ExecuteReader
                If SQL_Dr.Read Then
                    specialcode = SQL_Dr.GetSqlInt32(0).Value
                Else
                    specialcode = 0
                End If
                SQL_Dr.Close()
                SQL_Com.Dispose()

                '土日祭日貸出可閉館日(SQL)
                'Currentweekday
                WD = (i - 1 + WS) Mod 7
                ' Weekday of day i is (i - 1 + WS) Mod 7; a month starting on Wednesday (WS = 3)
                ' gives day 5 (4 + 3) Mod 7 = 0, Sunday. Weekdays keep both flags 0.
                clf = 0
                luf = 0
                'Closeflag　1は休み
                If WD = 0 Then
                    ' A checked first box closes the day and an unchecked second box sets the lend
                    ' flag to 1; RemakeMonth applies the same mapping to stored rows.
                    If i_m13_sunflg.Checked Then clf = 1
                    If i_m13_sunflg2.Checked = False Then luf = 1
                End If
                If WD = 6 Then
                    If i_m13_satflg.Checked Then clf = 1
                    If i_m13_satflg2.Checked = False Then luf = 1
                End If

                ' The stored weekday is what RemakeMonth filters Saturdays and Sundays on.
                sqlstr = "INSERT INTO m10_calendar (m10_code,m10_weekday,m10_closeflag,m10_lendflag,m10_m11b_code)VALUES('" & DS & "'," & WD.ToString & "," & clf.ToString & "," & luf.ToString & "," & specialcode.ToString & ")"
                SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the m10_ arrays, reads the month's rows into them by day of month and returns the row
    ''' count; 0 tells the caller the month has not been built.
    ''' </summary>
    Private Function CalendarGetDispData2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal YYS As Integer, ByVal MMS As Integer) As Integer
        Dim i, j, D As Integer
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Dr As SqlClient.SqlDataReader

        Dim sqlstr, getcode As String
        Dim YYE, MME, DatetimeNum As Integer
        If MMS = 12 Then YYE = YYS + 1 : MME = 1 Else YYE = YYS : MME = MMS + 1

        For i = 0 To days_max
            m10_closeflag(i) = 0
            m10_lendflag(i) = 0
            m10_m11b_code(i) = 0
        Next


        '日付データ内容の取得 
        sqlstr = "SELECT m10_code,m10_closeflag,m10_lendflag,m10_m11b_code FROM m10_calendar WHERE m10_code >= '" & YYS.ToString & "/" & MMS.ToString & "/01" & "' AND m10_code <  '" & YYE.ToString & "/" & MME.ToString & "/01" & "'"
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Dr = SQL_Com.ExecuteReader
        DatetimeNum = 0
        Do While SQL_Dr.Read

            DatetimeNum += 1
            getcode = SQL_Dr.GetSqlDateTime(0).ToString
            ' The day number comes from characters 8 and 9 of the date text, matching a yyyy/MM/dd
            ' layout; values outside 1 to 34 are not stored.
            D = CInt(getcode.Substring(8, 2))
            If D > 0 And D < days_max2 Then
                m10_closeflag(D) = SQL_Dr.GetSqlInt16(1).Value
                m10_lendflag(D) = SQL_Dr.GetSqlInt16(2).Value
                m10_m11b_code(D) = SQL_Dr.GetSqlInt32(3).Value
            End If
        Loop
        SQL_Dr.Close()
        ' The count includes rows whose day was not stored.
        Return DatetimeNum
    End Function
    '表示用
    Friend Sub SetCalendar(ByVal YY As Integer, ByVal MM As Integer)
        ' Opens a connection for SetCalendar2; this is the display call made after each navigation
        ' or edit.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        SetCalendar2(SQL_Con, YY, MM)
        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub
    '表示用
    Friend Sub SetCalendar2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal YY As Integer, ByVal MM As Integer)
        ' With a month selected, loads its data, writes the heading and fills the 42 cells; cells
        ' outside the month get a dot, which DayLabel_Click ignores because it has no digits.
        Dim i, D, TD, WS As Integer
        Dim GC As New System.Globalization.GregorianCalendar
        Dim DayS As Integer
        If MM > 0 Then
            CalendarGetDispData_s(SQL_Con, YY, MM)

            l_yyyymm.Text = YY.ToString & "年" & MM.ToString & "月"

            '月日数
            DayS = GC.GetDaysInMonth(YY, MM)

            '月初の曜日
            Dim SDate As New DateTime(YY, MM, 1)
            ' Cell D shows day TD = D - WS + 1 when WS <= D < DayS + WS; a 31-day month starting
            ' on Saturday (WS = 6) uses cells 6 to 36, so cell 35 is day 30.
            WS = Weekday(SDate, vbSunday) - 1
            'Currentsetday
            For D = 0 To days_max - 1
                If WS <= D And D < DayS + WS Then
                    TD = D - WS + 1
                    'SPLabel
                    If m10_m11b_code(TD) > 0 Then
                        DayLabelSp(D).Text = m10_m11b_code(TD).ToString
                        DayLabelSp(D).Visible = True
                    Else
                        DayLabelSp(D).Text = ""
                        DayLabelSp(D).Visible = False
                    End If
                    ' Colour comes from the template label for the flag pair close/lend 0/0, 0/1,
                    ' 1/0 or 1/1, the same pairs modes 1 to 4 of SetDayMode write.
                    If m10_closeflag(TD) = 0 Then
                        If m10_lendflag(TD) = 0 Then
                            DayLabel(D).BackColor = l_Back00.BackColor
                        Else
                            DayLabel(D).BackColor = l_Back01.BackColor
                        End If
                    Else
                        If m10_lendflag(TD) = 0 Then
                            DayLabel(D).BackColor = l_Back10.BackColor
                        Else
                            DayLabel(D).BackColor = l_Back11.BackColor
                        End If
                    End If
                    DayLabel(D).Text = TD.ToString
                    ' Whether cell 35, the first of the sixth row, lies in the month decides
                    ' between the six-row and five-row body.
                    If D = days_max2 Then CalendarBaseBody.Size = Size6
                Else
                    DayLabelSp(D).Visible = False
                    DayLabel(D).BackColor = CalendarBaseBody.BackColor
                    DayLabel(D).Text = "・"
                    If D = days_max2 Then CalendarBaseBody.Size = Size5
                End If
            Next

        Else
            'SPLabel
            l_yyyymm.Text = ""
            ' No month selected: the body shrinks to five rows and every cell is blanked.
            CalendarBaseBody.Size = Size5
            For D = 0 To days_max - 1
                DayLabelSp(D).Visible = False
                DayLabel(D).BackColor = CalendarBaseBody.BackColor
                DayLabel(D).Text = "・"
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Reapplies the current Saturday and Sunday checkbox settings to stored rows from month MMS of
    ''' YYS through month MME of YYE inclusive; weekday rows and special codes are untouched, while
    ''' earlier per-day edits on weekends are overwritten.
    ''' </summary>
    Private Sub RemakeMonth(ByVal YYS As Integer, ByVal MMS As Integer, ByVal YYE As Integer, ByVal MME As Integer)

        Dim sqlstr As String
        Dim sqlsrc As String
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SQL_Com As SqlClient.SqlCommand
        SQL_Con.Open()

        '範囲終り微調整
        If MME = 12 Then
            ' The end month moves forward one so the range below can use an exclusive upper bound.
            YYE = YYE + 1
            MME = 1
        Else
            MME = MME + 1
        End If
        '更新範囲指定
        sqlsrc = " m10_code >= '" & YYS.ToString & "/" & MMS.ToString & "/01" & "' AND m10_code <  '" & YYE.ToString & "/" & MME.ToString & "/01" & "'"

        'UPDATE
        '土
        sqlstr = "UPDATE m10_calendar SET "
        ' Same mapping as CalendarMakeData: a checked first box closes the day, a checked second
        ' box clears the lend flag.
        If Me.i_m13_satflg.Checked Then
            sqlstr = sqlstr & "m10_closeflag=1,"
        Else
            sqlstr = sqlstr & "m10_closeflag=0,"
        End If
        If Me.i_m13_satflg2.Checked Then
            sqlstr = sqlstr & "m10_lendflag=0 "
        Else
            sqlstr = sqlstr & "m10_lendflag=1 "
        End If
        ' Weekday 6 is Saturday in the numbering CalendarMakeData stores.
        sqlstr = sqlstr & "WHERE m10_weekday = 6 AND " & sqlsrc
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '日
        sqlstr = "UPDATE m10_calendar SET "
        If Me.i_m13_sunflg.Checked Then
            sqlstr = sqlstr & "m10_closeflag=1,"
        Else
            sqlstr = sqlstr & "m10_closeflag=0,"
        End If
        If Me.i_m13_sunflg2.Checked Then
            sqlstr = sqlstr & "m10_lendflag=0 "
        Else
            sqlstr = sqlstr & "m10_lendflag=1 "
        End If
        ' Weekday 0 is Sunday.
        sqlstr = sqlstr & "WHERE m10_weekday = 0 AND " & sqlsrc
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Applies the weekend settings from the shown month through year 2999, covering every later
    ''' month.
    ''' </summary>
    Private Sub Bt_RemakeMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_RemakeMonth.Click
        ' Nothing to apply while no month is selected.
        If DateM < 1 Then Exit Sub
        RemakeMonth(DateY, DateM, 2999, 12)
        SetCalendar(DateY, DateM)
    End Sub
    ''' <summary>
    ''' Applies the weekend settings to the shown month only.
    ''' </summary>
    Private Sub Bt_RemakeMonth1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_RemakeMonth1.Click
        If DateM < 1 Then Exit Sub
        RemakeMonth(DateY, DateM, DateY, DateM)
        SetCalendar(DateY, DateM)
    End Sub

    ''' <summary>
    ''' Applies the current mode to the clicked day: below 5 it writes the flag pair; mode 5 removes
    ''' the day from the selected period when the day already carries that code, or otherwise
    ''' stretches the period to include it.
    ''' </summary>
    Private Sub DayLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DS, DE, DS1 As String
        Dim i, day As Integer
        Dim L As Label
        L = DirectCast(sender, Label)
        ' The Tag gives the grid cell, and the day is read from that cell's DayLabel even when the
        ' strip was clicked.
        Dim dc As String = System.Text.RegularExpressions.Regex.Replace(DayLabel(CInt(L.Tag)).Text, "[^0-9]", "")
        If dc.Length > 0 Then
            day = CInt(dc)
            'SPコードが0の時の処理（通常処理
            If DayMode < 5 Then ModDayMode(DateY, DateM, day)
            'SPコードが0より大きい時の特別期間時設定処理
            If DayMode = 5 Then
                'まず今選択しているコードと日付データの示すコードが一致するならば
                If m10_m11b_code(day) = DM_m10_m11b_code Then
                    '選択されているコードのデータをみて期間の最後尾なら特別期間のコードを0にする
                    For i = 1 To SpecialListMax
                        ' The list ended before the selected code was found, so rows carrying that
                        ' code are recomputed from the stored periods.
                        If SP_code_list(i) <= 0 Then
                            'データ異常
                            ChangeSpecialPeriod_UpdateSpecialForError(DM_m10_m11b_code)
                            Exit For
                        End If
                        If SP_code_list(i) = DM_m10_m11b_code Then
                            ' A one-day period is emptied to the 1799 marker and that day gets the
                            ' next covering period or 0.
                            If SP_dt_s_list(i) = SP_dt_e_list(i) Then
                                'ただのデータ復元
                                ChangeSpecialPeriod_Del_1Day(DM_m10_m11b_code, SP_dt_s_list(i))
                            Else
                                ' For a longer period the dialog's result picks which side of the
                                ' clicked day to keep; any other result changes nothing.
                                Dim CEC As New CalendarEditCheck()
                                CEC.ShowDialog()
                                Dim edno As Integer = CEC.result
                                CEC.Dispose()
                                DS1 = DateY.ToString & "/" & DateM.ToString & "/" & day.ToString
                                ' DE receives the period start and DS its end.
                                DE = SP_dt_s_list(i)
                                DS = SP_dt_e_list(i)
                                Select Case edno
                                    ' Keeps the part after the clicked day: for a period from the
                                    ' 1st to the 10th, clicking the 4th leaves the 5th to the
                                    ' 10th, and every day of the old range is recomputed.
                                    Case 1
                                        '自分より後の期間の補正
                                        ChangeSpecialPeriod_Del_Days(DM_m10_m11b_code, SpecialDayAdd(DS1, 1), DS, DE, DS)
                                    ' Keeps the part before the clicked day, so the same click
                                    ' leaves the 1st to the 3rd; clicking the start day puts the
                                    ' end before the start, which ChangeSpecialPeriod2s turns into
                                    ' the empty marker.
                                    Case 2
                                        '自分より前の期間の補正
                                        ChangeSpecialPeriod_Del_Days(DM_m10_m11b_code, DE, SpecialDayAdd(DS1, -1), DE, DS)
                                End Select
                            End If
                            Exit For
                        End If
                    Next
                Else
                    ' The day carries another code or none, so the selected period is widened to
                    ' reach it.
                    ChangeSpecialPeriod_Mod(DateY, DateM, day, DM_m10_m11b_code)
                    SetCalendar(DateY, DateM)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Parses a date text, adds ofs days and returns yyyy/MM/dd, rolling over month and year ends;
    ''' -1 from the first of a month gives the last day of the month before.
    ''' </summary>
    Public Function SpecialDayAdd(ByVal DateN As String, ByVal ofs As Integer) As String
        Dim D As Date = CDate(DateN)
        D = DateAdd(DateInterval.Day, ofs, D)
        Return (Format(D, "yyyy/MM/dd"))
    End Function

    ''' <summary>
    ''' Writes the mode's close and lend flags to one day on its own connection and redraws; the
    ''' day's special code is left unchanged.
    ''' </summary>
    Private Sub ModDayMode(ByVal YY As Integer, ByVal MM As Integer, ByVal DD As Integer)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim sqlstr As String
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        sqlstr = "UPDATE m10_calendar SET " & "m10_closeflag=" & DM_m10_closeflag.ToString & "," & "m10_lendflag=" & DM_m10_lendflag.ToString & " WHERE m10_code = '" & YY.ToString & "/" & MM.ToString & "/" & DD.ToString & "'"
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        SQL_Con.Close()
        SQL_Con.Dispose()

        SetCalendar(DateY, DateM)
    End Sub
    ''' <summary>
    ''' Empties the period to the 1799 marker before the recompute, so that day no longer finds it.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_Del_1Day(ByVal m11b_code As Integer, ByVal DateN As String)
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ChangeSpecialPeriod2s(SQL_Con, "1799/01/01", "1799/01/01", m11b_code)
        ChangeSpecialPeriod_UpdateSpecial(SQL_Con, DateN, DateN)
        SetCalendar2(SQL_Con, DateY, DateM)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' Sets the new bounds, then recomputes the old range, which covers every day that may have
    ''' left the period.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_Del_Days(ByVal m11b_code As Integer, ByVal DateSN As String, ByVal DateEN As String, ByVal DateSO As String, ByVal DateEO As String)
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ChangeSpecialPeriod2s(SQL_Con, DateSN, DateEN, m11b_code)
        ChangeSpecialPeriod_UpdateSpecial(SQL_Con, DateSO, DateEO)
        SetCalendar2(SQL_Con, DateY, DateM)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' Widens the period and redraws on the same connection.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_Mod(ByVal YY As Integer, ByVal MM As Integer, ByVal DD As Integer, ByVal m11b_code As Integer)
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ChangeSpecialPeriod_Mod2(SQL_Con, YY, MM, DD, m11b_code)
        SetCalendar2(SQL_Con, DateY, DateM)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Recomputes the rows tagged with the code and redraws.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_UpdateSpecialForError(ByVal m11b_code As Integer)
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ChangeSpecialPeriod_UpdateSpecialForError2(SQL_Con, m11b_code)
        SetCalendar2(SQL_Con, DateY, DateM)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the bounds into Bde (start) and BD (end); an empty period with start before 1800
    ''' becomes just the clicked day, otherwise the start moves back or the end forward to reach it.
    ''' A day already inside changes nothing, and a missing code skips the update.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_Mod2(ByVal SQL_Con As SqlClient.SqlConnection, ByVal YY As Integer, ByVal MM As Integer, ByVal DD As Integer, ByVal m11b_code As Integer)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim sqlstr As String
        Dim SQL_Dr As SqlClient.SqlDataReader
        Dim BD, Bde, Da As Date
        Dim TmpBDs, TmpBDe As String
        Dim ChFlg1, changef As Boolean

        sqlstr = "SELECT m11b_startday,m11b_endday FROM m11b_special WHERE m11b_code=" & m11b_code.ToString
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Dr = SQL_Com.ExecuteReader
        ChFlg1 = False
        changef = False
        If SQL_Dr.Read Then
            Bde = SQL_Dr.GetSqlDateTime(0).Value
            BD = SQL_Dr.GetSqlDateTime(1).Value
            Da = New Date(YY, MM, DD)
            ChFlg1 = True
        End If
        SQL_Dr.Close()
        SQL_Com.Dispose()
        If ChFlg1 Then
            If Bde < New Date(1800, 1, 1) Then
                Bde = Da : BD = Da
                changef = True
            Else
                If Da < Bde Then Bde = Da : changef = True
                ' A period from the 10th to the 15th clicked on the 20th ends on the 20th, and the
                ' recompute below gives days 16 to 19 the period too unless a higher one covers
                ' them.
                If BD < Da Then BD = Da : changef = True
            End If
        End If
        '実際のDB更新処理(ChangeFlag = yes
        If changef Then
            ' Bounds are written as yyyy/MM/dd, and the whole new range is recomputed.
            TmpBDe = Bde.ToString("yyyy/MM/dd")
            TmpBDs = BD.ToString("yyyy/MM/dd")
            'SpecialTable更新処理(Code次第)
            ChangeSpecialPeriod2s(SQL_Con, TmpBDe, TmpBDs, m11b_code)

            'CalendarTable更新処理
            ChangeSpecialPeriod_UpdateSpecial(SQL_Con, TmpBDe, TmpBDs)
        End If

    End Sub
    ''' <summary>
    ''' Writes one period's new bounds; then any period whose start is after its end, including one
    ''' just given reversed bounds, is set to the 1799 marker the list shows as empty.
    ''' </summary>
    Private Sub ChangeSpecialPeriod2s(ByRef SQL_Con As SqlClient.SqlConnection, ByVal DateS As String, ByVal DateE As String, ByVal m11b_code As Integer)

        Dim SQL_Com As SqlClient.SqlCommand
        Dim sqlstr As String
        sqlstr = "UPDATE m11b_special SET m11b_startday='" & DateS & "',m11b_endday='" & DateE & "' WHERE m11b_code=" & m11b_code.ToString
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '念のため
        sqlstr = "UPDATE m11b_special SET m11b_startday='1799/01/01',m11b_endday='1799/01/01' WHERE m11b_startday>m11b_endday"
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub
    ''' <summary>
    ''' Sets m10_m11b_code for each day from DateS to DateE to the covering period with highest
    ''' priority, lowest code on ties, or 0 when none covers it, the rule CalendarMakeData uses.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_UpdateSpecial(ByRef SQL_Con As SqlClient.SqlConnection, ByVal DateS As String, ByVal DateE As String)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim sqlstr As String
        sqlstr = "UPDATE m10_calendar SET " & "m10_m11b_code=ISNULL((SELECT TOP 1 m11b_code FROM m11b_special WHERE m11b_startday <= m10_code AND m10_code <=  m11b_endday ORDER BY m11b_priority DESC,m11b_code ),0) WHERE '" & DateS & "' <= m10_code AND m10_code <= '" & DateE & "'"
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub
    ''' <summary>
    ''' Same recompute over every row carrying m11b_code in any month, used when that period is
    ''' missing from the list.
    ''' </summary>
    Private Sub ChangeSpecialPeriod_UpdateSpecialForError2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m11b_code As Integer)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim sqlstr As String
        sqlstr = "UPDATE m10_calendar SET " & "m10_m11b_code=ISNULL((SELECT TOP 1 m11b_code FROM m11b_special WHERE m11b_startday <= m10_code AND m10_code <=  m11b_endday ORDER BY m11b_priority DESC,m11b_code ),0) WHERE m10_m11b_code=" & m11b_code.ToString
        SQL_Com = New SqlClient.SqlCommand(sqlstr, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub
    '特別期間の修正等
    Private Sub Bt_SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tag 0 is the header's new button and opens the form with code 0; other rows pass their
        ' code. The calendar and list reload only when the form reports a change through modify.
        Dim bt As Button

        bt = sender
        Dim i As Integer = bt.Tag
        Dim CalendarEditModForm As CalendarEditMod
        Dim res As Boolean
        If i = 0 Then
            CalendarEditModForm = New CalendarEditMod(0)
            CalendarEditModForm.ShowDialog()
            res = CalendarEditModForm.modify
            CalendarEditModForm.Dispose()
        Else
            CalendarEditModForm = New CalendarEditMod(SP_code_list(i))
            CalendarEditModForm.ShowDialog()
            res = CalendarEditModForm.modify
            CalendarEditModForm.Dispose()
        End If
        If res Then
            SetCalendar(DateY, DateM)
        End If
    End Sub

    ''' <summary>
    ''' Selecting a row enters mode 5 for its code with the row's name as the message and highlights
    ''' only that row; the loop stops at the list end.
    ''' </summary>
    Private Sub Lb_SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lb As Label
        lb = sender
        Dim i As Integer = CInt(lb.Tag)
        SetDayMode(5, SP_code_list(i), lb_SP_name(i).Text)

        For n As Integer = 1 To SpecialListMax
            If SP_code_list(n) < 1 Then Exit For
            Dim sel As Color
            If n = i Then sel = l_SP_code_sel.BackColor Else sel = l_SP_code.BackColor
            lb_SP_code(n).BackColor = sel
            lb_SP_prio(n).BackColor = sel
            lb_SP_name(n).BackColor = sel
            lb_SP_dt_s(n).BackColor = sel
            lb_SP_dt_e(n).BackColor = sel
        Next
    End Sub
#Region "動作設定"
    'イベント補助
    Private Sub SetDayMode(ByVal Dm As Integer, ByVal m11b_code As Integer, ByVal msg As String)
        ' Sets the message and targeted special code, hiding the code label for 0, then the mode.
        ' Modes 1 to 4 also set the flag pair ModDayMode writes and copy the matching template
        ' label; mode 5 keeps the old flags, unused in that mode, and any other value falls back
        ' to mode 3.
        l_SetDayMsg.Text = msg
        DM_m10_m11b_code = m11b_code
        If m11b_code > 0 Then
            l_SetDaySPN.Text = "【" & m11b_code.ToString & "】"
            l_SetDaySPN.Visible = True
        Else
            l_SetDaySPN.Visible = False

        End If
        Select Case Dm
            Case 1
                DayMode = 1
                DM_m10_closeflag = 0
                DM_m10_lendflag = 0
                l_SetDay.BackColor = l_Back00.BackColor
                l_SetDay.Text = l_Back00.Text
            Case 2
                DayMode = 2
                DM_m10_closeflag = 0
                DM_m10_lendflag = 1
                l_SetDay.BackColor = l_Back01.BackColor
                l_SetDay.Text = l_Back01.Text
            Case 3
                DayMode = 3
                DM_m10_closeflag = 1
                DM_m10_lendflag = 0
                l_SetDay.BackColor = l_Back10.BackColor
                l_SetDay.Text = l_Back10.Text
            Case 4
                DayMode = 4
                DM_m10_closeflag = 1
                DM_m10_lendflag = 1
                l_SetDay.BackColor = l_Back11.BackColor
                l_SetDay.Text = l_Back11.Text
            Case 5
                DayMode = 5
                l_SetDay.BackColor = l_BackSP.BackColor
                l_SetDay.Text = l_BackSP.Text
            Case Else
                SetDayMode(3, m11b_code, msg)
        End Select
    End Sub
    ''' <summary>
    ''' Each state label switches to its mode and clears any selected special code.
    ''' </summary>
    Private Sub l_Back00_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_Back00.Click
        SetDayMode(1, 0, "")
    End Sub
    Private Sub l_Back01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_Back01.Click
        SetDayMode(2, 0, "")
    End Sub
    Private Sub l_Back10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_Back10.Click
        SetDayMode(3, 0, "")
    End Sub
    Private Sub l_Back11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_Back11.Click
        SetDayMode(4, 0, "")
    End Sub
    Private Sub l_BackSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_BackSP.Click
        '今は動作は無し
    End Sub
#End Region


End Class
