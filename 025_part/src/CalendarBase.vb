''' <summary>
''' Shows a drop-down month calendar under a text box and writes the clicked day back into that box.
''' The constructors read the box's text into the shared year, month and day fields, then build and
''' place the controls, then fill the grid; this order matters because SetCalendar reads those
''' fields. The pull-down button toggles the calendar's visibility. Month buttons shift the shared
''' month and redraw the grid, and a day click formats the stored year and month with the label's
''' number into the text box and hides the calendar.
''' </summary>
Public Class CalendarBase
    Friend yyyy As Integer = 1
    Friend yyyyNow As Integer = 1
    Friend mm As Integer = 1
    Friend mmNow As Integer = 1
    Friend dd As Integer = 1
    Friend ddNow As Integer = 1
    ''' <summary>
    ''' Cells 0 to 36 of the day grid, filled row by row, seven per row; SetCalendar decides which
    ''' cells are shown and what day they display.
    ''' </summary>
    Friend DayLabel(36) As Label
    ''' <summary>
    ''' Per-cell state: 1 is ordinary, and 3 marks the cell currently greyed as today.
    ''' </summary>
    Dim DayColor(36) As Integer
    Dim InputTextbox As TextBox
    Dim aWeekDayName() As String = {"日", "月", "火", "水", "木", "金", "土"}
    Dim aDateMargin As Integer = 6 'ラベル外枠
    Dim WeekColor() As Color = {Color.FromArgb(0, 0, 0), _
         Color.FromArgb(204, 0, 0), Color.FromArgb(0, 0, 255), Color.FromArgb(192, 192, 192)}
    ''' <summary>
    ''' The colour the today cell had before it was greyed, so it can be given back on the next
    ''' redraw.
    ''' </summary>
    Dim BkWeekColor As Color
    Friend Sub CalenarBaseSetup2()
        Dim w As Integer
        For w = 0 To 6
            Dim myLabel As New Label
            myLabel.Width = Math.Round(CalendarBaseHead.ClientSize.Width / 7)
            myLabel.Height = CalendarBaseHead.ClientSize.Height
            myLabel.Left = (w Mod 7 * myLabel.Width)
            myLabel.Top = 0
            myLabel.Font = New Font("Times", 12, FontStyle.Bold, GraphicsUnit.Point)
            myLabel.Text = aWeekDayName(w)
            myLabel.TextAlign = ContentAlignment.MiddleCenter
            If w = 0 Then myLabel.ForeColor = WeekColor(1)
            If w = 6 Then myLabel.ForeColor = WeekColor(2)
            Me.CalendarBaseHead.Controls.Add(myLabel)
        Next
        Dim w1 As Integer = Math.Round(CalendarBaseBody.ClientSize.Width / 7)
        Dim h1 As Integer = Math.Round(CalendarBaseBody.ClientSize.Height / 6)
        ' Each label is widened by the margin on both sides and shifted left by one margin, so
        ' neighbouring labels overlap. The click area is larger than the visible column.
        For w = 0 To 42 - 6
            DayLabel(w) = New Label
            DayLabel(w).Width = (aDateMargin + w1 + aDateMargin)
            DayLabel(w).Height = h1
            DayLabel(w).Left = ((w Mod 7 * w1) - aDateMargin)
            DayLabel(w).Top = (w \ 7 * h1)
            DayLabel(w).Font = New Font("Arial", 15, FontStyle.Bold, GraphicsUnit.Point)
            DayLabel(w).TextAlign = ContentAlignment.MiddleCenter
            DayLabel(w).Text = w.ToString
            ' The tag encodes the owner's own Tag times 100 plus the cell index; for example,
            ' owner tag 2 and cell 15 give 215.
            DayLabel(w).Tag = CInt(Me.Tag) * 100 + w
            DayColor(w) = 1
            If w Mod 7 = 0 Then DayLabel(w).ForeColor = WeekColor(1)
            If w Mod 7 = 6 Then DayLabel(w).ForeColor = WeekColor(2)
            Me.CalendarBaseBody.Controls.Add(DayLabel(w))
            DayLabel(w).BringToFront()
            AddHandler DayLabel(w).Click, AddressOf DayLabel_Click
        Next
    End Sub
    Friend Sub CalenarBaseSetup1(ByRef PnlP As Panel, ByVal PntX As Integer, ByVal PntY As Integer, ByRef Tb As TextBox)
        ' Places the calendar just below the text box. The text box coordinates are offset by the
        ' given container's location, so the result is in PnlP's coordinates.
        Me.Location = New System.Drawing.Point(PntX + Tb.Location.X, PntY + Tb.Location.Y + Tb.Height)

        ' Puts the pull-down button 17 pixels in from the text box's right edge and 3 pixels below
        ' its top.
        Me.CalenderPullDown.Location = New System.Drawing.Point(PntX + Tb.Location.X + Tb.Width - 17, PntY + Tb.Location.Y + 3)
        PnlP.Controls.Add(CalenderPullDown)
        CalenderPullDown.BringToFront()
        AddHandler CalenderPullDown.Click, AddressOf PullDown_Click

        CalenarBaseSetup2()
        Me.Visible = False
        PnlP.Controls.Add(Me)
        Me.BringToFront()
    End Sub
    Friend Sub CalenarBaseSetup(ByRef PnlP As Panel, ByRef Pnl As Panel, ByRef Tb As TextBox)
        CalenarBaseSetup1(PnlP, Pnl.Location.X, Pnl.Location.Y, Tb)
    End Sub
    Friend Sub CalenarBaseSetup(ByRef PnlP As Panel, ByRef PnlG As GroupBox, ByRef Tb As TextBox)
        CalenarBaseSetup1(PnlP, PnlG.Location.X, PnlG.Location.Y, Tb)
    End Sub
    Private Sub PullDown_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Visible = False Then
            Me.Visible = True
            Me.BringToFront()
            ' Focus is moved to FocusCheck so that clicking elsewhere fires its LostFocus, which
            ' hides the calendar.
            FocusCheck.Focus()
        Else
            Me.Visible = False
        End If
    End Sub
    Private Sub FocusCheck_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FocusCheck.LostFocus
        Me.Visible = False
    End Sub
    Private Sub DayLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyLabel As Label = DirectCast(sender, Label)
        Dim Tag As Integer = CInt(MyLabel.Tag)
        ' Brackets 【】 are removed from the label text before the number is read, so a label
        ' showing them still yields its day.
        Dim dd As Integer = CInt(MyLabel.Text.Replace("【", "").Replace("】", ""))

        ' The format is year/month/day with a leading underscore for one-digit parts; for example,
        ' month 3 and day 5 give "_3" and "_5". GetToday reads back exactly this layout.
        Dim StrDate As String
        StrDate = yyyy.ToString & "/"
        If mm < 10 Then StrDate &= "_"
        StrDate &= mm.ToString & "/"
        If dd < 10 Then StrDate &= "_"
        StrDate &= dd.ToString
        InputTextbox.Text = StrDate

        Me.Visible = False
    End Sub
    Friend Sub SetCalendar()
        Dim GC As New System.Globalization.GregorianCalendar
        LblYYYYMM.Text = yyyy.ToString & "年" & mm.ToString & "月"
        Dim MaxDays As Integer = GC.GetDaysInMonth(yyyy, mm)
        Dim FirstWeek As Date
        FirstWeek = New Date(yyyy, mm, 1)
        ' Weekday is 1 for Sunday, so skipCount is the number of blank cells before day 1. For
        ' example, a month starting on Wednesday gives 4 - 1 = 3, and cell 3 shows 1.
        Dim skipCount As Integer = Weekday(FirstWeek, FirstDayOfWeek.Sunday) - 1
        Dim i As Integer
        For i = 0 To 42 - 6
            If (skipCount <= i) AndAlso (i < (skipCount + MaxDays)) Then
                '有効な日付の範囲
                Dim dd As Integer = i - skipCount + 1
                ' The old today colour is restored before checking, so moving to another month
                ' un-greys the cell.
                If DayColor(i) = 3 Then
                    DayLabel(i).ForeColor = BkWeekColor
                End If
                If yyyy = yyyyNow And mm = mmNow And dd = ddNow Then
                    BkWeekColor = DayLabel(i).ForeColor
                    DayColor(i) = 3
                    DayLabel(i).ForeColor = WeekColor(3)
                Else
                End If
                DayLabel(i).Text = dd.ToString
                DayLabel(i).Visible = True
            Else
                DayLabel(i).Visible = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Also records the target text box used later by DayLabel_Click.
    ''' </summary>
    Private Sub GetToday(ByRef Tb As TextBox)
        Dim tim As Date = Now
        yyyyNow = tim.Year
        mmNow = tim.Month
        ddNow = tim.Day
        InputTextbox = Tb
        Dim s As String
        ' Padding with underscores keeps the substrings in range for short or empty text. An empty
        ' box parses to empty parts, which fall back to today's values.
        Dim str As String = Tb.Text & "____________"
        s = str.Substring(0, 4).Replace("_", "")
        ' Characters 0 to 3 hold the year, 5 to 6 the month and 8 to 9 the day. Underscores are
        ' dropped before conversion.
        If s.Length < 1 Then yyyy = yyyyNow Else yyyy = CInt(s)
        s = str.Substring(5, 2).Replace("_", "")
        If s.Length < 1 Then mm = mmNow Else mm = CInt(s)
        s = str.Substring(8, 2).Replace("_", "")
        If s.Length < 1 Then dd = ddNow Else dd = CInt(s)
    End Sub

    Public Sub New(ByRef PnlP As Panel, ByRef Pnl As Panel, ByRef Tb As TextBox)
        InitializeComponent()

        GetToday(Tb)

        CalenarBaseSetup(PnlP, Pnl, Tb)
        SetCalendar()
    End Sub
    Public Sub New(ByRef PnlP As Panel, ByRef PnlG As GroupBox, ByRef Tb As TextBox)
        InitializeComponent()

        GetToday(Tb)

        CalenarBaseSetup(PnlP, PnlG, Tb)
        SetCalendar()
    End Sub
    ''' <summary>
    ''' This form skips GetToday and setup, so no labels or target text box exist until they are set
    ''' another way.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stepping back from month 1 wraps to month 12 of the previous year; the next-month handler
    ''' below mirrors this forward.
    ''' </summary>
    Private Sub MonthBk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonthBk.Click
        mm -= 1
        If mm < 1 Then
            yyyy -= 1
            mm = 12
        End If
        SetCalendar()
    End Sub
    Private Sub MonthNx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonthNx.Click
        mm += 1
        If mm > 12 Then
            yyyy += 1
            mm = 1
        End If
        SetCalendar()
    End Sub
End Class
