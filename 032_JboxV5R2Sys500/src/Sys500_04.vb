' Shows library users stored in the m22_user table, grouped by grade and class tabs, and lets the
' operator add, change or delete one user from an input area. Init2 loads system values and master
' tables, then builds the grade tabs; the first grade builds its class tabs, and the first class
' runs DispClassMember. DispClassMember reads that class's users into the 1-based m22_user_datas
' array, sizes the scroll bar and fills a fixed grid of labels from the scroll offset. Clicking a
' grid cell loads that user into the input area. The buttons validate, write to the database, then
' reselect the remembered grade and class and redisplay it. Initializeing_List is shared by every
' tab and scroll handler and mutes them while tabs are rebuilt.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Public Class Sys500_04
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Required length of a user code, read from the system value "m13_userflg01" during Init2.
    ''' Until then it is -1, which no text length can equal, so the code field always fails
    ''' validation and bt_new stays disabled.
    ''' </summary>
    Private lc_m22_code_length As Integer = -1
    ''' <summary>
    ''' Background of an input box that passes CheckInputValueCheck_SetupBackColor; BackColor_Error
    ''' marks a box that fails.
    ''' </summary>
    Private BackColor_Normal As Color = Color.FromArgb(254, 254, 254)
    Private BackColor_Error As Color = Color.FromArgb(255, 192, 192)

    ''' <summary>
    ''' Users of the displayed class. Slot 0 is never filled: rows sit at indexes 1 to m22_count, in
    ''' the order of the SELECT (attendance number, then code).
    ''' </summary>
    Private m22_user_datas() As m22_user_def
    ''' <summary>
    ''' m22_count is the number of rows actually stored; m22_count_MAX is the count query's result
    ''' and caps how many rows the read loop keeps.
    ''' </summary>
    Private m22_count As Integer = 0
    Private m22_count_MAX As Integer = 0

    Private DataBc(2) As Color
    ''' <summary>
    ''' TableTitleName, TableTileWidth and TableDataAlign are parallel per-column arrays; index i
    ''' describes column i of TableTitle and of every TableDatas row.
    ''' </summary>
    Private TableTitleName() As String = {"状態", "利用者番号", "出席番号", "性別", "名前", "ヨミ", "利用者グループ", "備考"}
    ''' <summary>
    ''' A width of 0 or less means "fill the rest of the row". With the first seven widths summing
    ''' to 690 and 1-pixel gaps, x reaches 698, so in a 900-pixel list the last column gets 900 - 16
    ''' - 1 - 698 = 185 pixels.
    ''' </summary>
    Private TableTileWidth() As Integer = {60, 90, 60, 40, 160, 160, 120, -1}
    Private TableDataAlign() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft}
    ''' <summary>
    ''' Number of columns every row loop walks. It must match the length of the three column arrays
    ''' above.
    ''' </summary>
    Private Const TitleCount As Integer = 8
    Private TableTitle(8) As Label
    ''' <summary>
    ''' Grid cells indexed (row, column). MakeUserListDatas, ClearUserListDatas and
    ''' DispUserListDatas walk rows 0 to 12, and columns 0 to TitleCount - 1.
    ''' </summary>
    Private TableDatas(14, 8) As Label

    Private pnl_Lst_height As Integer
    ''' <summary>
    ''' Rows of height the list panel is sized for. It is also the scroll bar's LargeChange and sets
    ''' the point at which ScrollCheck enables scrolling.
    ''' </summary>
    Private Const pnl_Lst_DispMax As Integer = 14
    Private pnl_Scrl_width As Integer = 16
    ''' <summary>
    ''' Replaced by lb_TitleBack.Height in DispClassMember_InitTable before the list panel is built,
    ''' so the designer label sets the row height.
    ''' </summary>
    Private pnl_Text_Height As Integer = 16
    ''' <summary>
    ''' Re-entry guard for Scrl_Scroll, so a redraw that raises another scroll event is not nested.
    ''' </summary>
    Private ScrlBar_Active As Boolean = False

    Private l_Error001 As New Label
    Private l_Error002 As New Label
    ''' <summary>
    ''' Built once, on the first DispClassMember_InitTable call, and kept for the control's
    ''' lifetime. It travels with pnl_Ud from one class page to the next.
    ''' </summary>
    Private pnl_Lst As Panel = Nothing
    Private WithEvents pnl_Scrl As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' pnl_Ud holds the list and scroll bar and is moved into whichever class page is shown. pnl_Cl
    ''' is laid over the grade tabs and holds the real class tab control. pnl_Cl_w and
    ''' Cl_TabControl_w are the placeholders inside the grade page that pnl_Cl copies its position
    ''' and size from.
    ''' </summary>
    Private pnl_Ud As New Panel
    Private pnl_Cl As New Panel
    Private pnl_Cl_w As New Panel
    Private Cl_TabControl As New TabControl
    Private Cl_TabControl_w As New TabControl

    ''' <summary>
    ''' True from construction until Init2 finishes, and again while the filter checkboxes rebuild
    ''' the tabs. While it is True the tab-selection and scroll handlers do nothing.
    ''' </summary>
    Private Initializeing_List As Boolean = True

    ''' <summary>
    ''' Grade and class last shown by DispClassMember. Handlers copy these before a rebuild, because
    ''' the rebuild itself calls DispClassMember and overwrites them.
    ''' </summary>
    Private cur_m01_code As Integer = -1
    Private cur_m02_code As Integer = -1

    '-------------------------------------------------------------------------------
    '　利用者データ
    '-------------------------------------------------------------------------------
    Private Class m22_user_def
        Friend m22_define As Boolean
        Friend m22_code As String
        Friend m22_m14_code As Integer
        Friend m22_m01_code As Integer
        Friend m22_m02_code As Integer
        Friend m22_number As Integer
        Friend m22_sex As Integer
        Friend m22_name As String
        Friend m22_namey As String
        Friend m22_info As String
        Friend m22_validflg As Integer
        Friend m22_graduationflg As Integer
        ''' <summary>
        ''' Holds the m22_update column. Only its year is read back, in DispUserDetail, as the
        ''' entrance year.
        ''' </summary>
        Friend m22_mastupdime As DateTime
    End Class

    ''' <summary>
    ''' InitializeComponent must run before Init2, because Init2 reads designer controls such as
    ''' lb_DataBack0, cb_DispGraduation and the tab control. Init2 opens database connections, so
    ''' constructing this control needs the database to be reachable; errors from that propagate to
    ''' whoever creates it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        Init2()
    End Sub

    'システム値の読込
    Private Sub Read_m13_library_SystemValue(ByRef SQL_Con As SqlConnection)
        ' Setup_DispTitle, CheckInputValueCheck_SetupBackColor and i_m22_code_TextChanged all
        ' compare against this value.
        lc_m22_code_length = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
    End Sub

    'リーダーから利用者データを１件読込
    Private Sub ReadUserData_FromRdr(ByRef Rdr As SqlDataReader, ByRef m22_user_def_w As m22_user_def)
        ' Reads one row by ordinal. Positions 0 to 11 must follow the column list of the second
        ' SELECT in ReadUserDatas_i_m01_code_i_m02_code (code, m14, m01, m02, number, sex, name,
        ' reading, validflg, graduationflg, info, update). GetSqlInt16 expects smallint columns,
        ' and .Value throws SqlNullValueException on a database NULL.
        Dim i As Integer

        ' A fresh object goes into the ByRef parameter, so the caller's array slot receives it
        ' rather than a shared instance.
        m22_user_def_w = New m22_user_def
        i = 0
        m22_user_def_w.m22_code = Rdr.GetSqlString(i).Value
        i += 1
        m22_user_def_w.m22_m14_code = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_m01_code = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_m02_code = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_number = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_sex = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_name = Rdr.GetSqlString(i).Value
        i += 1
        m22_user_def_w.m22_namey = Rdr.GetSqlString(i).Value
        i += 1
        m22_user_def_w.m22_validflg = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_graduationflg = Rdr.GetSqlInt16(i).Value
        i += 1
        m22_user_def_w.m22_info = Rdr.GetSqlString(i).Value
        i += 1
        m22_user_def_w.m22_mastupdime = Rdr.GetSqlDateTime(i).Value
        i += 1
    End Sub

    '学年・クラス内の利用者データを読込
    Private Sub ReadUserDatas_i_m01_code_i_m02_code(ByVal i_m01_code As Integer, ByVal i_m02_code As Integer)
        ' Runs two queries on one connection. A count query sizes the array first, then the row
        ' query fills it. Both queries use the same FROM and WHERE text, so they see the same
        ' filter.
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Rdr As SqlDataReader = Nothing
        Dim sqlstr As String
        Dim sq_opt As String
        Dim sq_from As String

        sq_opt = ""
        ' With the checkbox off, only rows whose flag is 0 are listed. With it on, the condition
        ' is dropped and every flag value is listed. cb_DispGraduation works the same way on
        ' m22_graduationflg.
        If Not cb_DispValid.Checked Then
            sq_opt &= " AND m22_validflg=0 "
        End If
        If Not cb_DispGraduation.Checked Then
            sq_opt &= " AND m22_graduationflg=0 "
        End If

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' The grade and class codes are integers placed into the text directly. The placeholder
        ' code -1 from an empty tab is placed as is.
        sq_from = " FROM m22_user WHERE m22_m01_code=" & i_m01_code.ToString & " AND m22_m02_code=" & i_m02_code.ToString & sq_opt

        sqlstr = "SELECT count(m22_code)" & sq_from
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Rdr = SQL_Com.ExecuteReader
        If SQL_Rdr.Read Then
            m22_count_MAX = SQL_Rdr.GetSqlInt32(0).Value
        Else
            m22_count_MAX = 0
        End If
        SQL_Rdr.Close()
        SQL_Com.Dispose()

        ' Allocates indexes 0 to count + 1. For example, a count of 3 gives slots 0 to 4, and rows
        ' go into 1 to 3.
        ReDim m22_user_datas(m22_count_MAX + 1)

        sqlstr = "SELECT m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,m22_namey,m22_validflg,m22_graduationflg,m22_info,m22_update" & sq_from & " ORDER BY m22_number,m22_code"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Rdr = SQL_Com.ExecuteReader
        m22_count = 0
        While SQL_Rdr.Read
            ' Rows beyond the earlier count, for example ones inserted between the two queries,
            ' are read but not stored, so the array cannot be overrun.
            If m22_count < m22_count_MAX Then
                m22_count += 1
                ' An array element passed ByRef is written back, so the new object lands in
                ' m22_user_datas(m22_count).
                ReadUserData_FromRdr(SQL_Rdr, m22_user_datas(m22_count))
            End If
        End While
        SQL_Rdr.Close()
        SQL_Com.Dispose()

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    '貸出・返却・予約の実績件数
    Private Function check_m22_in_dxx(ByVal m22_code As String) As Integer
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Rdr As SqlDataReader = Nothing
        Dim sqlstr As String
        Dim result As Integer

        result = 0
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        sqlstr = "SELECT count(d01_code) FROM d01_lend WHERE d01_m22_code=@m22_code"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", m22_code)
        SQL_Rdr = SQL_Com.ExecuteReader
        If SQL_Rdr.Read Then
            result += SQL_Rdr.GetSqlInt32(0).Value
        End If
        SQL_Rdr.Close()
        SQL_Com.Dispose()

        sqlstr = "SELECT count(d02_code) FROM d02_return WHERE d02_m22_code=@m22_code"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", m22_code)
        SQL_Rdr = SQL_Com.ExecuteReader
        If SQL_Rdr.Read Then
            result += SQL_Rdr.GetSqlInt32(0).Value
        End If
        SQL_Rdr.Close()
        SQL_Com.Dispose()

        sqlstr = "SELECT count(d03_code) FROM d03_reserve WHERE d03_m22_code=@m22_code"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", m22_code)
        SQL_Rdr = SQL_Com.ExecuteReader
        If SQL_Rdr.Read Then
            result += SQL_Rdr.GetSqlInt32(0).Value
        End If
        SQL_Rdr.Close()
        SQL_Com.Dispose()

        SQL_Con.Close()
        SQL_Con.Dispose()
        Return result
    End Function

    '備考を一覧表示用に変換
    Private Function str_m22_info(ByVal m22_info As String) As String
        ' CR becomes a space and LF is dropped, so a CRLF pair turns into one space and the note
        ' stays on one grid line. For example, "a" CR LF "b" becomes "a b".
        Return m22_info.Replace(vbCr, " ").Replace(vbLf, "")
    End Function

    '状態の表示文字列
    Private Function str_m22_graduationflg_validflg(ByVal m22_graduationflg As Integer, ByVal m22_validflg As Integer) As String
        ' The valid flag is checked first, so a user with both flags set (1, 1) shows "無効". A user
        ' with validflg 0 and graduationflg 1 shows "停止".
        If m22_validflg > 0 Then
            Return "無効"
        ElseIf m22_graduationflg > 0 Then
            Return "停止"
        Else
            Return "有効"
        End If
    End Function

    '備考を保存用に変換
    Private Function conv_m22_info(ByVal m22_info As String) As String
        ' Backslashes are doubled before CR becomes "\N". In the other order, the backslash of
        ' each new "\N" would be doubled as well. For example, the text a\b, CRLF, c is stored as
        ' "a\\b\Nc".
        Return m22_info.Replace("\", "\\").Replace(vbCr, "\N").Replace(vbLf, "")
    End Function

    '保存用の備考を入力用に戻す
    Private Function unconv_m22_info(ByVal m22_info As String) As String
        ' Only the two escapes conv_m22_info writes, "\\" and "\N", are turned back, left to right.
        Return System.Text.RegularExpressions.Regex.Replace(m22_info, "\\([\\N])", Function(m) If(m.Groups(1).Value = "N", vbCrLf, "\"))
    End Function

    '一覧のタイトルを１つ作成
    Private Sub MakeUserListTitle1(ByRef pnl As Panel, ByRef lb As Label, ByVal ttl As String, ByRef w As Integer, ByRef h As Integer, ByRef x As Integer, ByRef y As Integer, ByVal wall As Integer)
        ' Places one title label at (x, y) and moves x past it plus a 1-pixel gap. The widths
        ' array element is passed ByRef, so a computed fill width is written back into
        ' TableTileWidth.
        lb = New Label
        lb.Location = New Point(x, y)
        ' A width of 0 or less stretches the label to one pixel short of wall, the list width
        ' minus the scroll bar.
        If w <= 0 Then
            w = wall - 1 - x
        End If
        lb.Size = New Size(w, h)
        lb.TextAlign = ContentAlignment.MiddleCenter
        lb.Text = ttl
        lb.BackColor = lb_TitleBack.BackColor
        pnl.Controls.Add(lb)
        lb.BringToFront()
        x += w + 1
    End Sub

    '一覧のデータ欄を１つ作成
    Private Sub MakeUserListdata1(ByRef pnl As Panel, ByRef lb As Label, ByVal tl As Label, ByVal l As Integer, ByRef y As Integer)
        ' The row index goes into Tag, where lb_Click reads it back. Position X and size are
        ' copied from the title label of the same column, so cells line up under their titles.
        lb = New Label
        lb.Tag = l
        lb.Location = New Point(tl.Location.X, y)
        lb.Size = tl.Size
        lb.TextAlign = ContentAlignment.MiddleLeft
        lb.Text = ""
        lb.BackColor = lb_DataBack1.BackColor
        pnl.Controls.Add(lb)
        lb.BringToFront()
        ' Every cell shares lb_Click, so clicking any column of a row selects the same user.
        AddHandler lb.Click, AddressOf lb_Click
    End Sub

    '一覧のデータ欄を１つクリア
    Private Sub ClearUserListdata1(ByRef lb As Label)
        ' Hides the cell and drops the hand cursor. DispUserListDatas1Elem reverses both.
        lb.Text = ""
        lb.BackColor = lb_DataBack1.BackColor
        lb.Visible = False
        lb.Cursor = Cursors.Default
    End Sub

    '一覧のデータ欄を１行作成
    Private Sub MakeUserListdata1Line(ByRef pnl As Panel, ByRef lbs(,) As Label, ByVal l As Integer, ByRef tls() As Label, ByRef y As Integer)
        Dim i As Integer

        For i = 0 To TitleCount - 1
            MakeUserListdata1(pnl, lbs(l, i), tls(i), l, y)
        Next
    End Sub

    '一覧のデータ欄を１行クリア
    Private Sub ClearUserListdata1Line(ByRef lbs(,) As Label, ByVal l As Integer)
        Dim i As Integer

        For i = 0 To TitleCount - 1
            ClearUserListdata1(lbs(l, i))
        Next
    End Sub

    '一覧のタイトルを作成
    Private Sub MakeUserListTitle(ByRef List_Pnl As Panel)
        ' Titles start at (1, 1). The right edge passed in excludes the scroll bar width, so the
        ' last column stops before the scroll bar.
        Dim i As Integer
        Dim x As Integer = 1
        Dim y As Integer = 1

        For i = 0 To TableTitleName.Length - 1
            MakeUserListTitle1(List_Pnl, TableTitle(i), TableTitleName(i), TableTileWidth(i), pnl_Text_Height, x, y, List_Pnl.Width - pnl_Scrl_width)
        Next
    End Sub

    '一覧のデータ欄を作成
    Private Sub MakeUserListDatas(ByRef List_Pnl As Panel)
        Dim i As Integer
        ' Data rows start 1 pixel under the titles and each is pnl_Text_Height + 1 tall. With a
        ' 16-pixel title at y = 1, the first row is at y = 18 and the next at 35.
        Dim y As Integer = TableTitle(0).Location.Y + TableTitle(0).Height + 1

        For i = 0 To 12
            MakeUserListdata1Line(List_Pnl, TableDatas, i, TableTitle, y)
            y += pnl_Text_Height + 1
        Next
    End Sub

    '一覧のデータ欄をクリア
    Private Sub ClearUserListDatas()
        Dim i As Integer

        For i = 0 To 12
            ClearUserListdata1Line(TableDatas, i)
        Next
    End Sub

    ''' <summary>
    ''' Fills one cell and makes it visible and clickable. Column alignment is set on every fill,
    ''' because MakeUserListdata1 creates cells with MiddleLeft.
    ''' </summary>
    Private Sub DispUserListDatas1Elem(ByVal lb As Label, ByVal al As ContentAlignment, ByVal str As String)
        lb.Text = str
        lb.TextAlign = al
        lb.Visible = True
        lb.Cursor = Cursors.Hand
    End Sub

    '一覧に利用者データを表示
    Private Sub DispUserListDatas()
        ' Shows the rows starting at the scroll value. Grid row i shows array entry i + top + 1,
        ' because the array is 1-based; with top = 5, grid row 0 shows m22_user_datas(6). Rows
        ' with no user behind them are not touched here; DispClassMember clears the whole grid
        ' before its first fill.
        Dim i As Integer
        Dim w_top As Integer
        Dim w_user As m22_user_def

        w_top = pnl_Scrl.Value
        For i = 0 To 12
            If i + w_top < m22_count Then
                w_user = m22_user_datas(i + w_top + 1)
                DispUserListDatas1Elem(TableDatas(i, 0), TableDataAlign(0), str_m22_graduationflg_validflg(w_user.m22_graduationflg, w_user.m22_validflg))
                DispUserListDatas1Elem(TableDatas(i, 1), TableDataAlign(1), w_user.m22_code)
                ' An attendance number of 0 or below, which conv_m22_number produces from empty
                ' input, shows as "-".
                If w_user.m22_number > 0 Then
                    DispUserListDatas1Elem(TableDatas(i, 2), TableDataAlign(2), w_user.m22_number.ToString)
                Else
                    DispUserListDatas1Elem(TableDatas(i, 2), TableDataAlign(2), "-")
                End If
                DispUserListDatas1Elem(TableDatas(i, 3), TableDataAlign(3), JboxV5R2_Lib.Get_m22_sex_name(w_user.m22_sex))
                DispUserListDatas1Elem(TableDatas(i, 4), TableDataAlign(4), w_user.m22_name)
                DispUserListDatas1Elem(TableDatas(i, 5), TableDataAlign(5), w_user.m22_namey)
                DispUserListDatas1Elem(TableDatas(i, 6), TableDataAlign(6), JboxV5R2_Lib.Get_m14_name(w_user.m22_m14_code))
                DispUserListDatas1Elem(TableDatas(i, 7), TableDataAlign(7), str_m22_info(w_user.m22_info))
            End If
        Next
    End Sub

    '一覧表の初期化
    Private Sub DispClassMember_InitTable(ByVal m01_code As Integer, ByVal m02_code As Integer)
        ' Moves pnl_Ud into the class page whose Name equals m02_code. On the first call it also
        ' builds the list panel, scroll bar, titles and cells; on every call it blanks the grid.
        Dim i As Integer

        pnl_Ud.Location = New Point(0, 0)
        pnl_Ud.Dock = DockStyle.Fill
        pnl_Ud.BackColor = lb_PnlBack.BackColor

        For i = 0 To Cl_TabControl.TabCount - 1
            ' Page names are numeric codes set by New_CreateTabPageClass, including "0" and "-1".
            ' CInt throws on any other name.
            If CInt(Cl_TabControl.TabPages(i).Name) = m02_code Then
                pnl_Text_Height = lb_TitleBack.Height
                Cl_TabControl.TabPages(i).Controls.Add(pnl_Ud)
                If IsNothing(pnl_Lst) Then
                    pnl_Lst = New Panel
                    pnl_Lst.Location = New Point(0, 0)
                    pnl_Lst.Size = pnl_Ud.Size
                    pnl_Lst.BackColor = Color.LightSlateGray
                    ' The panel is pnl_Lst_DispMax rows of (height + 1) plus 1. With 16-pixel rows
                    ' that is 14 × 17 + 1 = 239 pixels.
                    pnl_Lst.Height = pnl_Lst_DispMax * (pnl_Text_Height + 1) + 1
                    pnl_Lst.Width = pnl_Ud.Width

                    pnl_Scrl = New VScrollBar
                    ' The scroll bar sits at the panel's right edge below the title row. It
                    ' belongs to pnl_Ud, not pnl_Lst, and lies over the strip the titles leave
                    ' free.
                    pnl_Scrl.Location = New Point(pnl_Lst.Width - pnl_Scrl_width, pnl_Text_Height)
                    pnl_Scrl.Name = "pnl_Scrl"
                    pnl_Scrl.Size = New Size(16, pnl_Lst.Height - pnl_Text_Height)
                    ' Stays disabled until ScrollCheck sees more users than fit.
                    pnl_Scrl.Enabled = False
                    pnl_Ud.Controls.Add(pnl_Scrl)

                    MakeUserListTitle(pnl_Lst)
                    MakeUserListDatas(pnl_Lst)
                End If
                ClearUserListDatas()
            End If
        Next
        pnl_Ud.BringToFront()
        ' On the first call this is where pnl_Lst gets its parent. Later calls add it to the same
        ' pnl_Ud, which has already been moved into the chosen page.
        pnl_Ud.Controls.Add(pnl_Lst)
    End Sub

    '-------------------------------------------------------------------------------
    '　クラス内の名簿情報を表示
    '-------------------------------------------------------------------------------
    Private Sub DispClassMember(ByVal m01_code As Integer, ByVal m02_code As Integer)
        ' The order matters. The table is set up first, because that creates pnl_Scrl. The users
        ' are read before ScrollCheck, which sizes the bar from m22_count. ScrollCheck resets
        ' Value to 0 before DispUserListDatas reads it.
        cur_m01_code = m01_code
        cur_m02_code = m02_code
        DispClassMember_InitTable(m01_code, m02_code)
        ReadUserDatas_i_m01_code_i_m02_code(m01_code, m02_code)
        ScrollCheck()
        DispUserListDatas()
    End Sub

    '詳細情報を入力エリアに表示
    Private Sub DispUserDetail(ByVal w_m22_code As String)
        ' Searches the loaded users by code; if a code appeared twice, the last match would win.
        ' Nothing changes when the code is not among them.
        Dim found As Boolean = False
        Dim i As Integer
        Dim w_user As m22_user_def = Nothing

        For i = 1 To m22_count
            If m22_user_datas(i).m22_code = w_m22_code Then
                found = True
                w_user = m22_user_datas(i)
            End If
        Next
        If found Then
            ' If assigning cb_grade.Text changes its selection, cb_grade_SelectedIndexChanged runs
            ' and refills cb_class, so cb_class has to be set after cb_grade.
            cb_grade.Text = JboxV5R2_Lib.Get_m01_name(w_user.m22_m01_code)
            cb_class.Text = JboxV5R2_Lib.Get_m02_name(w_user.m22_m02_code)
            i_m22_number.Text = w_user.m22_number.ToString
            cb_sex.Text = JboxV5R2_Lib.Get_m22_sex_name(w_user.m22_sex)
            cb_auth.Text = JboxV5R2_Lib.Get_m14_name(w_user.m22_m14_code)
            ' Assigning the code raises i_m22_code_TextChanged when the text differs. That handler
            ' disables bt_mod and bt_del, hides both messages and unchecks cb_del_f, so the button
            ' and message states must be set after this.
            i_m22_code.Text = w_user.m22_code
            ' i_m22_name_TextChanged overwrites the reading field, so the stored reading is
            ' assigned on the next line, after the name.
            i_m22_name.Text = w_user.m22_name
            i_m22_namey.Text = w_user.m22_namey
            i_m22_info.Text = unconv_m22_info(w_user.m22_info)
            ' The entrance choice is the year of the stored update date: year Y becomes the item
            ' "Y年04月～". A year outside the three prepared items is added to the list so it can be
            ' selected.
            Dim w_year As String = w_user.m22_mastupdime.Year.ToString & "年04月～"
            If Not cb_EntranceDay.Items.Contains(w_year) Then cb_EntranceDay.Items.Add(w_year)
            cb_EntranceDay.SelectedItem = w_year
            If w_user.m22_graduationflg = 0 Then
                c_m22_graduationflg0.Checked = True
            Else
                c_m22_graduationflg1.Checked = True
            End If
            If w_user.m22_validflg = 0 Then
                c_m22_validflg0.Checked = True
            Else
                c_m22_validflg1.Checked = True
            End If
            bt_new.Enabled = False
            bt_mod.Enabled = True
            ' A user whose valid flag is 0 can never be deleted here; l_msg_001 says so. For a
            ' user with the flag set, any lend, return or reserve history shows l_msg_002 and
            ' leaves bt_del enabled only if cb_del_f is already checked. With no history, deletion
            ' is enabled at once.
            If w_user.m22_validflg = 0 Then
                l_msg_001.Visible = True
                l_msg_002.Visible = False
                bt_del.Enabled = False
            Else
                l_msg_001.Visible = False
                l_msg_002.Visible = False
                If check_m22_in_dxx(w_user.m22_code) > 0 Then
                    l_msg_002.Visible = True
                    If cb_del_f.Checked Then
                        bt_del.Enabled = True
                    End If
                Else
                    bt_del.Enabled = True
                End If
            End If
        End If
    End Sub

    'スクロールバーの設定
    Private Sub ScrollCheck()
        ' With 13 users or fewer, all fit in the 13 grid rows, so the bar is disabled at 0.
        If m22_count <= pnl_Lst_DispMax - 1 Then
            pnl_Scrl.Enabled = False
            pnl_Scrl.Value = 0
        Else
            pnl_Scrl.Enabled = True
            pnl_Scrl.Value = 0
            pnl_Scrl.Minimum = 0
            ' WinForms lets Value reach Maximum - LargeChange + 1. With 20 users that is 20 - 14 +
            ' 1 = 7, and top 7 shows entries 8 to 20: exactly 13 rows ending at the last user.
            pnl_Scrl.Maximum = m22_count
            pnl_Scrl.SmallChange = 1
            pnl_Scrl.LargeChange = pnl_Lst_DispMax
        End If
    End Sub

    ''' <summary>
    ''' Only EndScroll redraws. The other event types match empty cases, so the grid updates once a
    ''' click or thumb drag has finished, not at each intermediate position.
    ''' </summary>
    Private Sub Scrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnl_Scrl.Scroll
        If Not Initializeing_List Then
            If Not ScrlBar_Active Then
                ScrlBar_Active = True
                Select Case e.Type
                    Case ScrollEventType.LargeDecrement
                    Case ScrollEventType.LargeIncrement
                    Case ScrollEventType.SmallDecrement
                    Case ScrollEventType.SmallIncrement
                    Case ScrollEventType.ThumbPosition
                    Case ScrollEventType.EndScroll
                        DispUserListDatas()
                End Select
                ScrlBar_Active = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Putting the list back at the top and redrawing comes first. The class combo is then refilled
    ''' for the selected grade.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        pnl_Scrl.Value = 0
        DispUserListDatas()
        JboxV5R2_Lib.SetupSelect_m02_class_ALL(cb_grade, cb_class)
    End Sub

    '選択肢のセットアップ
    Private Sub Setup_Selector()
        JboxV5R2_Lib.SetupSelect_m01_grade(cb_grade)
        JboxV5R2_Lib.SetupSelect_m22_sex(cb_sex)
        JboxV5R2_Lib.SetupSelect_m14_code(cb_auth)
    End Sub

    'クラスのタブを作成
    Private Sub New_CreateTabPageClass(ByVal m01_code As Integer)
        ' A negative grade code, from the placeholder grade tab, does nothing. Otherwise the class
        ' tabs are rebuilt for that grade and the first one is displayed.
        Dim m02_name As String
        Dim tp As TabPage

        If m01_code >= 0 Then
            ' pnl_Cl is a child of this control, laid over the grade tab's page area. Its position
            ' is the grade tab control's location plus the offset of the page holding pnl_Cl_w.
            ' pnl_Cl_w must already sit in a grade page; New_CreateTabPageGrade puts it there
            ' before calling this. Mono lays out a tab control's pages (and what is docked in
            ' them) only once the tab control has its window, which .NET makes when the page
            ' area is first needed; this first runs from the constructor, so it is made here.
            Dim w_handle As IntPtr = Gr_TabControl.Handle
            pnl_Cl.Location = New Point(Gr_TabControl.Location.X + pnl_Cl_w.Parent.Location.X, Gr_TabControl.Location.Y + pnl_Cl_w.Parent.Location.Y)
            pnl_Cl.Size = pnl_Cl_w.Size
            pnl_Cl.BringToFront()

            Cl_TabControl.TabPages.Clear()
            ' A class tab is made only for classes that have users in this grade.
            ' Each page is named before it is added: adding the first page selects it, and the
            ' selection handler reads the page's Name.
            For Each m02_name In JboxV5R2_Lib.Get_m02_name_list()
                If JboxV5R2_Lib.Get_m22_UserCount2(m01_code, m02_name) > 0 Then
                    tp = New TabPage
                    tp.Location = New Point(0, 0)
                    tp.Tag = Nothing
                    tp.Name = JboxV5R2_Lib.Get_m02_code(m02_name).ToString
                    tp.Text = m02_name
                    Cl_TabControl.Controls.Add(tp)
                End If
            Next
            ' The count taken with an empty class name decides whether a page named "0" is added
            ' after the named classes.
            If JboxV5R2_Lib.Get_m22_UserCount2(m01_code, "") > 0 Then
                tp = New TabPage
                tp.Location = New Point(0, 0)
                tp.Tag = Nothing
                tp.Name = "0"
                tp.Text = "クラス指定無し"
                Cl_TabControl.Controls.Add(tp)
            End If
            ' With no class pages, one page named "-1" is added, and DispClassMember then runs
            ' with class code -1.
            If Cl_TabControl.TabCount = 0 Then
                tp = New TabPage
                tp.Location = New Point(0, 0)
                tp.Tag = Nothing
                tp.Name = "-1"
                tp.Text = "在籍者のいるクラスありません"
                Cl_TabControl.Controls.Add(tp)
            End If
            pnl_Cl.Controls.Add(Cl_TabControl)
            Cl_TabControl.Dock = DockStyle.Fill
            ' Likewise, so that the class page, and pnl_Ud in it, has its size when the list is built.
            w_handle = Cl_TabControl.Handle
            ' Always shows the first class page after a rebuild, whatever class was selected
            ' before. Callers that need a different class reselect it afterwards.
            DispClassMember(m01_code, CInt(Cl_TabControl.TabPages(0).Name))
        End If
    End Sub

    '学年のタブを作成
    Private Sub New_CreateTabPageGrade()
        ' Adds a page for every grade name, whether or not it has users. A page named "0" is added
        ' only when grade 0 has users, and a "-1" page when there are none at all. Pages are named
        ' after they are added, which works because every caller runs this while
        ' Initializeing_List is True, so Gr_TabControl_SelectedIndexChanged ignores those changes.
        Dim m01_name As String
        Dim tp As TabPage

        Gr_TabControl.TabPages.Clear()
        For Each m01_name In JboxV5R2_Lib.Get_m01_name_list()
            tp = New TabPage
            tp.Location = New Point(0, 0)
            Gr_TabControl.Controls.Add(tp)
            tp.Tag = Nothing
            tp.Name = JboxV5R2_Lib.Get_m01_code(m01_name).ToString
            tp.Text = m01_name
        Next
        If JboxV5R2_Lib.Get_m22_UserCount_m01(0) > 0 Then
            tp = New TabPage
            tp.Location = New Point(0, 0)
            Gr_TabControl.Controls.Add(tp)
            tp.Tag = Nothing
            tp.Name = "0"
            tp.Text = "学年指定無し"
        End If
        If Gr_TabControl.TabCount = 0 Then
            tp = New TabPage
            tp.Location = New Point(0, 0)
            Gr_TabControl.Controls.Add(tp)
            tp.Tag = Nothing
            tp.Name = "-1"
            tp.Text = "在籍者のいる学年がありません"
        End If
        ' pnl_Cl_w is placed in the first grade page. It only marks the page area that
        ' New_CreateTabPageClass copies into pnl_Cl's location and size.
        Gr_TabControl.TabPages(0).Controls.Add(pnl_Cl_w)
        pnl_Cl_w.Dock = DockStyle.Fill
        pnl_Cl_w.Name = "pnl_Cl_w"
        New_CreateTabPageClass(CInt(Gr_TabControl.TabPages(0).Name))
    End Sub

    'エラー表示ラベルの初期化
    Private Sub Init2_err()
        ' Sets up two red bold labels with fixed Japanese texts.
        l_Error001.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        l_Error001.ForeColor = Color.FromArgb(192, 0, 0)
        l_Error001.Location = New Point(0, 0)
        l_Error001.Size = New Size(216, 24)
        l_Error001.Text = "該当学年に利用者はいません"

        l_Error002.Font = New Font("MS UI Gothic", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        l_Error002.ForeColor = Color.FromArgb(192, 0, 0)
        l_Error002.Location = New Point(0, 0)
        l_Error002.Size = New Size(216, 24)
        l_Error002.Text = "該当クラスに利用者はいません"

        ' l_msg_002 is put on l_msg_001's spot. DispUserDetail never shows both at once, so they
        ' share one place.
        l_msg_002.Location = l_msg_001.Location
    End Sub

    Private Sub Setup_DispTitle()
        ' The field caption includes the required code length, for example "利用者番号（8桁）" when the
        ' system value is 8.
        l_m22_code.Text = "利用者番号（" & lc_m22_code_length.ToString & "桁）"
    End Sub

    '登録年度の選択肢
    Private Sub Setup_cb_EntranceDay()
        ' Offers the previous, current and next school year, with each year starting in April. In
        ' January to March the school year is the previous calendar year: for calendar year Y in
        ' February, w_year = Y - 1, the items are Y - 2, Y - 1 and Y, and Y - 1 is selected.
        Dim w_date As DateTime = Today
        Dim w_year As Integer
        Dim w_month As Integer

        w_year = w_date.Year
        w_month = w_date.Month
        If w_month < 4 Then
            w_year -= 1
        End If
        cb_EntranceDay.Items.Clear()
        cb_EntranceDay.Items.Add((w_year - 1).ToString & "年04月～")
        cb_EntranceDay.Items.Add((w_year + 0).ToString & "年04月～")
        cb_EntranceDay.Items.Add((w_year + 1).ToString & "年04月～")
        cb_EntranceDay.SelectedIndex = 1
    End Sub

    'クラス表示パネルのセットアップ
    Private Sub Setup_pnl_Cl_w()
        ' Puts a placeholder tab control with one "-1" page into pnl_Cl_w, so the grade page looks
        ' like it holds class tabs. It then adds pnl_Cl to this control so the real class tabs can
        ' lie over it.
        Dim tp As TabPage

        pnl_Cl_w.Controls.Add(Cl_TabControl_w)
        Cl_TabControl_w.Dock = DockStyle.Fill
        Cl_TabControl_w.Location = New Point(0, 0)
        Cl_TabControl_w.Name = "Cl_TabControl"
        Cl_TabControl_w.BackColor = Color.Orange
        Cl_TabControl_w.BringToFront()
        ' The handler is wired to the real Cl_TabControl, not the placeholder. AddHandler is
        ' needed because that field is not declared WithEvents.
        AddHandler Cl_TabControl.SelectedIndexChanged, AddressOf Cl_TabControl_SelectedIndexChanged

        tp = New TabPage
        tp.Location = New Point(0, 0)
        Cl_TabControl_w.Controls.Add(tp)
        tp.Tag = Nothing
        tp.Name = "-1"
        tp.Text = "在籍者のいるクラスがありません"

        Me.Controls.Add(pnl_Cl)
    End Sub

    '初期化
    Private Sub Init2()
        ' Master data is loaded on one connection before any layout, because the tab and title
        ' builders read it. Setup_pnl_Cl_w must run before New_CreateTabPageGrade, since the class
        ' tab build positions pnl_Cl and needs the selection handler attached. Initializeing_List
        ' is cleared last, so selection events raised during the build are ignored.
        Dim SQL_Con As SqlConnection

        Init2_err()
        DataBc(0) = lb_DataBack0.BackColor
        DataBc(1) = lb_DataBack1.BackColor

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Read_m13_library_SystemValue(SQL_Con)
        JboxV5R2_Lib.Read_m01_grade(SQL_Con)
        JboxV5R2_Lib.Read_m02_class(SQL_Con)
        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)
        JboxV5R2_Lib.Read_m14_authuser(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        Setup_DispTitle()
        Setup_pnl_Cl_w()
        New_CreateTabPageGrade()
        Setup_Selector()
        Setup_cb_EntranceDay()
        Initializeing_List = False
    End Sub

    ''' <summary>
    ''' Disposing the control removes it from its parent and closes the screen; ProcessDialogKey
    ''' does the same for F12.
    ''' </summary>
    Private Sub Sys602Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys602Menu08.Click
        Me.Dispose()
    End Sub

    '-------------------------------------------------------------------------------
    '　詳細情報表示
    '-------------------------------------------------------------------------------
    Private Sub lb_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag holds the grid row. The user code shown in column 1 of that row is the key
        ' DispUserDetail searches by.
        Dim lb As Label = CType(sender, Label)
        Dim i As Integer = CInt(lb.Tag)
        DispUserDetail(TableDatas(i, 1).Text)
    End Sub

    '-------------------------------------------------------------------------------
    '　クラス内の名簿情報を再表示　
    '-------------------------------------------------------------------------------
    '再セットアップリストボックス(if initializing_list is false)
    Private Sub Reload_and_Redisp_ClassMember()

        ' Reads the grade and class codes from the selected tab names. Where no page is selected,
        ' -1 is used, and DispClassMember then finds no page and no users for it.
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        If Not Initializeing_List Then
            If Gr_TabControl.SelectedIndex >= 0 Then
                If Cl_TabControl.SelectedIndex >= 0 Then
                    sq_m01_code = CInt(Gr_TabControl.TabPages(Gr_TabControl.SelectedIndex).Name)
                    sq_m02_code = CInt(Cl_TabControl.TabPages(Cl_TabControl.SelectedIndex).Name)
                    DispClassMember(sq_m01_code, sq_m02_code)
                Else
                    sq_m01_code = CInt(Gr_TabControl.TabPages(Gr_TabControl.SelectedIndex).Name)
                    sq_m02_code = -1
                    DispClassMember(sq_m01_code, sq_m02_code)
                End If
            Else
                sq_m01_code = -1
                sq_m02_code = -1
                DispClassMember(sq_m01_code, sq_m02_code)
            End If
        End If
    End Sub

    '再セットアップリストボックス(if initializing_list is false)
    Private Sub Cl_TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Reload_and_Redisp_ClassMember()
    End Sub

    '再セットアップクラス(if initializing_list is false)
    Private Sub Gr_TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gr_TabControl.SelectedIndexChanged
        ' Choosing another grade rebuilds its class tabs and shows the first class.
        If Not Initializeing_List Then
            New_CreateTabPageClass(CInt(Gr_TabControl.TabPages(Gr_TabControl.SelectedIndex).Name))
        End If
    End Sub
    '---------------------------------------------------------------------
    '■グレード学年を選択する（見つかれば選択されます）
    '---------------------------------------------------------------------
    Private Function Gr_Select_m01_code(ByVal m01_code As Integer) As Boolean
        ' Selects the first grade page whose Name equals the code. Changing SelectedIndex raises
        ' Gr_TabControl_SelectedIndexChanged, which rebuilds the class tabs. Returns False if the
        ' grade no longer has a page, for example after a filter change.
        Dim i As Integer
        For i = 0 To Gr_TabControl.TabCount - 1
            If m01_code = CInt(Gr_TabControl.TabPages(i).Name) Then
                Gr_TabControl.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function
    '---------------------------------------------------------------------
    '■クラスを選択する（見つかれば選択されます）
    '---------------------------------------------------------------------
    Private Function Gr_Select_m02_code(ByVal m02_code As Integer) As Boolean
        ' The same search over the class pages. A change of selection runs
        ' Reload_and_Redisp_ClassMember through the handler attached in Setup_pnl_Cl_w.
        Dim i As Integer
        For i = 0 To Cl_TabControl.TabCount - 1
            If m02_code = CInt(Cl_TabControl.TabPages(i).Name) Then
                Cl_TabControl.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function


    '再セットアップグレード（すべて）(if initializing_list is false)
    Private Sub cb_DispAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DispValid.CheckedChanged
        ' Wired only to cb_DispValid. The current grade and class are copied first, because
        ' New_CreateTabPageGrade ends in DispClassMember, which overwrites cur_m01_code and
        ' cur_m02_code.
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        sq_m01_code = cur_m01_code
        sq_m02_code = cur_m02_code

        '利用者ファイル部分を再読込
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' The counts are reloaded with the new checkbox states before the tabs are rebuilt,
        ' because the tab builders decide which pages to add from them.
        Initializeing_List = True
        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)
        SQL_Con.Close()
        SQL_Con.Dispose()

        New_CreateTabPageGrade()
        JboxV5R2_Lib.SetupSelect_m02_class_ALL(cb_grade, cb_class)
        Initializeing_List = False

        ' With the flag cleared, reselecting raises the tab handlers, so the saved grade and class
        ' are shown again. The class is tried only if its grade still has a page.
        If Gr_Select_m01_code(sq_m01_code) Then
            Gr_Select_m02_code(sq_m02_code)
        End If
    End Sub

    '再セットアップグレード（停止含む）(if initializing_list is false)
    Private Sub cb_DispGraduation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DispGraduation.CheckedChanged
        ' Same steps as cb_DispAll_CheckedChanged, run when cb_DispGraduation changes.
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        sq_m01_code = cur_m01_code
        sq_m02_code = cur_m02_code

        '利用者ファイル部分を再読込
        Dim SQL_Con As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Initializeing_List = True
        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)
        SQL_Con.Close()
        SQL_Con.Dispose()

        New_CreateTabPageGrade()
        JboxV5R2_Lib.SetupSelect_m02_class_ALL(cb_grade, cb_class)
        Initializeing_List = False

        If Gr_Select_m01_code(sq_m01_code) Then
            Gr_Select_m02_code(sq_m02_code)
        End If
    End Sub

    '文字入力違反を探し、背景色の設定を行う
    Private Function CheckInputValueCheck_SetupBackColor() As Boolean
        ' Colours every field, not just the first failing one, and returns True when any field is
        ' invalid. Attendance number must be under 4 characters (at most 999). The code must be
        ' exactly lc_m22_code_length long. Name and reading may have up to 20 characters, and the
        ' note up to 180, counted before conv_m22_info adds escapes.
        Dim ret_err As Boolean
        ret_err = False

        If Me.i_m22_number.Text.Length < 4 Then
            Me.i_m22_number.BackColor = BackColor_Normal
        Else
            Me.i_m22_number.BackColor = BackColor_Error
            ret_err = True
        End If

        ' With a required length of 8, "1234567" and "123456789" both fail, and only an
        ' 8-character code passes.
        If Me.i_m22_code.Text.Length = lc_m22_code_length Then
            Me.i_m22_code.BackColor = BackColor_Normal
        Else
            Me.i_m22_code.BackColor = BackColor_Error
            ret_err = True
        End If

        If Me.i_m22_name.Text.Length <= 20 Then
            Me.i_m22_name.BackColor = BackColor_Normal
        Else
            Me.i_m22_name.BackColor = BackColor_Error
            ret_err = True
        End If

        If Me.i_m22_namey.Text.Length <= 20 Then
            Me.i_m22_namey.BackColor = BackColor_Normal
        Else
            Me.i_m22_namey.BackColor = BackColor_Error
            ret_err = True
        End If

        If Me.i_m22_info.Text.Length <= 180 Then
            Me.i_m22_info.BackColor = BackColor_Normal
        Else
            Me.i_m22_info.BackColor = BackColor_Error
            ret_err = True
        End If

        If ret_err Then
            Me.l_Inp_Err.Visible = True
        Else
            Me.l_Inp_Err.Visible = False
        End If
        Return (ret_err)
    End Function

    '入力時またの動作
    Private Sub i_m22_code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m22_code.KeyPress
        ' Lets through ASCII digits, letters, hyphen and backspace, and swallows every other typed
        ' key. Pasted text does not pass through KeyPress, but TextChanged still handles it.
        e.Handled = True
        If "0"c <= e.KeyChar And e.KeyChar <= "9"c Then
            e.Handled = False
        End If
        If "A"c <= e.KeyChar And e.KeyChar <= "Z"c Then
            e.Handled = False
        End If
        If "a"c <= e.KeyChar And e.KeyChar <= "z"c Then
            e.Handled = False
        End If
        If "-"c = e.KeyChar Then
            e.Handled = False
        End If
        If e.KeyChar = vbBack Then
            e.Handled = False
        End If
    End Sub
    Private Sub i_m22_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_code.TextChanged
        ' The converted text is written back. This raises TextChanged again only if the returned
        ' string differs from the current text.
        i_m22_code.Text = CvIMEv1.StrToHankaku(i_m22_code.Text)
        CheckInputValueCheck_SetupBackColor()
        ' bt_new depends only on the code length. Any edit of the code disables modify and delete
        ' and unchecks cb_del_f, so a user must be reloaded by clicking a row before it can be
        ' changed or deleted.
        If i_m22_code.Text.Length = lc_m22_code_length Then
            Me.bt_new.Enabled = True
        Else
            Me.bt_new.Enabled = False
        End If
        Me.bt_mod.Enabled = False
        Me.bt_del.Enabled = False
        Me.l_msg_001.Visible = False
        Me.l_msg_002.Visible = False
        cb_del_f.Checked = False
    End Sub
    Private Sub i_m22_number_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles i_m22_number.KeyPress
        ' Digits and backspace only; the length limit is enforced by the validation colouring, not
        ' here.
        e.Handled = True
        If "0"c <= e.KeyChar And e.KeyChar <= "9"c Then
            e.Handled = False
        End If
        If e.KeyChar = vbBack Then
            e.Handled = False
        End If
    End Sub
    Private Sub i_m22_number_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_number.TextChanged
        CheckInputValueCheck_SetupBackColor()
    End Sub
    Private Sub i_m22_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_name.TextChanged
        ' Every change to the name replaces the reading with CvIMEv1.uConvKataKana of the name, so
        ' a hand-edited reading is lost on the next name edit.
        i_m22_namey.Text = CvIMEv1.uConvKataKana(i_m22_name.Text)
        CheckInputValueCheck_SetupBackColor()
    End Sub
    Private Sub i_m22_namey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_namey.TextChanged
        CheckInputValueCheck_SetupBackColor()
    End Sub
    Private Sub i_m22_info_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m22_info.TextChanged
        CheckInputValueCheck_SetupBackColor()
    End Sub
    Private Sub c_m22_graduationflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m22_graduationflg0.CheckedChanged
    End Sub
    Private Sub c_m22_graduationflg1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_m22_graduationflg1.CheckedChanged
    End Sub
    Private Sub c_m22_validflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m22_validflg0.CheckedChanged
    End Sub
    Private Sub c_m22_validflg1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m22_validflg1.CheckedChanged
    End Sub


    '入力エリアクリア
    Private Sub ClearInputArea()
        ' Clearing the code raises its TextChanged, which disables all three buttons and hides the
        ' messages.
        Me.i_m22_code.Text = ""
        Me.i_m22_number.Text = ""
        Me.i_m22_name.Text = ""
        Me.i_m22_namey.Text = ""
        Me.c_m22_graduationflg0.Checked = True
        Me.c_m22_validflg0.Checked = True
        Me.i_m22_info.Text = ""
    End Sub

    '出席番号をコード化する
    Private Function conv_m22_number(ByVal str As String) As Integer
        ' A "0" is appended, non-digits are removed, and the result is integer-divided by 10, so
        ' empty input gives 0 instead of a CInt error. For example, "12" becomes "120" and then
        ' 12, and "" becomes "0" and then 0.
        Return CInt(System.Text.RegularExpressions.Regex.Replace((str & "0"), "[^0-9]", "")) \ 10
    End Function
    ''' <summary>
    ''' Maps a radio pair to a flag: 0 when the first button is checked, otherwise 1.
    ''' </summary>
    Private Function conv_checkflag0(ByVal chk0 As RadioButton) As Integer
        If chk0.Checked Then
            Return 0
        Else
            Return 1
        End If
    End Function

    '新規追加取り扱い
    Private Function db_m22_user_new(ByRef SQL_Con As SqlConnection) As Boolean
        ' Builds the column list and the value list side by side, so the Nth column matches the
        ' Nth value. Code fields come from the combo texts as numbers, and the text fields are
        ' parameters. Any exception leaves the result False, which the caller reports as a failed
        ' insert.
        Dim sqlstr As String
        Dim SQL_Com As SqlCommand
        Dim w_str As String
        Dim SQL_Cod As String
        Dim result As Boolean
        Dim i_m22_mastupdime As String

        result = False

        ' The first four characters of the chosen entrance item are its year, so the stored update
        ' time is 1 April of that year at midnight.
        i_m22_mastupdime = Mid(cb_EntranceDay.Text, 1, 4) & "/04/01 00:00:00"
        SQL_Cod = ""
        w_str = ""

        SQL_Cod &= " m22_code         "
        w_str &= " @m22_code"
        SQL_Cod &= ",m22_m14_code     "
        w_str &= ", " & code_m14_name(Me.cb_auth.Text).ToString
        SQL_Cod &= ",m22_m01_code     "
        w_str &= ", " & code_m01_name(Me.cb_grade.Text).ToString
        SQL_Cod &= ",m22_m02_code     "
        w_str &= ", " & code_m02_name(Me.cb_class.Text).ToString
        SQL_Cod &= ",m22_number       "
        w_str &= ", " & Me.conv_m22_number(Me.i_m22_number.Text).ToString
        SQL_Cod &= ",m22_sex          "
        w_str &= ", " & code_m22_sex(Me.cb_sex.Text).ToString
        SQL_Cod &= ",m22_name         "
        w_str &= ",@m22_name"
        SQL_Cod &= ",m22_namey        "
        w_str &= ",@m22_namey"
        SQL_Cod &= ",m22_validflg     "
        w_str &= ", " & conv_checkflag0(Me.c_m22_validflg0).ToString
        SQL_Cod &= ",m22_graduationflg"
        w_str &= ", " & conv_checkflag0(Me.c_m22_graduationflg0).ToString
        SQL_Cod &= ",m22_info         "
        w_str &= ",@m22_info"
        SQL_Cod &= ",m22_update       "
        w_str &= ",@m22_update"
        SQL_Cod &= ",m22_namekey      "
        w_str &= ",@m22_namekey"
        SQL_Cod &= ",m22_nameykey     "
        w_str &= ",@m22_nameykey"

        sqlstr = "INSERT INTO m22_user (" & SQL_Cod & ")VALUES(" & w_str & ")"
        Try
            SQL_Com = New SqlCommand(sqlstr, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
            SQL_Com.Parameters.AddWithValue("@m22_name", Me.i_m22_name.Text)
            SQL_Com.Parameters.AddWithValue("@m22_namey", Me.i_m22_namey.Text)
            SQL_Com.Parameters.AddWithValue("@m22_info", conv_m22_info(Me.i_m22_info.Text))
            SQL_Com.Parameters.AddWithValue("@m22_update", i_m22_mastupdime)
            SQL_Com.Parameters.AddWithValue("@m22_namekey", CvIMEv1.CnvSrchKey(Me.i_m22_name.Text))
            SQL_Com.Parameters.AddWithValue("@m22_nameykey", CvIMEv1.CnvSrchKey(Me.i_m22_namey.Text))
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            result = True
        Catch ex As Exception
        End Try
        Return result
    End Function

    '修正取り扱い
    Private Function db_m22_user_mod(ByRef SQL_Con As SqlConnection) As Boolean
        ' Writes the same fields as the insert, keyed by m22_code, which is never changed. The
        ' affected-row count is not checked, so True means only that no exception was raised.
        Dim sqlstr As String
        Dim SQL_Com As SqlCommand

        Dim result As Boolean
        Dim SQL_Cod As String
        Dim i_m22_mastupdime As String

        result = False

        i_m22_mastupdime = Mid(cb_EntranceDay.Text, 1, 4) & "/04/01 00:00:00"
        SQL_Cod = ""
        SQL_Cod &= " m22_m14_code     = " & code_m14_name(Me.cb_auth.Text).ToString
        SQL_Cod &= ",m22_m01_code     = " & code_m01_name(Me.cb_grade.Text).ToString
        SQL_Cod &= ",m22_m02_code     = " & code_m02_name(Me.cb_class.Text).ToString
        SQL_Cod &= ",m22_number       = " & Me.conv_m22_number(Me.i_m22_number.Text).ToString
        SQL_Cod &= ",m22_sex          = " & code_m22_sex(Me.cb_sex.Text).ToString
        SQL_Cod &= ",m22_name         =@m22_name"
        SQL_Cod &= ",m22_namey        =@m22_namey"
        SQL_Cod &= ",m22_validflg     = " & conv_checkflag0(Me.c_m22_validflg0).ToString
        SQL_Cod &= ",m22_graduationflg= " & conv_checkflag0(Me.c_m22_graduationflg0).ToString
        SQL_Cod &= ",m22_info         =@m22_info"
        SQL_Cod &= ",m22_update       =@m22_update"
        SQL_Cod &= ",m22_namekey      =@m22_namekey"
        SQL_Cod &= ",m22_nameykey     =@m22_nameykey"
        sqlstr = "UPDATE m22_user SET " & SQL_Cod & _
                 " WHERE m22_code =@m22_code"
        Try
            SQL_Com = New SqlCommand(sqlstr, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@m22_name", Me.i_m22_name.Text)
            SQL_Com.Parameters.AddWithValue("@m22_namey", Me.i_m22_namey.Text)
            SQL_Com.Parameters.AddWithValue("@m22_info", conv_m22_info(Me.i_m22_info.Text))
            SQL_Com.Parameters.AddWithValue("@m22_update", i_m22_mastupdime)
            SQL_Com.Parameters.AddWithValue("@m22_namekey", CvIMEv1.CnvSrchKey(Me.i_m22_name.Text))
            SQL_Com.Parameters.AddWithValue("@m22_nameykey", CvIMEv1.CnvSrchKey(Me.i_m22_namey.Text))
            SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            result = True
        Catch ex As Exception
        End Try
        Return result

    End Function

    '削除取り扱い
    Private Function db_m22_user_del(ByRef SQL_Con As SqlConnection) As Boolean
        Dim sqlstr As String
        Dim SQL_Com As SqlCommand
        Dim result As Boolean

        result = False

        ' Deleting first detaches the user's history. In loans, returns and reservations the user
        ' code is copied into the *_old column and then blanked, so the records stay but no longer
        ' point at a user. These three updates, like the DELETE below, act only when
        ' m22_validflg=1. No Try surrounds these statements, so a database error
        ' propagates to the caller.
        sqlstr = "UPDATE d01_lend    SET d01_m22_code_old=d01_m22_code,d01_m22_code='' WHERE d01_m22_code =@m22_code AND EXISTS (SELECT m22_code FROM m22_user WHERE m22_validflg=1 AND m22_code =@m22_code)"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sqlstr = "UPDATE d02_return  SET d02_m22_code_old=d02_m22_code,d02_m22_code='' WHERE d02_m22_code =@m22_code AND EXISTS (SELECT m22_code FROM m22_user WHERE m22_validflg=1 AND m22_code =@m22_code)"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sqlstr = "UPDATE d03_reserve SET d03_m22_code_old=d03_m22_code,d03_m22_code='' WHERE d03_m22_code =@m22_code AND EXISTS (SELECT m22_code FROM m22_user WHERE m22_validflg=1 AND m22_code =@m22_code)"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sqlstr = "DELETE FROM m22_user WHERE m22_validflg=1 AND m22_code =@m22_code"
        SQL_Com = New SqlCommand(sqlstr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", Me.i_m22_code.Text)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        ' Success is judged by whether the code still exists. A user with m22_validflg 0 is left
        ' untouched by the guarded statements, so that case returns False.
        If JboxV5R2_Lib.Check_m22_code_def(SQL_Con, Me.i_m22_code.Text) Then
            Return False
        Else
            Return True
        End If
    End Function


    '新規追加取り扱い
    Private Sub sub_m22_user_new()

        ' Result codes: 0 success, 1 code already used, 2 database failure, 99 invalid input. Each
        ' stage runs only while the result is still 0. The message is shown after the connection
        ' is closed.
        Dim SQL_Con As SqlConnection = Nothing
        Dim result As Integer

        result = 0
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        '文字入力違反を探し、背景色の設定を行う
        If result = 0 Then
            If CheckInputValueCheck_SetupBackColor() Then
                result = 99
            End If
        End If
        '重複チェック
        If result = 0 Then
            If JboxV5R2_Lib.Check_m22_code_def(SQL_Con, Me.i_m22_code.Text) Then
                result = 1
            End If
        End If
        'データベース操作
        If result = 0 Then
            If Not db_m22_user_new(SQL_Con) Then
                result = 2
            End If
        End If
        ' Runs whatever the outcome, so the user counts that decide which tabs are shown include
        ' any new row.
        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)

        SQL_Con.Close()
        SQL_Con.Dispose()

        Select Case result
            Case 0
                MsgBox("登録しました。")
                ' The input area is cleared only on success, so the operator can correct and retry
                ' after an error.
                ClearInputArea()
            Case 1
                MsgBox("利用者コードは既に使われています。登録を中止しました。")
            Case 2
                MsgBox("登録に失敗しました。再度登録をお願いします。")
            Case 99
                MsgBox("背景に色の付いた部分のデータが不適当です。")
        End Select
    End Sub

    '修正取り扱い
    Private Sub sub_m22_user_mod()

        ' Same staging as sub_m22_user_new, except that stage 1 requires the code to exist
        ' already.
        Dim SQL_Con As SqlConnection = Nothing
        Dim result As Integer

        result = 0
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        '文字入力違反を探し、背景色の設定を行う
        If result = 0 Then
            If CheckInputValueCheck_SetupBackColor() Then
                result = 99
            End If
        End If
        '重複チェック
        If result = 0 Then
            If Check_m22_code_def(SQL_Con, Me.i_m22_code.Text) = False Then
                result = 1
            End If
        End If
        'データベース操作
        If result = 0 Then
            If Not db_m22_user_mod(SQL_Con) Then
                result = 2
            End If
        End If

        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)

        SQL_Con.Close()
        SQL_Con.Dispose()

        Select Case result
            Case 0
                MsgBox("修正しました。")
                ClearInputArea()
            Case 1
                MsgBox("利用者コードが存在しません。修正を中止しました。")
            Case 2
                MsgBox("修正に失敗しました。再度修正をお願いします。")
            Case 99
                MsgBox("背景に色の付いた部分のデータが不適当です。")
        End Select
    End Sub

    '削除取り扱い
    Private Sub sub_m22_user_del()

        ' No input validation runs before deleting, so the result 99 cannot occur here.
        Dim SQL_Con As SqlConnection = Nothing
        Dim result As Integer

        result = 0

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        '重複チェック
        If result = 0 Then
            If Check_m22_code_def(SQL_Con, Me.i_m22_code.Text) = False Then
                result = 1
            End If
        End If
        'データベース操作
        If result = 0 Then
            If Not db_m22_user_del(SQL_Con) Then
                result = 2
            End If
        End If

        JboxV5R2_Lib.Read_m22_user_Count_opt(SQL_Con, cb_DispGraduation.Checked, cb_DispValid.Checked)

        SQL_Con.Close()
        SQL_Con.Dispose()

        Select Case result
            Case 0
                MsgBox("削除しました。")
                ClearInputArea()
            Case 1
                MsgBox("利用者コードが存在しません。削除を中止しました。")
            Case 2
                MsgBox("削除に失敗しました。再度削除をお願いします。")
        End Select
    End Sub

    ''' <summary>
    ''' The current grade and class are saved, the insert runs, then they are reselected.
    ''' Reload_and_Redisp_ClassMember is called explicitly because selecting a page that is already
    ''' selected raises no event and would not reread the users.
    ''' </summary>
    Private Sub bt_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_new.Click
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        sq_m01_code = cur_m01_code
        sq_m02_code = cur_m02_code

        sub_m22_user_new()

        If Gr_Select_m01_code(sq_m01_code) Then
            Gr_Select_m02_code(sq_m02_code)
            Reload_and_Redisp_ClassMember()
        End If
    End Sub

    ''' <summary>
    ''' Same save, reselect and reload sequence as bt_new_Click, around the modify.
    ''' </summary>
    Private Sub bt_mod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_mod.Click
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        sq_m01_code = cur_m01_code
        sq_m02_code = cur_m02_code

        sub_m22_user_mod()

        If Gr_Select_m01_code(sq_m01_code) Then
            Gr_Select_m02_code(sq_m02_code)
            Reload_and_Redisp_ClassMember()
        End If
    End Sub

    ''' <summary>
    ''' Same save, reselect and reload sequence as bt_new_Click, around the delete.
    ''' </summary>
    Private Sub bt_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del.Click
        Dim sq_m01_code As Integer
        Dim sq_m02_code As Integer

        sq_m01_code = cur_m01_code
        sq_m02_code = cur_m02_code

        sub_m22_user_del()

        If Gr_Select_m01_code(sq_m01_code) Then
            Gr_Select_m02_code(sq_m02_code)
            Reload_and_Redisp_ClassMember()
        End If
    End Sub

    ''' <summary>
    ''' Checking this box enables delete directly. Every edit of the code field unchecks it, which
    ''' disables delete again.
    ''' </summary>
    Private Sub cb_del_f_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_del_f.CheckedChanged
        If cb_del_f.Checked Then
            bt_del.Enabled = True
        Else
            bt_del.Enabled = False
        End If
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' F12 closes the screen, the same as clicking the menu label; every other key is reported
        ' goes to the base dialog key processing.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return (True)
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' Opens Sys500_04_FileOutput modally and disposes it once it closes.
    ''' </summary>
    Private Sub bt_FileOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_FileOutput.Click
        Dim win As Sys500_04_FileOutput
        win = New Sys500_04_FileOutput
        win.ShowDialog()
        win.Dispose()
    End Sub
End Class
