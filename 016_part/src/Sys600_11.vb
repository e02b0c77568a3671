' Edits the rows of the SQL Server table m19_commend, each holding a code, a book count, three
' text lines, a period type (0 monthly, 1 yearly, other period-specified), a start month, start
' and end dates and an image path. At startup a scrollable list of label rows is built, the table
' is loaded into parallel arrays, and one page of them is shown. Clicking a row copies that entry
' into the edit fields and snapshots them into the org_ fields. Every field change then calls
' CheckBotton, which compares against the snapshot to enable modify. New, modify and delete each
' write the table, reload the arrays and redraw the page, so the arrays always mirror the last
' read.
Option Explicit On 
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports CvIMEv1
Imports JboxV5R2_Lib

Public Class Sys600_11
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Parallel arrays indexed 0..PatMax hold one loaded row per index; PatCount is how many are
    ''' filled.
    ''' </summary>
    Const PatMax = 200
    Const PatDataNmaxW = 100
    ''' <summary>
    ''' Number of visible list rows; InitPatternCode recomputes it from the panel height, and it
    ''' must stay at or below PatDataNmaxW because the label arrays only reach that index.
    ''' </summary>
    Dim PatDataNmax As Integer = 10
    Dim PatCount As Integer = 0

    Dim PatCode(PatMax) As Integer
    Dim PatText1(PatMax) As String
    Dim PatText2(PatMax) As String
    Dim PatText3(PatMax) As String
    Dim PatCmmd(PatMax) As Integer
    Dim PatLend(PatMax) As Integer
    Dim PatStMon(PatMax) As Integer
    Dim PatStDay(PatMax) As Date
    Dim PatEdDay(PatMax) As Date
    Dim PatImgf(PatMax) As String

    ''' <summary>
    ''' Per visible slot 1..PatDataNmax: code, three text lines, three option cells and a background
    ''' band. Index 0 is used only by LblBk as a sizing template.
    ''' </summary>
    Dim LblCd(PatDataNmaxW) As Label
    Dim LblT1(PatDataNmaxW) As Label
    Dim LblT2(PatDataNmaxW) As Label
    Dim LblT3(PatDataNmaxW) As Label
    Dim LblO1(PatDataNmaxW) As Label
    Dim LblO2(PatDataNmaxW) As Label
    Dim LblO3(PatDataNmaxW) As Label
    Dim LblBk(PatDataNmaxW) As Label

    Dim cur_m19_code As Integer = -1
    ''' <summary>
    ''' Stripe colours picked by entry index parity, so a given entry keeps its colour while the
    ''' list scrolls.
    ''' </summary>
    Dim LblBkClr(1) As Color

    ''' <summary>
    ''' Height of one text line; a list row is three lines plus a 2-pixel gap.
    ''' </summary>
    Dim PatSelectH As Integer

    ''' <summary>
    ''' Creates one hidden slot label sized like LblRef and shifted 1 pixel left of it, at row
    ''' offset LocY. Tag carries the 1-based slot number that Lbl_Click turns back into an entry
    ''' index.
    ''' </summary>
    Private Sub InitLabel2(ByRef Lbl As Label, ByRef LblRef As Label, ByVal LocY As Integer, ByRef Bc As Color, ByVal Ta As ContentAlignment, ByVal id As Integer, ByVal hf As Boolean)
        Lbl = New Label
        Lbl.Size = LblRef.Size
        Lbl.Location = New Point(LblRef.Location.X - 1, LocY)
        Lbl.BackColor = Bc
        Lbl.TextAlign = Ta
        Lbl.Text = id.ToString
        Lbl.Tag = id.ToString
        Lbl.Visible = False
        AddHandler Lbl.Click, AddressOf Lbl_Click
        PanelPatternData.Controls.Add(Lbl)
    End Sub
    ''' <summary>
    ''' Must run before any PatDataDisp call, since it fixes PatDataNmax and creates the slot labels
    ''' that display writes to.
    ''' </summary>
    Private Sub InitPatternCode()
        Dim wk1 As New Label
        Dim wk2 As New Label

        Dim x As Integer
        Dim Bc As Color
        Dim i As Integer
        Dim wH As Integer

        PatCount = 0
        PatSelectH = LblTiCd.Height

        ' Rows that fit below the header line. Example: list height 400 and line height 20 give
        ' (400-3-20)\20\3 = 18\3 = 6 rows, so wH = 62*6-1 = 371 and the list panel is trimmed to
        ' 393.
        PatDataNmax = (PanelPatternList.Height - 1 - PatSelectH - 1 - 1) \ PatSelectH \ 3
        wH = (PatSelectH * 3 + 2) * PatDataNmax - 1
        PanelPatternData.Size = New Size(PanelPatternList.Width - 2, wH - 1)
        PanelPatternData.Location = New Point(1, PatSelectH + 1 + 1)

        PanelPatternList.Size = New Size(PanelPatternList.Width, wH + 1 + PatSelectH + 1)

        wk1.Size = New Size(LblTiCd.Width, PatSelectH * 3)
        wk1.Location = LblTiCd.Location
        wk1.TextAlign = ContentAlignment.MiddleCenter

        ' Template only: it sets the size and position that each LblBk(x) copies, and it is never
        ' added to the panel.
        LblBk(0) = New Label
        LblBk(0).Location = New Point(LblTiCd.Location.X, LblTiCd.Location.Y)
        LblBk(0).BackColor = PanelPatternList.BackColor
        LblBk(0).Size = New Size(PanelPatternData.Width, PatSelectH * 3 + 1)
        LblBk(0).Visible = False

        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        ' These starting colours are overwritten by PatDataDisp, which colours by entry index
        ' rather than slot.
        For x = 1 To PatDataNmax
            If (x Mod 2) = 0 Then
                Bc = LblBk1.BackColor
            Else
                Bc = LblBk2.BackColor
            End If
            InitLabel2(LblCd(x), wk1, (PatSelectH * 3 + 2) * (x - 1), Bc, ContentAlignment.MiddleCenter, x, True)
            InitLabel2(LblT1(x), LblTiPt, (PatSelectH * 3 + 2) * (x - 1), Bc, ContentAlignment.MiddleLeft, x, True)
            InitLabel2(LblT2(x), LblTiPt, (PatSelectH * 3 + 2) * (x - 1) + PatSelectH, Bc, ContentAlignment.MiddleLeft, x, True)
            InitLabel2(LblT3(x), LblTiPt, (PatSelectH * 3 + 2) * (x - 1) + PatSelectH + PatSelectH, Bc, ContentAlignment.MiddleLeft, x, True)
            InitLabel2(LblO1(x), LblTiOp, (PatSelectH * 3 + 2) * (x - 1), Bc, ContentAlignment.MiddleCenter, x, True)
            InitLabel2(LblO2(x), LblTiOp, (PatSelectH * 3 + 2) * (x - 1) + PatSelectH, Bc, ContentAlignment.MiddleCenter, x, True)
            InitLabel2(LblO3(x), LblTiOp, (PatSelectH * 3 + 2) * (x - 1) + PatSelectH + PatSelectH, Bc, ContentAlignment.MiddleCenter, x, True)
            ' The band is added after the text labels, so it sits lowest in the panel's z-order
            ' and shows as the row background behind them.
            InitLabel2(LblBk(x), LblBk(0), (PatSelectH * 3 + 2) * (x - 1), PanelPatternList.BackColor, ContentAlignment.MiddleLeft, x, False)
        Next

        VScrollBarPatternData.Location = New Point(PanelPatternData.Width - VScrollBarPatternData.Width, 0)
        VScrollBarPatternData.Size = New Size(VScrollBarPatternData.Width, PanelPatternData.Height)
        VScrollBarPatternData.Visible = False
    End Sub

    ''' <summary>
    ''' Snapshot of the edit fields taken by CheckBottonSet; CheckBotton enables modify only when
    ''' the current fields differ from it.
    ''' </summary>
    Dim org_comm As Integer = 0
    Dim org_i_m19_lend As Integer = 0
    Dim org_i_Text1 As String = ""
    Dim org_i_Text2 As String = ""
    Dim org_i_Text3 As String = ""
    Dim org_LbImageName As String = ""
    Dim org_cb_CountSMonth_SelectedIndex As Integer = 0
    Dim org_dtp_SDate As Date = Today
    Dim org_dtp_eDate As Date = Today

    ''' <summary>
    ''' Reloads every row ordered by code into the Pat arrays from index 0. A NULL column makes the
    ''' .Value access throw, because the SqlTypes accessors are used.
    ''' </summary>
    Private Sub Read_m19_commend()
        Dim sqlcon As SqlConnection = Nothing
        Dim Sqlcmd As SqlCommand = Nothing
        Dim Sqldr As SqlDataReader = Nothing

        sqlcon = New SqlConnection(DB_Sql_Cons)
        sqlcon.Open()
        Dim strSql As String = "SELECT m19_code,m19_lend,m19_name1,m19_name2,m19_name3,m19_commendflg,m19_Start_month,m19_Start_Date,m19_End_Date,m19_image FROM m19_commend ORDER BY m19_code"
        Sqlcmd = New SqlCommand(strSql, sqlcon)
        Sqldr = Sqlcmd.ExecuteReader()
        PatCount = 0
        While Sqldr.Read()
            ' Code and the flag/month columns are read as 16-bit values and the book count as
            ' 32-bit, so the column types must match these accessors.
            PatCode(PatCount) = Sqldr.GetSqlInt16(0).Value
            PatLend(PatCount) = Sqldr.GetSqlInt32(1).Value
            PatText1(PatCount) = Sqldr.GetSqlString(2).Value
            PatText2(PatCount) = Sqldr.GetSqlString(3).Value
            PatText3(PatCount) = Sqldr.GetSqlString(4).Value
            PatCmmd(PatCount) = Sqldr.GetSqlInt16(5).Value
            PatStMon(PatCount) = Sqldr.GetSqlInt16(6).Value
            ' The month is clamped to 1..12 because SelectPattern uses it minus 1 as the month
            ' combo index.
            If PatStMon(PatCount) < 1 Then PatStMon(PatCount) = 1
            If PatStMon(PatCount) > 12 Then PatStMon(PatCount) = 12
            PatStDay(PatCount) = Sqldr.GetSqlDateTime(7).Value
            PatEdDay(PatCount) = Sqldr.GetSqlDateTime(8).Value
            PatImgf(PatCount) = Sqldr.GetSqlString(9).Value

            PatCount = PatCount + 1
            ' Stops the count at PatMax so the index never passes the array bound.
            If PatCount > PatMax Then PatCount = PatMax
        End While

        Sqldr.Close()
        sqlcon.Close()
        sqlcon.Dispose()
    End Sub
    ''' <summary>
    ''' Reads only the first row of a descending sort, giving the highest code, or 0 when the table
    ''' is empty, so the first automatic code is 1.
    ''' </summary>
    Private Function GetMax_m19_code() As Integer
        Dim wkref As Integer = 0

        Dim sqlcon As SqlConnection = Nothing
        Dim Sqlcmd As SqlCommand = Nothing
        Dim Sqldr As SqlDataReader = Nothing

        sqlcon = New SqlConnection(DB_Sql_Cons)
        sqlcon.Open()
        Dim strSql As String = "SELECT m19_code FROM m19_commend ORDER BY m19_code DESC"
        Sqlcmd = New SqlCommand(strSql, sqlcon)
        Sqldr = Sqlcmd.ExecuteReader()
        If Sqldr.Read() Then
            wkref = Sqldr.GetSqlInt16(0).Value
        End If

        Sqldr.Close()
        sqlcon.Close()
        sqlcon.Dispose()

        Return wkref
    End Function
    ''' <summary>
    ''' Shows the code-choosing dialog modally and returns its CodeNew; bt_shinki inserts only when
    ''' that value is above 0.
    ''' </summary>
    Private Function Select_m19_code() As Integer
        Dim wkref As New Sys600_11_SelCode
        wkref.ShowDialog()
        Select_m19_code = wkref.CodeNew
        wkref.Dispose()
        wkref = Nothing
    End Function

    Dim PatDataStart As Integer = 0
    ''' <summary>
    ''' Order matters: layout first, then data, then the scroll bar range, which needs both PatCount
    ''' and PatDataNmax, then the first page. Remake_Popup runs last, so the defaults become the
    ''' snapshot.
    ''' </summary>
    Private Sub New_Sub()
        InitPatternCode()
        Read_m19_commend()

        ScrollCheck()
        PatDataDisp(0)

        ' Index 3 is stored as start month 4, because the writers save SelectedIndex + 1.
        cb_CountSMonth.SelectedIndex = 3
        dtp_SDate.Value = Today
        dtp_EDate.Value = Today

        Remake_Popup()
    End Sub
    ''' <summary>
    ''' InitializeComponent has to run first because New_Sub positions and reads the designer
    ''' controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        New_Sub()
    End Sub
    ''' <summary>
    ''' Copies entry i into the edit fields. A flag of 0 selects monthly, 1 yearly, and any other
    ''' value the period option.
    ''' </summary>
    Private Sub SelectPattern(ByVal i As Integer)
        l_m19_code.Text = PatCode(i).ToString
        If PatCmmd(i) = 0 Then
            Rb_Month.Checked = True
            Rb_Year.Checked = False
            Rb_Day.Checked = False
        ElseIf PatCmmd(i) = 1 Then
            Rb_Month.Checked = False
            Rb_Year.Checked = True
            Rb_Day.Checked = False
        Else
            Rb_Month.Checked = False
            Rb_Year.Checked = False
            Rb_Day.Checked = True
        End If
        i_m19_lend.Text = PatLend(i).ToString
        i_Text1.Text = PatText1(i)
        i_Text2.Text = PatText2(i)
        i_Text3.Text = PatText3(i)
        cb_CountSMonth.SelectedIndex = PatStMon(i) - 1
        dtp_SDate.Value = PatStDay(i)
        dtp_EDate.Value = PatEdDay(i)
        LbImageName.Text = PatImgf(i)
    End Sub
    ''' <summary>
    ''' Resets the fields after a delete. Emptying the code label makes CheckBotton disable both
    ''' modify and delete.
    ''' </summary>
    Private Sub ClearDisp()
        l_m19_code.Text = ""
        Rb_Month.Checked = True
        i_m19_lend.Text = "0"
        i_Text1.Text = ""
        i_Text2.Text = ""
        i_Text3.Text = ""
        cb_CountSMonth.SelectedIndex = 3
        dtp_SDate.Value = Today
        dtp_EDate.Value = Today
        LbImageName.Text = ""
        CheckBottonSet()
    End Sub
    ''' <summary>
    ''' Stores the current fields as the baseline, first turning an empty count into "0" so CInt
    ''' cannot fail, then refreshes visibility and buttons.
    ''' </summary>
    Private Sub CheckBottonSet()
        org_comm = 0
        If Rb_Year.Checked Then org_comm = 1
        If Rb_Day.Checked Then org_comm = 2
        If i_m19_lend.Text.Length < 1 Then i_m19_lend.Text = "0"
        org_i_m19_lend = CInt(i_m19_lend.Text)
        org_i_Text1 = i_Text1.Text
        org_i_Text2 = i_Text2.Text
        org_i_Text3 = i_Text3.Text
        org_LbImageName = LbImageName.Text
        org_cb_CountSMonth_SelectedIndex = cb_CountSMonth.SelectedIndex
        org_dtp_SDate = dtp_SDate.Value
        org_dtp_eDate = dtp_EDate.Value
        CheckBotton()
    End Sub
    ''' <summary>
    ''' Shows only the inputs the chosen period type uses: the month combo for yearly, both date
    ''' pickers for period, none for monthly. It then sets the buttons.
    ''' </summary>
    Private Sub CheckBotton()
        Dim comm As Integer = 0
        If Rb_Year.Checked Then comm = 1
        If Rb_Day.Checked Then comm = 2
        If Rb_Year.Checked Then
            lb_CountSDay.Visible = True
            lb_CountEDay.Visible = False
            cb_CountSMonth.Visible = True
            dtp_SDate.Visible = False
            dtp_EDate.Visible = False
        ElseIf Rb_Day.Checked Then
            lb_CountSDay.Visible = True
            lb_CountEDay.Visible = True
            cb_CountSMonth.Visible = False
            dtp_SDate.Visible = True
            dtp_EDate.Visible = True
        Else
            lb_CountSDay.Visible = False
            lb_CountEDay.Visible = False
            cb_CountSMonth.Visible = False
            dtp_SDate.Visible = False
            dtp_EDate.Visible = False
        End If

        ' A non-empty code label means an entry is loaded, so delete is allowed.
        If l_m19_code.Text.Length > 0 Then
            bt_sakujyo.Enabled = True
            ' Time parts are dropped so that only the date is compared against the snapshot.
            dtp_SDate.Value = dtp_SDate.Value.Date
            dtp_EDate.Value = dtp_EDate.Value.Date
            ' Fields that the current mode hides are ignored. Example: in monthly mode a changed
            ' month combo or date does not enable modify, but a changed text line does.
            If org_comm = comm _
            And CInt(i_m19_lend.Text) = org_i_m19_lend _
            And i_Text1.Text = org_i_Text1 _
            And i_Text2.Text = org_i_Text2 _
            And i_Text3.Text = org_i_Text3 _
            And LbImageName.Text = org_LbImageName _
            And (Rb_Month.Checked Or (Rb_Year.Checked And cb_CountSMonth.SelectedIndex = org_cb_CountSMonth_SelectedIndex) _
                 Or (Rb_Day.Checked And dtp_SDate.Value = org_dtp_SDate And dtp_EDate.Value = org_dtp_eDate)) Then
                bt_syusei.Enabled = False
            Else
                bt_syusei.Enabled = True
            End If
        Else
            bt_syusei.Enabled = False
            bt_sakujyo.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Maps a clicked slot to its entry index. Slot 2 with PatDataStart 5 gives entry 6.
    ''' </summary>
    Private Sub Lbl_Click(sender As Object, e As System.EventArgs)
        Dim wk As Label = CType(sender, Label)
        Dim i As Integer
        i = CInt(wk.Tag) + PatDataStart - 1
        If i >= 0 Then
            SelectPattern(i)
            Remake_Popup()
        End If
    End Sub
    Private Sub PatDataReDisp()
        PatDataDisp(PatDataStart)
    End Sub
    ''' <summary>
    ''' Fills the visible slots from entry StartN onward and hides the slots past the last entry.
    ''' </summary>
    Private Sub PatDataDisp(ByVal StartN As Integer)
        Dim x As Integer
        Dim bx As Integer
        Dim cx As Integer
        Dim Bc As Color

        ' Keeps the last page full. With 20 entries and 6 slots, a start of 18 becomes 14; with 4
        ' entries the start goes negative and is raised to 0.
        If StartN + PatDataNmax > PatCount Then StartN = PatCount - PatDataNmax
        If StartN < 0 Then StartN = 0
        PatDataStart = StartN

        For x = 1 To PatDataNmax
            cx = x - 1 + StartN
            ' Once the entries run out, this slot and every later one are hidden and the loop
            ' ends.
            If cx >= PatCount Then
                For bx = x To PatDataNmax
                    LblCd(bx).Visible = False
                    LblT1(bx).Visible = False
                    LblT2(bx).Visible = False
                    LblT3(bx).Visible = False
                    LblO1(bx).Visible = False
                    LblO2(bx).Visible = False
                    LblO3(bx).Visible = False
                    LblBk(bx).Visible = False
                Next
                Exit For
            Else
                ' The period-type cell shows monthly, yearly or period-specified text for flags 0,
                ' 1 and other; the first cell shows the count with a book-counter suffix.
                Bc = LblBkClr(cx Mod 2)
                LblCd(x).BackColor = Bc
                LblT1(x).BackColor = Bc
                LblT2(x).BackColor = Bc
                LblT3(x).BackColor = Bc
                LblO1(x).BackColor = Bc
                LblO2(x).BackColor = Bc
                LblO3(x).BackColor = Bc
                LblCd(x).Text = PatCode(cx).ToString
                LblT1(x).Text = PatText1(cx)
                LblT2(x).Text = PatText2(cx)
                LblT3(x).Text = PatText3(cx)
                LblO1(x).Text = PatLend(cx).ToString & "冊"
                If PatCmmd(cx) = 0 Then
                    LblO2(x).Text = "月間"
                ElseIf PatCmmd(cx) = 1 Then
                    LblO2(x).Text = "年間"
                Else
                    LblO2(x).Text = "期間指定"
                End If
                LblO3(x).Text = ""
                LblCd(x).Visible = True
                LblT1(x).Visible = True
                LblT2(x).Visible = True
                LblT3(x).Visible = True
                LblO1(x).Visible = True
                LblO2(x).Visible = True
                LblO3(x).Visible = True
                LblBk(x).Visible = True
            End If
        Next

    End Sub
    ''' <summary>
    ''' The bar appears only when the entries exceed one page.
    ''' </summary>
    Private Sub ScrollCheck()
        If PatCount <= PatDataNmax Then
            VScrollBarPatternData.Visible = False
        Else
            VScrollBarPatternData.Visible = True
            VScrollBarPatternData.Value = 0
            VScrollBarPatternData.Minimum = 0
            ' Maximum is PatCount-1 with LargeChange set to a page, so the highest thumb Value is
            ' PatCount-PatDataNmax, the same start that PatDataDisp clamps to.
            VScrollBarPatternData.Maximum = PatCount - 1
            VScrollBarPatternData.SmallChange = 1
            VScrollBarPatternData.LargeChange = PatDataNmax
        End If
    End Sub
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarPatternData.Scroll
        Dim wki As Integer
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
                PatDataDisp(PatDataStart - PatDataNmax)
            Case ScrollEventType.LargeIncrement
                PatDataDisp(PatDataStart + PatDataNmax)
            Case ScrollEventType.SmallDecrement
                PatDataDisp(PatDataStart - 1)
            Case ScrollEventType.SmallIncrement
                PatDataDisp(PatDataStart + 1)
            Case ScrollEventType.ThumbPosition
                ' The bar's Value is the zero-based start index (see ScrollCheck): with 20 entries
                ' and the thumb at 9 the list starts at entry 9.
                wki = VScrollBarPatternData.Value
                PatDataDisp(wki)
            Case ScrollEventType.EndScroll
        End Select
    End Sub
    Private Sub PopupWrite()
    End Sub

    ''' <summary>
    ''' Called after any change of the loaded entry: it re-snapshots the fields and refreshes the
    ''' image preview.
    ''' </summary>
    Private Sub Remake_Popup()
        PopupWrite()
        CheckBottonSet()
        DispPatImage()
    End Sub

    Private Sub Sys609Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys609Menu08.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts a row built from the current edit fields under CodeNew.
    ''' </summary>
    Private Sub Make_m19_commend(ByVal CodeNew As Integer)
        Dim comm As Integer = 0
        If Rb_Year.Checked Then comm = 1
        If Rb_Day.Checked Then comm = 2
        If i_m19_lend.Text.Length < 1 Then i_m19_lend.Text = "0"

        Dim InsertData As String
        ' The parameter order here has to match the column list in the INSERT below, column for
        ' column.
        InsertData = "@code,@lend," _
                   + "@name1,@name2,@name3," _
                   + "@image," _
                   + "@flg,@smonth," _
                   + "@sdate," _
                   + "@edate"

        Dim sqlcon As SqlConnection = New SqlConnection(DB_Sql_Cons)
        sqlcon.Open()
        Dim strSql As String = "INSERT INTO m19_commend (m19_code,m19_lend,m19_name1,m19_name2,m19_name3,m19_image,m19_commendflg,m19_Start_month,m19_Start_Date,m19_End_Date)" _
                             + "VALUES(" + InsertData + ")"
        Dim Sqlcmd As New SqlCommand(strSql, sqlcon)
        Sqlcmd.Parameters.AddWithValue("@code", CodeNew)
        Sqlcmd.Parameters.AddWithValue("@lend", i_m19_lend.Text)
        Sqlcmd.Parameters.AddWithValue("@name1", i_Text1.Text)
        Sqlcmd.Parameters.AddWithValue("@name2", i_Text2.Text)
        Sqlcmd.Parameters.AddWithValue("@name3", i_Text3.Text)
        Sqlcmd.Parameters.AddWithValue("@image", LbImageName.Text)
        Sqlcmd.Parameters.AddWithValue("@flg", comm)
        ' SelectedIndex + 1 stores months 1..12, matching the clamp in Read_m19_commend.
        Sqlcmd.Parameters.AddWithValue("@smonth", cb_CountSMonth.SelectedIndex + 1)
        Sqlcmd.Parameters.AddWithValue("@sdate", dtp_SDate.Value)
        Sqlcmd.Parameters.AddWithValue("@edate", dtp_EDate.Value)
        Sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        sqlcon.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the edit fields back to the row whose code is shown in l_m19_code.
    ''' </summary>
    Private Sub Mod_m19_commend()
        Dim sqlcon As SqlConnection = Nothing
        Dim Sqlcmd As SqlCommand = Nothing

        Dim comm As String = "0"
        If Rb_Year.Checked Then comm = "1"
        If Rb_Day.Checked Then comm = "2"
        If i_m19_lend.Text.Length < 1 Then i_m19_lend.Text = "0"

        Dim UpdateData As String
        UpdateData = "m19_lend=@lend," _
                   + "m19_name1=@name1," _
                   + "m19_name2=@name2," _
                   + "m19_name3=@name3," _
                   + "m19_image=@image," _
                   + "m19_commendflg=@flg," _
                   + "m19_Start_month=@smonth," _
                   + "m19_Start_Date=@sdate," _
                   + "m19_End_Date=@edate"

        sqlcon = New SqlConnection(DB_Sql_Cons)
        sqlcon.Open()
        ' The row is matched on the code label text, so it depends on an entry having been
        ' selected by Lbl_Click.
        Dim strSql As String = "UPDATE m19_commend SET " + UpdateData + " WHERE m19_code=@code"
        Sqlcmd = New SqlCommand(strSql, sqlcon)
        Sqlcmd.Parameters.AddWithValue("@lend", i_m19_lend.Text)
        Sqlcmd.Parameters.AddWithValue("@name1", i_Text1.Text)
        Sqlcmd.Parameters.AddWithValue("@name2", i_Text2.Text)
        Sqlcmd.Parameters.AddWithValue("@name3", i_Text3.Text)
        Sqlcmd.Parameters.AddWithValue("@image", LbImageName.Text)
        Sqlcmd.Parameters.AddWithValue("@flg", comm)
        Sqlcmd.Parameters.AddWithValue("@smonth", cb_CountSMonth.SelectedIndex + 1)
        Sqlcmd.Parameters.AddWithValue("@sdate", dtp_SDate.Value)
        Sqlcmd.Parameters.AddWithValue("@edate", dtp_EDate.Value)
        Sqlcmd.Parameters.AddWithValue("@code", l_m19_code.Text)
        Sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        sqlcon.Dispose()
    End Sub
    ''' <summary>
    ''' Deletes the row whose code is shown in l_m19_code.
    ''' </summary>
    Private Sub Del_m19_commend()
        Dim sqlcon As SqlConnection = Nothing
        Dim Sqlcmd As SqlCommand = Nothing

        sqlcon = New SqlConnection(DB_Sql_Cons)
        sqlcon.Open()
        Dim strSql As String = "DELETE FROM m19_commend WHERE m19_code=@code"
        Sqlcmd = New SqlCommand(strSql, sqlcon)
        Sqlcmd.Parameters.AddWithValue("@code", l_m19_code.Text)
        Sqlcmd.ExecuteNonQuery()
        sqlcon.Close()
        sqlcon.Dispose()
    End Sub

    ''' <summary>
    ''' The new code is either one past the current highest, when Cb_newcode is checked, or picked
    ''' in the dialog.
    ''' </summary>
    Private Sub bt_shinki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_shinki.Click
        Dim CodeNew As Integer
        If Cb_newcode.Checked Then
            CodeNew = GetMax_m19_code() + 1
        Else
            CodeNew = Select_m19_code()
        End If
        ' A code of 0 or less inserts nothing. After an insert the count changes, so the scroll
        ' range is rebuilt before the redraw.
        If CodeNew > 0 Then
            Make_m19_commend(CodeNew)
            Read_m19_commend()
            ScrollCheck()
            PatDataDisp(PatDataStart)
            Remake_Popup()
        End If

    End Sub

    ''' <summary>
    ''' The row count does not change here, so the scroll range is left as it is and only the
    ''' current page is redrawn.
    ''' </summary>
    Private Sub bt_syusei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_syusei.Click

        Mod_m19_commend()
        Read_m19_commend()
        PatDataDisp(PatDataStart)
        Remake_Popup()
    End Sub

    ''' <summary>
    ''' The row count drops, so the scroll range is rebuilt and PatDataDisp re-clamps the start
    ''' before the fields are cleared.
    ''' </summary>
    Private Sub bt_sakujyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sakujyo.Click
        Del_m19_commend()
        Read_m19_commend()
        ScrollCheck()
        PatDataDisp(PatDataStart)
        ClearDisp()
        Remake_Popup()
    End Sub
    ''' <summary>
    ''' Shows the file named in LbImageName scaled to PatDt. When the file is missing or cannot be
    ''' decoded, the PatDtNone placeholder is laid over PatDt instead.
    ''' </summary>
    Private Sub DispPatImage()
        If IO.File.Exists(LbImageName.Text) Then
            Dim pic As Image
            Try
                ' The bytes are read into a MemoryStream, so the image does not hold the file open
                ' the way loading straight from the path would.
                pic = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(LbImageName.Text)))
                PatDt.BackgroundImage = pic.GetThumbnailImage(PatDt.Width, PatDt.Height, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
                PatDtNone.Visible = False
            Catch ex As Exception
                ' On a decode failure the old BackgroundImage stays set but is covered by the
                ' placeholder.
                PatDtNone.Location = PatDt.Location
                PatDtNone.Size = PatDt.Size
                PatDtNone.Visible = True
            End Try
        Else
            PatDtNone.Location = PatDt.Location
            PatDtNone.Size = PatDt.Size
            PatDtNone.Visible = True
        End If
    End Sub
    'サムネイルの中止
    Private Function GetThumbnailImageAbort() As Boolean
        ' Callback required by GetThumbnailImage; it never asks for an abort.
        Return False
    End Function

    ''' <summary>
    ''' Lets the user pick a frame image in the CvSelectPat dialog and stores folder plus file name
    ''' as the path.
    ''' </summary>
    Private Sub GetpatdBase()
        Dim preCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim wk As New CvSelectPat("ポップアップ枠選択", Me.BackColor, JboxV5R2_Lib.GetFrameDataPath_005, "画像をダブルクリックして選んでください。")
        wk.ShowDialog()
        ' An empty SelectName leaves the path unchanged. Setting the label text raises
        ' TextChanged, which reruns CheckBotton.
        If wk.SelectName.Length > 0 Then
            LbImageName.Text = wk.SelecPath + wk.SelectName
            DispPatImage()
        End If
        wk.Dispose()
        wk = Nothing
    End Sub
    Private Sub BtnImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg.Click
        GetpatdBase()
    End Sub
    ''' <summary>
    ''' The text is replaced by the CvIMEv1.Cnv_Number result before CheckBotton runs its CInt
    ''' comparison.
    ''' </summary>
    Private Sub i_m19_lend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m19_lend.TextChanged
        i_m19_lend.Text = CvIMEv1.Cnv_Number(i_m19_lend.Text)
        CheckBotton()
    End Sub
    Private Sub Rb_Month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_Month.CheckedChanged
        CheckBotton()
    End Sub
    Private Sub Rb_Year_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_Year.CheckedChanged
        CheckBotton()
    End Sub
    ''' <summary>
    ''' Each text line is mirrored into its preview label as it is typed.
    ''' </summary>
    Private Sub i_Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_Text1.TextChanged
        LbMsg1.Text = i_Text1.Text
        CheckBotton()
    End Sub
    Private Sub i_Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_Text2.TextChanged
        LbMsg2.Text = i_Text2.Text
        CheckBotton()
    End Sub
    Private Sub i_Text3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_Text3.TextChanged
        LbMsg3.Text = i_Text3.Text
        CheckBotton()
    End Sub
    ''' <summary>
    ''' Bound to TextChanged, not Click, so a new image path counts as an edit.
    ''' </summary>
    Private Sub LbImageName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LbImageName.TextChanged
        CheckBotton()
    End Sub
    Private Sub Bt_PopupTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_PopupTest.Click
        ' Builds a Sys200_Popup1 from the current image path and the three text lines.
        Dim wk As New Sys200_Popup1(3, 1000, LbImageName.Text, i_Text1.Text, i_Text2.Text, i_Text3.Text)
    End Sub
    ''' <summary>
    ''' F12 disposes the control and returns True, so the key is consumed; every other key goes to
    ''' the base handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub cb_CountSMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_CountSMonth.SelectedIndexChanged
        CheckBotton()
    End Sub

    Private Sub dtp_SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_SDate.ValueChanged
        CheckBotton()
    End Sub


    Private Sub dtp_EDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_EDate.ValueChanged
        CheckBotton()
    End Sub

    ''' <summary>
    ''' On load, the control returned by DebugVerDisp is added to this control.
    ''' </summary>
    Private Sub Sys600_11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class
