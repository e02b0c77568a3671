' Runs a collection inventory-check screen. Each code scanned into i_m30_code is either held as an
' ISBN or looked up in m30_collection. A lookup stamps m30_checkday, writes a d30_checklog row and
' pushes a new row onto the top of a fixed 16-row label grid. The constructor calls Init2, which
' loads the stored check period and lookup lists, builds the grid and fills it from the log; once
' InitFin is set, each option change re-runs Check_Count_now to show total, checked and remaining
' counts. The bf_* and lst_*_w fields are shared scratch state: ReadData fills bf_*, CheckData
' derives lst_*_w from them, and WriteLog and SendToDisplay consume lst_*_w, so these must run in
' that order.
Imports System.Text.RegularExpressions

Public Class Sys400_01

    ''' <summary>
    ''' True while Init2 loads settings. Changed_CheckDate_s_e returns at once while it is set, so
    ''' setting the date controls during startup does not run validation.
    ''' </summary>
    Dim init_flg As Boolean = True
    ''' <summary>
    ''' Set only by Check_m30_code_ISBN. While it is False, is_ISBN returns False, so every scan is
    ''' treated as a collection code.
    ''' </summary>
    Friend ISBN_CheckFlag As Boolean = False

    ''' <summary>
    ''' Written to d30_dummy in every log insert and incremented after each one, so rows logged by
    ''' one form instance get 1, 2, 3 and so on.
    ''' </summary>
    Friend d30_dummy As Integer = 1
    ''' <summary>
    ''' Period bounds as "yyyy/MM/dd 00:00:00" and "yyyy/MM/dd 23:59:59" strings. Each is empty when
    ''' its control's date is out of range, and an empty bound blanks the counts.
    ''' </summary>
    Friend Date_s As String = ""
    Friend Date_e As String = ""
    Private BookCount_All As Integer
    Private BookCount_Checked As Integer
    Private BookCount_Left As Integer
    Dim xx_bf_m05_code() As Integer
    Dim xx_bf_m05_name() As String
    Dim xx_bf_m15_code() As Integer
    Dim xx_bf_m15_name() As String
    Dim xx_bf_m31_code_m05() As Integer
    Dim xx_bf_m31_code_m31() As Integer
    Dim xx_bf_m31_name() As String
    ''' <summary>
    ''' Working values for the row being checked. Check_m30_code and its helpers fill them;
    ''' WriteLog, WriteStreamLog and SendToDisplay read them.
    ''' </summary>
    Friend lst_checkdate_w As String
    Friend lst_m30_code_w As String
    Friend lst_isbn_w As String
    Friend lst_j23_rname_w As String
    Friend lst_m05_name_w As String
    Friend lst_m31_name_w As String
    Friend lst_status_w As String
    ''' <summary>
    ''' Bit mask of cells to paint BackColor_Error: 1 date, 2 code, 4 ISBN, 8 title, 16 location, 32
    ''' shelf, 64 status. It is stored in d30_backcolors so ReadOldListarea can repaint the same
    ''' cells later.
    ''' </summary>
    Friend lst_backcolors_w As Integer

    ''' <summary>
    ''' The arrays below are declared with upper bound ResListMax, giving indices 0..16; only 1..16
    ''' are filled, with row 1 as the newest entry.
    ''' </summary>
    Const ResListMax As Integer = 16                    '一度に表示する件数

    Dim lst_checkdate(ResListMax) As Label              'DBフィールド要素
    Dim lst_m30_code(ResListMax) As Label               'DBフィールド要素
    Dim lst_j23_isbn(ResListMax) As Label               'DBフィールド要素
    Dim lst_j23_rname(ResListMax) As Label
    Dim lst_m05_name(ResListMax) As Label
    Dim lst_m31_name(ResListMax) As Label
    Dim lst_status(ResListMax) As Label

    ''' <summary>
    ''' Builds the grid at run time. Each column copies the size of its header label, so cells line
    ''' up under the headers. Must run before ReadOldListarea, AddDispList or SendToDisplay, because
    ''' they index the label arrays.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim i As Integer, x As Integer, y As Integer
        Dim lb As Label
        For i = 1 To ResListMax
            x = 1
            ' Rows stack with a 1-pixel gap below the header slot. Example: with a header height
            ' of 20, row 1 sits at y=22 and row 2 at y=43.
            y = 1 + (l_checkdate.Height + 1) * (i)

            lb = New Label()
            lst_checkdate(i) = lb
            lb.Size = l_checkdate.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)
            ' Advances x past this column plus a 1-pixel gap; each later column repeats this using
            ' its own header's width.
            x = x + 1 + l_checkdate.Width

            lb = New Label()
            lst_m30_code(i) = lb
            lb.Size = l_m30_code.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)
            x = x + 1 + l_m30_code.Width

            lb = New Label()
            lst_j23_isbn(i) = lb
            ' The ISBN column takes its size from l_m30_isbn, the header of that column.
            lb.Size = l_m30_isbn.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)
            x = x + 1 + l_m30_isbn.Width

            lb = New Label()
            lst_j23_rname(i) = lb
            lb.Size = l_j23_rname.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)

            x = x + 1 + l_j23_rname.Width
            lb = New Label()
            lst_m05_name(i) = lb
            lb.Size = l_m05_name.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)

            x = x + 1 + l_m05_name.Width
            lb = New Label()
            lst_m31_name(i) = lb
            lb.Size = l_m31_name.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)

            x = x + 1 + l_m31_name.Width
            lb = New Label()
            lst_status(i) = lb
            lb.Size = l_status.Size
            lb.Location = New Point(x, y)
            lb.BackColor = BackColor_Normal
            pnl_ResList.Controls.Add(lb)
        Next
        ' Sizes the panel to the bottom of row 16 plus 1 pixel, so all rows fit without scrolling.
        pnl_ResList.Height = lst_m30_code(ResListMax).Location.Y + lst_m30_code(ResListMax).Height + 1
    End Sub

    'リストの現物データを読む
    Private Sub ReadOldListarea(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        ' Refills the grid from d30_checklog, newest row first. Every column read uses .Value,
        ' which throws on a NULL, so these log columns are expected to be non-NULL.
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim i, ierror, x As Integer
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader
        Dim comm As String
        Dim m30_backcolors As System.Data.SqlTypes.SqlInt32
        Dim m30_c As System.Data.SqlTypes.SqlString
        Dim m30_checkdate As System.Data.SqlTypes.SqlDateTime

        ' Shows the latest ResListMax log rows, by input time, within the period; the end bound
        ' takes the end control's latest date with 23:59:59 appended.
        comm = "SELECT TOP " + ResListMax.ToString + " d30_checkdate,d30_m30_code,d30_isbn,d30_isbn13,d30_j23_rname,d30_m05_name,d30_m31_name,d30_status,d30_backcolors " + _
                " FROM d30_checklog " + _
                " WHERE '" + i_CheckDate_s.GetDateMin.ToString("yyyy/MM/dd 00:00:00") + "'<=d30_checkdate " + _
                " AND d30_checkdate<='" + i_CheckDate_e.GetDateMax.ToString("yyyy/MM/dd 23:59:59") + "' " + _
                " ORDER BY d30_inputdate DESC"

        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        SQL_Rd = Command.ExecuteReader

        ' i is the next grid row to fill. After the loop it is one past the last filled row.
        i = 1
        While SQL_Rd.Read
            If i <= ResListMax Then
                ' Reset colors first, because a label can still carry error colors from an earlier
                ' fill.
                DispList1Normal_Back(i)

                m30_checkdate = SQL_Rd.GetSqlDateTime(0)
                lst_checkdate(i).Text = m30_checkdate.Value.ToString("yyyy/MM/dd HH:mm:ss")
                m30_c = SQL_Rd.GetSqlString(1)      '書籍コード
                lst_m30_code(i).Text = m30_c.Value
                ' d30_isbn holds the 【一致】/【相違】 text that WriteLog stores from lst_isbn_w. The ISBN
                ' column therefore shows the match result, and column 3 (d30_isbn13) is selected
                ' but not read.
                m30_c = SQL_Rd.GetSqlString(2)      'ISBN
                lst_j23_isbn(i).Text = m30_c.Value
                m30_c = SQL_Rd.GetSqlString(4)      'タイトル
                lst_j23_rname(i).Text = m30_c.Value
                m30_c = SQL_Rd.GetSqlString(5)      '場所
                lst_m05_name(i).Text = m30_c.Value
                m30_c = SQL_Rd.GetSqlString(6)      '排架場所
                lst_m31_name(i).Text = m30_c.Value
                m30_c = SQL_Rd.GetSqlString(7)      '状態
                lst_status(i).Text = m30_c.Value

                m30_backcolors = SQL_Rd.GetSqlInt32(8)  'エラーフラグ
                ' Same bit layout as lst_backcolors_w. Example: 75 (64+8+2+1) paints the date,
                ' code, title and status cells, as CheckData does for a 【紛失】 item.
                ierror = m30_backcolors.Value
                If (ierror And 1) > 0 Then lst_checkdate(i).BackColor = BackColor_Error
                If (ierror And 2) > 0 Then lst_m30_code(i).BackColor = BackColor_Error
                If (ierror And 4) > 0 Then lst_j23_isbn(i).BackColor = BackColor_Error
                If (ierror And 8) > 0 Then lst_j23_rname(i).BackColor = BackColor_Error
                If (ierror And 16) > 0 Then lst_m05_name(i).BackColor = BackColor_Error
                If (ierror And 32) > 0 Then lst_m31_name(i).BackColor = BackColor_Error
                If (ierror And 64) > 0 Then lst_status(i).BackColor = BackColor_Error

                i = i + 1
            End If
        End While
        SQL_Rd.Close()
        Command.Dispose()

        ' Blanks the rows with no log data. Example: with 5 log rows i ends at 6, so rows 6..16
        ' are cleared; with none, all 16 are cleared.
        For x = i To ResListMax
            DispList1_Normal(x)
        Next
    End Sub
    Private BackColor_Normal As Color = Color.White
    Private BackColor_Error As Color = Color.LightPink
    ''' <summary>
    ''' Resets only the colors of row i and leaves its text as is.
    ''' </summary>
    Private Sub DispList1Normal_Back(ByVal i As Integer)
        lst_checkdate(i).BackColor = BackColor_Normal
        lst_m30_code(i).BackColor = BackColor_Normal
        lst_j23_isbn(i).BackColor = BackColor_Normal
        lst_j23_rname(i).BackColor = BackColor_Normal
        lst_m05_name(i).BackColor = BackColor_Normal
        lst_m31_name(i).BackColor = BackColor_Normal
        lst_status(i).BackColor = BackColor_Normal
    End Sub
    ''' <summary>
    ''' Clears both the text and the colors of row i.
    ''' </summary>
    Private Sub DispList1_Normal(ByVal i As Integer)
        lst_checkdate(i).Text = ""
        lst_m30_code(i).Text = ""
        lst_j23_isbn(i).Text = ""
        lst_j23_rname(i).Text = ""
        lst_m05_name(i).Text = ""
        lst_m31_name(i).Text = ""
        lst_status(i).Text = ""

        DispList1Normal_Back(i)
    End Sub
    ''' <summary>
    ''' Counts valid (m30_valid=0) collection codes that begin with "97". Only a zero count sets
    ''' ISBN_CheckFlag, so scans are treated as possible ISBNs only when no valid code could share
    ''' that prefix. Nothing here sets the flag back to False.
    ''' </summary>
    Private Sub Check_m30_code_ISBN(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader
        Dim result As System.Data.SqlTypes.SqlInt32
        Dim comm As String

        comm = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0 AND m30_code LIKE '97%'"
        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        SQL_Rd = Command.ExecuteReader
        If SQL_Rd.Read Then
            result = SQL_Rd.GetSqlInt32(0)
            If result.Value = 0 Then
                ISBN_CheckFlag = True
            End If
        End If
        SQL_Rd.Close()
        Command.Dispose()
    End Sub
    Private Sub Init2()
        ' The invariant culture's calendar is Gregorian, so AddYears below steps back one calendar
        ' year whatever the user's locale.
        Dim calendar As System.Globalization.Calendar = System.Globalization.CultureInfo.InvariantCulture.Calendar
        Dim db_Sql_Con As String, SQL_Con As System.Data.SqlClient.SqlConnection
        Dim checkstart As DateTime, checkend As DateTime

        ' One connection serves every startup read and is closed after the grid is filled.
        db_Sql_Con = JboxV5R2_ConfigIO.DB_Sql_Cons
        SQL_Con = New System.Data.SqlClient.SqlConnection(db_Sql_Con)
        SQL_Con.Open()
        init_flg = True

        SystemVarStruct.m13_equipflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg01")
        SystemVarStruct.m13_equipflg12 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg12")
        SystemVarStruct.m13_equipflg13 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg13")

        ' A stored start date earlier than the cutoff literal is replaced by the date one year
        ' before today.
        checkstart = JboxV5R2_Lib.Read_m13_library_SystemValue_datetime(SQL_Con, "m13_checkstart")
        If (checkstart < #1/1/1800#) Then
            checkstart = calendar.AddYears(Today, -1)
        End If
        i_CheckDate_s.SetDate(checkstart)

        checkend = JboxV5R2_Lib.Read_m13_library_SystemValue_datetime(SQL_Con, "m13_checkend")
        ' Likewise, an end date before the cutoff falls back to today.
        If (checkend < #1/1/1800#) Then
            checkend = Today
        End If
        i_CheckDate_e.SetDate(checkend)

        ' Must run before any scan, because is_ISBN reads the flag this sets.
        Check_m30_code_ISBN(SQL_Con)

        ' Loads the location and shelf lookups and fills the location combo. The shelf combo is
        ' refilled whenever i_m05_code's selection changes.
        JboxV5R2_Lib.Read_m05_code_m31_code(SQL_Con)
        JboxV5R2_Lib.SetupSelect_m05_code(i_m05_code)
        JboxV5R2_Lib.Read_m15_media(SQL_Con)

        ' init_flg is cleared just before this call so that it actually validates the dates and
        ' sets Date_s and Date_e.
        init_flg = False
        Changed_CheckDate_s_e()

        ' The grid must exist before ReadOldListarea writes into its labels.
        MakeDispListarea()
        ReadOldListarea(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()
        l_LocationOnly.Visible = cb_LocationOnly.Checked

        ' InitFin is set last, so any checkbox or combo events raised while loading return early
        ' in Check_Count_now. The explicit call then computes the counts once.
        InitFin = True
        Check_Count_now()
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Init2 runs after InitializeComponent because it reads and writes designer controls. Any
        ' database error it raises propagates out of the constructor.
        Init2()
    End Sub

    ''' <summary>
    ''' Builds the population filter. Example: with unknown and loss unchecked and location-only
    ''' off, it returns "m30_valid=0 AND m30_remove&lt;=-1 AND m30_unknownflg=0 AND m30_lossflg=0".
    ''' A lookup id below 0 adds no condition for that level.
    ''' </summary>
    Friend Function Make_wh1() As String
        Dim result As String
        Dim id As Integer
        result = "m30_valid=0 AND m30_remove<=-1"
        If (cb_Check_AddUnknown.Checked = False) Then result = result + " AND m30_unknownflg=0"
        If (cb_Check_AddLoss.Checked = False) Then result = result + " AND m30_lossflg=0"
        If (cb_LocationOnly.Checked = True) Then
            id = JboxV5R2_Lib.Get_m05_code(i_m05_code.Text)
            If (id >= 0) Then result += " AND (m30_m05_code=" + id.ToString + ")"
            id = JboxV5R2_Lib.Get_m31_code(i_m05_code.Text, i_m31_code.Text)
            If (id >= 0) Then result += " AND (m30_m31_code=" + id.ToString + ")"
        End If
        Return result
    End Function
    ''' <summary>
    ''' Builds the "counts as checked" test as an OR of period tests. The m30_checkday range is
    ''' always present, and each checked option widens it. Example: with only cb_Check_lending
    ''' checked, it returns the checkday range OR (m30_lendingflg=1). Callers must make sure Date_s
    ''' and Date_e are non-empty first.
    ''' </summary>
    Friend Function Make_wh2() As String
        Dim result As String
        result = "('" + Date_s + "' <= m30_checkday AND m30_checkday <= '" + Date_e + "')"
        If (cb_Check_lend.Checked) Then result = result + " OR ('" + Date_s + "' <= m30_lendday AND m30_lendday <= '" + Date_e + "')"
        If (cb_Check_return.Checked) Then result = result + " OR ('" + Date_s + "' <= m30_returnday AND m30_returnday <= '" + Date_e + "')"
        If (cb_Check_lending.Checked) Then result = result + " OR (m30_lendingflg=1)"
        If (cb_Check_newbook.Checked) Then result = result + " OR ('" + Date_s + "' <= m30_newbookday AND m30_newbookday <= '" + Date_e + "')"
        If (cb_Check_receiveday.Checked) Then result = result + " OR ('" + Date_s + "' <= m30_receiveday AND m30_receiveday <= '" + Date_e + "')"
        Return result
    End Function
    Private InitFin As Boolean = False
    ''' <summary>
    ''' Revalidates the period and, if both bounds are valid, runs two COUNT queries on their own
    ''' connection: the population (wh1) and the checked subset. The remainder is shown as the
    ''' difference.
    ''' </summary>
    Private Sub Check_Count_now()
        If (InitFin = False) Then Exit Sub

        Dim Command As System.Data.SqlClient.SqlCommand
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader
        Dim result As System.Data.SqlTypes.SqlInt32
        Dim comm As String
        Dim SQL_Con As System.Data.SqlClient.SqlConnection
        Dim wh1, wh2, w As String
        Call Changed_CheckDate_s_e()
        If ((Date_s.Length > 0) And (Date_e.Length > 0)) Then
            ' The zero-padded yyyy/MM/dd format makes string order match date order, so a reversed
            ' period is swapped rather than rejected.
            If (Date_s > Date_e) Then
                w = Date_s : Date_s = Date_e : Date_e = w
            End If
        End If
        ' If either bound is invalid, the three count labels are blanked instead of queried.
        If ((Date_s.Length > 0) And (Date_e.Length > 0)) Then
            wh1 = Make_wh1()
            wh2 = Make_wh2()

            SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            comm = "SELECT COUNT(m30_code) FROM m30_collection WHERE " + wh1
            Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
            SQL_Rd = Command.ExecuteReader
            If SQL_Rd.Read Then
                result = SQL_Rd.GetSqlInt32(0)
                BookCount_All = result.Value
            Else
                BookCount_All = 0
            End If
            SQL_Rd.Close()
            Command.Dispose()

            ' The parentheses matter: wh2 is a chain of ORs, and without them its later terms
            ' would escape wh1's AND and count items outside the population.
            comm = "SELECT COUNT(m30_code) FROM m30_collection WHERE ( " + wh1 + " ) AND ( " + wh2 + " )"
            Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
            SQL_Rd = Command.ExecuteReader
            If SQL_Rd.Read Then
                result = SQL_Rd.GetSqlInt32(0)
                BookCount_Checked = result.Value
            Else
                BookCount_Checked = 0
            End If
            SQL_Rd.Close()
            Command.Dispose()

            SQL_Con.Close()
            SQL_Con.Dispose()
            ' Example: 1200 in the population and 950 checked gives 250 left.
            BookCount_Left = BookCount_All - BookCount_Checked
            l_BookCount_All.Text = BookCount_All.ToString
            l_BookCount_Checked.Text = BookCount_Checked.ToString
            l_BookCount_Left.Text = BookCount_Left.ToString
        Else
            l_BookCount_All.Text = ""
            l_BookCount_Checked.Text = ""
            l_BookCount_Left.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Each option checkbox handler below just recounts, because Make_wh1 and Make_wh2 read the
    ''' checkbox states directly.
    ''' </summary>
    Private Sub cb_Check_lend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_lend.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_Check_return_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_return.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_Check_lending_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_lending.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_Check_AddUnknown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_AddUnknown.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_Check_AddLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_AddLoss.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_LocationOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LocationOnly.CheckedChanged
        Check_Count_now()
        ' The label shown with the location filter follows the checkbox state, matching what Init2
        ' sets at startup.
        l_LocationOnly.Visible = cb_LocationOnly.Checked
    End Sub

    Private Sub cb_Check_newbook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_newbook.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub cb_Check_receiveday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Check_receiveday.CheckedChanged
        Check_Count_now()
    End Sub

    Private Sub i_m05_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m05_code.SelectedIndexChanged
        ' The shelf combo is rebuilt for the new location before recounting, because Make_wh1
        ' reads i_m31_code.Text.
        JboxV5R2_Lib.SetupSelect_m31_code(i_m05_code, i_m31_code)
        Check_Count_now()
    End Sub

    Private Sub i_m31_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m31_code.SelectedIndexChanged
        Check_Count_now()
    End Sub

    Private Sub bt_ListAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ListAll.Click
        Dim f As Sys400_01_ListAll
        ' Opens the list dialog modally with this form as owner data. bt_ListAll passes mode 1,
        ' and the next three buttons pass 2, 3 and 4. The dialog is disposed once it closes.
        f = New Sys400_01_ListAll(Me, 1)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub bt_ListError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ListError.Click
        Dim f As Sys400_01_ListAll
        f = New Sys400_01_ListAll(Me, 2)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub bt_listUnckeck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_listUnckeck.Click
        Dim f As Sys400_01_ListAll
        f = New Sys400_01_ListAll(Me, 3)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub bt_ListChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ListChecked.Click
        Dim f As Sys400_01_ListAll
        f = New Sys400_01_ListAll(Me, 4)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub Sys701Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys701Menu08.Click
        ' This menu item closes the screen by disposing the form.
        Me.Dispose()
    End Sub

    Private Sub Sys400_01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the cursor in the code entry box, so scanning can begin at once.
        Me.ActiveControl = i_m30_code
    End Sub
    ''' <summary>
    ''' Shifts every row down by one, from the bottom up, so each row is copied before it is
    ''' overwritten: 15 goes to 16 first, then 14 to 15. The old row 16 is dropped, and row 1 is
    ''' then cleared for the new entry.
    ''' </summary>
    Private Sub AddDispList()
        Dim i As Integer = ResListMax
        Do While (i >= 2)
            lst_checkdate(i).Text = lst_checkdate(i - 1).Text
            lst_checkdate(i).BackColor = lst_checkdate(i - 1).BackColor
            lst_m30_code(i).Text = lst_m30_code(i - 1).Text
            lst_m30_code(i).BackColor = lst_m30_code(i - 1).BackColor
            lst_j23_isbn(i).Text = lst_j23_isbn(i - 1).Text
            lst_j23_isbn(i).BackColor = lst_j23_isbn(i - 1).BackColor
            lst_j23_rname(i).Text = lst_j23_rname(i - 1).Text
            lst_j23_rname(i).BackColor = lst_j23_rname(i - 1).BackColor
            lst_m05_name(i).Text = lst_m05_name(i - 1).Text
            lst_m05_name(i).BackColor = lst_m05_name(i - 1).BackColor
            lst_m31_name(i).Text = lst_m31_name(i - 1).Text
            lst_m31_name(i).BackColor = lst_m31_name(i - 1).BackColor
            lst_status(i).Text = lst_status(i - 1).Text
            lst_status(i).BackColor = lst_status(i - 1).BackColor
            i = i - 1
        Loop
        Call DispList1_Normal(1)
    End Sub
    ''' <summary>
    ''' Fills checkdate only when it is empty, using the server's getDate(), or the local clock if
    ''' no row comes back. Because Check_m30_code passes its own ByVal parameter, only that method's
    ''' copy receives the value.
    ''' </summary>
    Friend Sub Check_m30_code_CheckDate(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef checkdate As String)
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader
        Dim result As System.Data.SqlTypes.SqlDateTime
        Dim comm As String

        If (checkdate.Length <> 0) Then
            Exit Sub
        End If
        comm = "SELECT getDate()"
        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        SQL_Rd = Command.ExecuteReader
        If SQL_Rd.Read Then
            result = SQL_Rd.GetSqlDateTime(0)
            checkdate = result.Value.ToString("yyyy/MM/dd HH:mm:ss")
        Else
            checkdate = Now.ToString("yyyy/MM/dd HH:mm:ss")
        End If
        SQL_Rd.Close()
        Command.Dispose()
    End Sub
    ''' <summary>
    ''' Holds the last record read by Check_m30_code_ReadData. An empty bf_m30_code means not found;
    ''' the other bf_* fields then keep the values from the previous hit.
    ''' </summary>
    Friend bf_m30_code As String
    Friend bf_j23_isbn10, bf_j23_isbn13 As String
    Friend bf_j23_rname As String
    Friend bf_m30_m05_code As Integer
    Friend bf_m30_m31_code As Integer
    Friend bf_m30_stopflg As Integer
    Friend bf_m30_lendingflg As Integer
    Friend bf_m30_repairflg As Integer
    Friend bf_m30_exhibitionflg As Integer
    Friend bf_m30_unknownflg As Integer
    Friend bf_m30_lossflg As Integer
    Friend bf_m30_remove As Integer
    Friend bf_m30_info As String
    Friend Sub Check_m30_code_ReadData(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal m30_code As String)
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader
        Dim comm As String

        ' Removes every character except letters, digits and - + / % : . before the code goes into
        ' the query text.
        m30_code = Regex.Replace(m30_code, "[^0-9A-Za-z\-\+\/\%\:\.]", "")
        comm = "SELECT m30_code,j23_isbn10,j23_isbn13,j23_rname,m30_m05_code,m30_m31_code,m30_stopflg,m30_lendingflg,m30_repairflg,m30_exhibitionflg,m30_unknownflg,m30_lossflg,m30_remove,m30_info " & _
                " FROM m30_collection JOIN j23_book1 ON m30_j23_code = j23_code " & _
                " WHERE m30_valid=0 AND m30_code='" + m30_code + "'"
        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        SQL_Rd = Command.ExecuteReader
        ' Only the first matching row is read. The smallint columns come back through GetSqlInt16
        ' and are widened into the Integer fields.
        If SQL_Rd.Read Then
            bf_m30_code = SQL_Rd.GetSqlString(0).Value
            bf_j23_isbn10 = SQL_Rd.GetSqlString(1).Value
            bf_j23_isbn13 = SQL_Rd.GetSqlString(2).Value
            bf_j23_rname = SQL_Rd.GetSqlString(3).Value
            bf_m30_m05_code = SQL_Rd.GetSqlInt16(4).Value
            bf_m30_m31_code = SQL_Rd.GetSqlInt16(5).Value
            bf_m30_stopflg = SQL_Rd.GetSqlInt16(6).Value
            bf_m30_lendingflg = SQL_Rd.GetSqlInt16(7).Value
            bf_m30_repairflg = SQL_Rd.GetSqlInt16(8).Value
            bf_m30_exhibitionflg = SQL_Rd.GetSqlInt16(9).Value
            bf_m30_unknownflg = SQL_Rd.GetSqlInt16(10).Value
            bf_m30_lossflg = SQL_Rd.GetSqlInt16(11).Value
            bf_m30_remove = SQL_Rd.GetSqlInt16(12).Value
            bf_m30_info = SQL_Rd.GetSqlString(13).Value
        Else
            bf_m30_code = ""
        End If
        SQL_Rd.Close()
        Command.Dispose()
    End Sub
    ''' <summary>
    ''' Turns the bf_* record into display values and the error mask. Status tags are appended in a
    ''' fixed order, and location or shelf mismatches are flagged only when a specific entry is
    ''' selected (index above 0).
    ''' </summary>
    Friend Sub Check_m30_code_CheckData()
        lst_j23_rname_w = bf_j23_rname                          'タイトル
        lst_m05_name_w = JboxV5R2_Lib.Get_m05_name(bf_m30_m05_code)          '場所
        lst_m31_name_w = JboxV5R2_Lib.Get_m31_name(bf_m30_m05_code, bf_m30_m31_code)  '排架場所

        lst_isbn_w = ""
        lst_status_w = ""
        lst_backcolors_w = 0
        If (bf_m30_remove < 0) Then
            ' Loss takes precedence over unknown because of the ElseIf. An item with both flags
            ' gets only 【紛失】 and mask 75, while unknown alone gives 67 (64+2+1).
            If (bf_m30_lossflg >= 1) Then
                lst_backcolors_w = lst_backcolors_w Or 64 Or 8 Or 2 Or 1
                lst_status_w += "【紛失】"
            ElseIf (bf_m30_unknownflg >= 1) Then
                lst_backcolors_w = lst_backcolors_w Or 64 Or 2 Or 1
                lst_status_w += "【不明】"
            End If
            If (bf_m30_stopflg > 0) Then lst_status_w += "【禁】"
            If (bf_m30_exhibitionflg > 0) Then lst_status_w += "【展】"
            If (bf_m30_repairflg > 0) Then lst_status_w += "【修】"
            If (bf_m30_lendingflg = 1) Then lst_status_w += "【貸】"
            If (bf_m30_lendingflg = 2) Then lst_status_w += "【取置】"
            If (i_m05_code.SelectedIndex > 0) Then
                If (i_m05_code.Text <> lst_m05_name_w) Then
                    lst_backcolors_w = lst_backcolors_w Or 16
                End If
            End If
            If (i_m31_code.SelectedIndex > 0) Then
                If (i_m31_code.Text <> lst_m31_name_w) Then
                    lst_backcolors_w = lst_backcolors_w Or 32
                End If
            End If
        Else
            ' Sets every bit except 4, giving 123. If the ISBN check below also fails, the total
            ' becomes 127.
            lst_backcolors_w = lst_backcolors_w Or 64 Or 2 Or 1 Or 32 Or 16 Or 8
            lst_status_w += "【除籍】"
        End If

        ' lst_isbn13_w is set only by an ISBN scanned just before this code. When it is empty, no
        ' comparison is made and lst_isbn_w stays empty.
        If (lst_isbn13_w.Length > 0) Then
            If (lst_isbn13_w = bf_j23_isbn13) Then
                lst_isbn_w += "【一致】"
            Else
                lst_backcolors_w = lst_backcolors_w Or 4
                lst_isbn_w += "【相違】"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stamps m30_checkday with the server's getDate(). m30_isbn_chk is added only when an ISBN was
    ''' read, and both values go in as parameters.
    ''' </summary>
    Friend Sub Check_m30_code_Update(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal m30_code As String, ByVal in_isbn As String, ByVal checkdate As String)
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim comm As String

        comm = "UPDATE m30_collection" _
             + " SET m30_checkday=getDate()"
        If (in_isbn.Length > 0) Then
            comm += ",m30_isbn_chk=@isbn_chk"
        End If
        comm += " WHERE m30_code=@m30_code"
        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        If (in_isbn.Length > 0) Then
            Command.Parameters.AddWithValue("@isbn_chk", in_isbn)
        End If
        Command.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        Command.ExecuteNonQuery()
        Command.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts the current lst_*_w values, using "" in place of any Nothing string.
    ''' </summary>
    Friend Sub Check_m30_code_WriteLog(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim comm As String
        comm = "INSERT INTO d30_checklog (d30_checkdate,d30_dummy,d30_m30_code,d30_isbnrd,d30_isbn,d30_isbn13,d30_j23_rname,d30_m05_name,d30_m31_name,d30_status,d30_backcolors)" _
                & "VALUES(@checkdate,@dummy,@m30_code,@isbnrd,@isbn,@isbn13,@j23_rname,@m05_name,@m31_name,@status,@backcolors)"
        Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
        Command.Parameters.AddWithValue("@checkdate", If(lst_checkdate_w, ""))
        Command.Parameters.AddWithValue("@dummy", d30_dummy)
        Command.Parameters.AddWithValue("@m30_code", If(lst_m30_code_w, ""))
        Command.Parameters.AddWithValue("@isbnrd", If(lst_isbnrd_w, ""))
        Command.Parameters.AddWithValue("@isbn", If(lst_isbn_w, ""))
        Command.Parameters.AddWithValue("@isbn13", If(lst_isbn13_w, ""))
        Command.Parameters.AddWithValue("@j23_rname", If(lst_j23_rname_w, ""))
        Command.Parameters.AddWithValue("@m05_name", If(lst_m05_name_w, ""))
        Command.Parameters.AddWithValue("@m31_name", If(lst_m31_name_w, ""))
        Command.Parameters.AddWithValue("@status", If(lst_status_w, ""))
        Command.Parameters.AddWithValue("@backcolors", lst_backcolors_w)
        ' The counter advances before the insert runs, so it has already moved on even if
        ' ExecuteNonQuery throws.
        d30_dummy = d30_dummy + 1
        Command.ExecuteNonQuery()
        Command.Dispose()

        ' Clears the held ISBN, so the next code scan is not compared against it.
        lst_isbn10_w = ""
        lst_isbn13_w = ""
        lst_isbnrd_w = ""
    End Sub
    ''' <summary>
    ''' Writes the same values as the log row as one tab-separated line of 9 fields, in the order
    ''' code, date, ISBN result, ISBN-13, title, location, shelf, status, mask.
    ''' </summary>
    Friend Sub Check_m30_code_WriteStreamLog(ByRef wr As System.IO.StreamWriter)
        wr.WriteLine(lst_m30_code_w + vbTab _
                   + lst_checkdate_w + vbTab _
                   + lst_isbn_w + vbTab _
                   + lst_isbn13_w + vbTab _
                   + lst_j23_rname_w + vbTab _
                   + lst_m05_name_w + vbTab _
                   + lst_m31_name_w + vbTab _
                   + lst_status_w + vbTab _
                   + lst_backcolors_w.ToString)
    End Sub
    ''' <summary>
    ''' Runs one check in this order: fix the date, shift the grid, read the record, derive the
    ''' values (or use not-found values), update only on a hit, and always log. The grid is shifted
    ''' before any database read, and row 1 is left for the caller to fill through
    ''' Check_m30_code_SendToDisplay. The connection is closed in Finally even when a step throws.
    ''' </summary>
    Friend Sub Check_m30_code(ByVal m30_code As String, ByVal checkdate As String)
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try

        Check_m30_code_CheckDate(SQL_Con, checkdate)
        AddDispList()

        lst_checkdate_w = checkdate
        lst_m30_code_w = m30_code
        Check_m30_code_ReadData(SQL_Con, m30_code)
        If (bf_m30_code.Length > 0) Then
            Call Check_m30_code_CheckData()
            Check_m30_code_Update(SQL_Con, m30_code, lst_isbnrd_w, checkdate)
        Else
            lst_isbn_w = ""
            lst_m05_name_w = ""
            lst_m31_name_w = ""
            lst_status_w = ""
            ' For an unknown code only the title cell (bit 8) turns red, and it shows the
            ' not-found message.
            lst_backcolors_w = 8
            lst_j23_rname_w = "該当する蔵書番号がありません。"
        End If
        Check_m30_code_WriteLog(SQL_Con)

        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills row 1, which AddDispList just reset to normal colors, so only the flagged cells turn
    ''' red.
    ''' </summary>
    Private Sub Check_m30_code_SendToDisplay()
        lst_checkdate(1).Text = lst_checkdate_w
        lst_m30_code(1).Text = lst_m30_code_w
        lst_j23_isbn(1).Text = lst_isbn_w
        lst_j23_rname(1).Text = lst_j23_rname_w
        lst_m05_name(1).Text = lst_m05_name_w
        lst_m31_name(1).Text = lst_m31_name_w
        lst_status(1).Text = lst_status_w
        If (lst_backcolors_w And 1) > 0 Then lst_checkdate(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 2) > 0 Then lst_m30_code(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 4) > 0 Then lst_j23_isbn(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 8) > 0 Then lst_j23_rname(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 16) > 0 Then lst_m05_name(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 32) > 0 Then lst_m31_name(1).BackColor = BackColor_Error
        If (lst_backcolors_w And 64) > 0 Then lst_status(1).BackColor = BackColor_Error
    End Sub

    ''' <summary>
    ''' Hold the ISBN from the last scan that is_ISBN accepted, until the next code scan has been
    ''' checked and they are cleared.
    ''' </summary>
    Friend lst_isbn10_w As String = ""
    Friend lst_isbn13_w As String = ""
    Friend lst_isbnrd_w As String = ""
    ''' <summary>
    ''' Keeps only digits and X, and passes the result to CvIMEv1.cal_isbn13. The value is accepted
    ''' only when the cleaned input equals the 13-digit output. The ByRef outputs are written only
    ''' on success, and False is returned whenever ISBN_CheckFlag is off.
    ''' </summary>
    Friend Function is_ISBN(ByVal inStr As String, ByRef lst_isbn10 As String, ByRef lst_isbn13 As String, ByRef lst_isbnrd As String) As Boolean
        Dim strTmp As String = ""
        Dim strTmp2 As String = ""
        Dim strTmp13 As String = ""

        If (ISBN_CheckFlag = True) Then
            strTmp = Regex.Replace(inStr, "[^0-9X]", "")
            If (CvIMEv1.cal_isbn13(strTmp, strTmp2, strTmp13) = True) Then
                If (strTmp = strTmp13) Then
                    lst_isbn10 = strTmp2
                    lst_isbn13 = strTmp13
                    lst_isbnrd = strTmp
                    is_ISBN = True
                    Exit Function
                End If
            End If
        End If
        is_ISBN = False
    End Function

    Private Sub i_m30_code_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code.KeyPress
        ' Only the Enter key starts processing; marking it handled prevents the default handling
        ' of the key.
        If ex.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            ex.Handled = True
            i_m30_code.Text = CvIMEv1.StrToHankaku(i_m30_code.Text)
            ' The entry is converted to half-width and then normalized by StrChkUserCode2 with the
            ' argument 13.
            i_m30_code.Text = CvIMEv1.StrChkUserCode2(i_m30_code.Text, 13)   '蔵書番号
            If (i_m30_code.Text.Length > 0) Then
                ' An accepted ISBN is not checked on its own. It is shown, kept in lst_*_w, and
                ' the box is cleared so the next scan, a collection code, is compared against it
                ' in CheckData.
                If (is_ISBN(i_m30_code.Text, lst_isbn10_w, lst_isbn13_w, lst_isbnrd_w)) Then
                    l_ISBN.Visible = True
                    i_m30_ISBN.Text = lst_isbnrd_w
                    i_m30_ISBN.Visible = True
                    l_m30_isbn.Visible = True
                    i_m30_code.Text = ""
                Else
                    l_ISBN.Visible = False
                    i_m30_ISBN.Visible = False
                    Dim zbf As String = i_m30_code.Text
                    Dim zbf2 As String = Nothing
                    ' cal_Zousyono may rewrite the entered code. The rewritten value is used only
                    ' when it reports success.
                    If (JboxV5R2_Lib.cal_Zousyono(zbf, zbf2, True) = True) Then
                        i_m30_code.Text = zbf2
                    End If
                    ' A non-empty check date is passed here, so Check_m30_code_CheckDate does
                    ' nothing. The log gets the client time, while m30_checkday gets the server
                    ' time.
                    Check_m30_code(i_m30_code.Text, Now.ToString("yyyy/MM/dd HH:mm:ss"))
                    Check_m30_code_SendToDisplay()
                    i_m30_code.Text = ""
                    i_m30_ISBN.Text = ""
                    lst_isbn10_w = ""
                    lst_isbn13_w = ""
                    lst_isbnrd_w = ""
                    ' Recounts after each scan, so the checked and remaining numbers reflect the
                    ' new m30_checkday.
                    Check_Count_now()
                End If
            End If
        End If
    End Sub

    Private Sub bt_CheckFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CheckFromFile.Click
        Dim f As Sys400_01_CheckFromFile
        ' The file-check dialog receives this form, so it can use the Friend check members.
        f = New Sys400_01_CheckFromFile(Me)
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub i_m30_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code.GotFocus
        ' A yellow background marks when the scan box has focus; LostFocus sets it back to white.
        i_m30_code.BackColor = Color.Yellow
    End Sub

    Private Sub i_m30_code_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code.LostFocus
        i_m30_code.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Validates the start control's earliest date and the end control's latest date against the
    ''' library's min and max constants, coloring each control. Error messages are appended to
    ''' l_DateError; only bt_CheckCount_Click clears the text first.
    ''' </summary>
    Private Sub Changed_CheckDate_s_e()
        Dim d1, d2 As Date

        If init_flg Then Return

        d1 = i_CheckDate_s.GetDateMin
        d2 = i_CheckDate_e.GetDateMax
        l_DateError.Visible = False

        If JboxV5R2_Lib.DataMinConst1 <= d1 And d1 <= JboxV5R2_Lib.DataMaxConst1 Then
            Date_s = d1.ToString("yyyy/MM/dd 00:00:00")
            i_CheckDate_s.BckClr(System.Drawing.SystemColors.Window)
        Else
            Date_s = ""
            i_CheckDate_s.BckClr(System.Drawing.Color.LightPink)
            l_DateError.Text += "開始日付が正しくありません。1800/01/01から2100/12/31の範囲で指定して下さい。" + vbCrLf
            l_DateError.Visible = True
        End If

        If JboxV5R2_Lib.DataMinConst1 <= d2 And d2 <= JboxV5R2_Lib.DataMaxConst1 Then
            Date_e = d2.ToString("yyyy/MM/dd 23:59:59")
            i_CheckDate_e.BckClr(System.Drawing.SystemColors.Window)
        Else
            Date_e = ""
            i_CheckDate_e.BckClr(System.Drawing.Color.LightPink)
            l_DateError.Text += "終了日付が正しくありません。1800/01/01から2100/12/31の範囲で指定して下さい。" + vbCrLf
            l_DateError.Visible = True
        End If
    End Sub

    Private Sub bt_CheckCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CheckCount.Click
        ' Clears earlier date messages, so this pass shows only current errors.
        l_DateError.Text = ""
        Changed_CheckDate_s_e()
        If ((Date_s.Length > 0) And (Date_e.Length > 0)) Then
            If (Date_s > Date_e) Then
                Dim w As String
                w = Date_s : Date_s = Date_e : Date_e = w
            End If
        End If
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' ReadOldListarea builds its own bounds from the date controls, not from Date_s and
        ' Date_e.
        ReadOldListarea(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        Check_Count_now()
    End Sub

    Private Sub cb_unknown_bt_on_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_unknown_bt_on.CheckedChanged
        ' The bulk "unknown" button is hidden until this checkbox is ticked.
        If (cb_unknown_bt_on.Checked = True) Then
            bt_unknown.Visible = True
        Else
            bt_unknown.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Marks every item in the population that does not pass the checked test as unknown
    ''' (m30_unknownflg=2) with today's date. It runs only when the remaining-count label holds a
    ''' number above 0, and the form is disabled while it runs.
    ''' </summary>
    Private Sub bt_unknown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_unknown.Click
        Dim Command As System.Data.SqlClient.SqlCommand
        Dim comm As String
        Dim SQL_Con As System.Data.SqlClient.SqlConnection
        Dim wh1, wh2, w As String
        Dim nowdate As String = Today.ToString("yyyy/MM/dd")

        If ((l_BookCount_Left.Text.Length > 0) AndAlso CInt(l_BookCount_Left.Text) > 0) Then
            Me.Enabled = False
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            Call Changed_CheckDate_s_e()
            If ((Date_s.Length > 0) And (Date_e.Length > 0)) Then
                If (Date_s > Date_e) Then
                    w = Date_s : Date_s = Date_e : Date_e = w
                End If
            End If
            If ((Date_s.Length > 0) And (Date_e.Length > 0)) Then
                wh1 = Make_wh1()
                wh2 = Make_wh2()

                SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                SQL_Con.Open()

                ' Uses the same wh1 and wh2 as Check_Count_now, so with unchanged data the rows
                ' updated equal the remaining count shown, for example 250.
                comm = "UPDATE m30_collection SET m30_unknownflg=2,m30_unknownday='" + nowdate + "' WHERE (" + wh1 + ")AND NOT(" + wh2 + ")"
                Command = New System.Data.SqlClient.SqlCommand(comm, SQL_Con)
                Command.ExecuteNonQuery()
                Command.Dispose()

                SQL_Con.Close()
                SQL_Con.Dispose()
            End If
            Me.Cursor = Windows.Forms.Cursors.Default
            Me.Enabled = True

        Else
            MsgBox("対象となる蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書点検")
        End If

    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        ' Explains that the new-book option covers items that were new at some point during the
        ' period, not items that are new now.
        MsgBox("「新着を点検とする」とは、「指定期間内」に新着本であった期間があるという意味です。" + vbCrLf + _
        "現時点で新着本であるという事ではありませんのでご注意ください。", , "新着説明")
    End Sub

    Private Sub bt_SaveDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SaveDate.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection

        SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' Stores both bounds for Init2 to reload at the next start. Both values come from
        ' GetDateMin of their controls.
        JboxV5R2_Lib.Write_m13_library_SystemValue_datetime(SQL_Con, "m13_checkstart", i_CheckDate_s.GetDateMin)
        JboxV5R2_Lib.Write_m13_library_SystemValue_datetime(SQL_Con, "m13_checkend", i_CheckDate_e.GetDateMin)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    Private Sub bt_ClearDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ClearDate.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection

        SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' Clears both controls and stores whatever their GetDateMin then returns.
        i_CheckDate_s.clear()
        i_CheckDate_e.clear()

        JboxV5R2_Lib.Write_m13_library_SystemValue_datetime(SQL_Con, "m13_checkstart", i_CheckDate_s.GetDateMin)
        JboxV5R2_Lib.Write_m13_library_SystemValue_datetime(SQL_Con, "m13_checkend", i_CheckDate_e.GetDateMin)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    Private Sub bt_Help_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help.Click
        ' Each help button opens its own page through JboxV5R2_Help.HelpWinOpen.
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken01.html")
    End Sub

    Private Sub bt_Help_01_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help_01.Click
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken05.html")
    End Sub

    Private Sub bt_Help_02_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help_02.Click
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken04.html")
    End Sub

    Private Sub bt_Help_03_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help_03.Click
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken03_s01.html")
    End Sub

    Private Sub bt_Help_04_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help_04.Click
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken03_s02.html")
    End Sub

    Private Sub bt_Help_05_Click(sender As System.Object, e As System.EventArgs) Handles bt_Help_05.Click
        Call JboxV5R2_Help.HelpWinOpen("m3_tenken02.html")
    End Sub
End Class
