' A Windows Forms user control that shows one book record and places a reservation on it for a
' user. The full constructor opens one connection and reads system values. It then builds the
' label grid of book fields and fills it, along with the count of copies available for lending and
' the queue position a new reservation would take. Entering a user code runs Job_Reserve, which
' resolves the user, applies the eligibility and limit checks in order and writes the reservation.
' On success it refreshes the count labels the caller handed in, then the control disposes itself
' through RetrunToCall.
Imports JboxV5R2_Lib
Imports JboxV5R2_Lib3
Imports JboxV5R2_Lib9_m22

Public Class Sys200_01
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Library setting code from the caller; the -1 default remains only when the Boolean
    ''' constructor is used. It selects which m18 settings are read for the search flag and the
    ''' user-search button.
    ''' </summary>
    Dim Cur_m18_code As Integer = -1

    ''' <summary>
    ''' Label pairs built by New_AddDalaPanel: each even index holds a field caption and the next
    ''' odd index holds its value, e.g. 0/1 資料名, 2/3 著者名, up to 20/21 ＫＳＮＯ.
    ''' </summary>
    Dim BookData() As Label
    ''' <summary>
    ''' Line count for each value label, stored at the same odd index as in BookData and passed to
    ''' SetLabel when the text is filled in.
    ''' </summary>
    Dim BookDalaLine() As Integer
    Dim BookDataWidth As Integer
    Dim j23_code_val As Integer

    ''' <summary>
    ''' Set in read_SystemVar; zero shows and enables the user-search button, and any other value
    ''' hides it.
    ''' </summary>
    Dim m18_counter01 As Integer = 0
    ''' <summary>
    ''' Count labels owned by the calling screen. This control only writes their Text, in
    ''' ZousyoCountDisp after a successful reservation, and the keeping label may be Nothing.
    ''' </summary>
    Dim j23_bk_n_forlend As Label
    Dim j23_bk_n_lending As Label
    Dim j23_bk_n_reserve As Label
    Dim j23_bk_n_keeping As Label

    'Windowsフォーム デザイナで行われた設定
    Sub New(ByVal in_m18_code As Integer, ByVal j23_code As Integer, ByRef n_forlend As Label, ByRef n_lending As Label, ByRef n_reserve As Label, Optional ByRef n_keeping As Label = Nothing)
        InitializeComponent()
        Cur_m18_code = in_m18_code
        j23_code_val = j23_code

        j23_bk_n_forlend = n_forlend
        j23_bk_n_lending = n_lending
        j23_bk_n_reserve = n_reserve
        j23_bk_n_keeping = n_keeping

        ' One connection serves both the settings read and the initial display, and it is closed
        ' before the constructor returns. Each reservation attempt later opens its own.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SqlLog.SQL_Con_Open(SQL_Con)

        ' Must run before the visibility check below, because it is what sets m18_counter01.
        read_SystemVar(SQL_Con)

        If m18_counter01 = 0 Then
            SearchUserButtonBase.Visible = True
            SearchUserButton.Visible = True
            SearchUserButton.Enabled = True
        Else
            SearchUserButtonBase.Visible = False
            SearchUserButton.Visible = False
            SearchUserButton.Enabled = False
        End If

        DispYoyaku(SQL_Con)

        SQL_Con_Close(SQL_Con)
        SQL_Con_Dispose(SQL_Con)


    End Sub
    ''' <summary>
    ''' Builds only the designer components: no connection is opened, no book data is loaded and the
    ''' caller count labels stay Nothing, so ZousyoCountDisp needs the full constructor.
    ''' </summary>
    Sub New(ByVal dummy As Boolean)
        InitializeComponent()
        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

#Region "資料表示を作成"
    ''' <summary>
    ''' Builds the caption/value label grid inside PanelBookData from BookDataDef, where each
    ''' caption is followed by the number of text lines its value needs. Each row is 4 + (h - 4) *
    ''' lines high, with h the ttlDef height: with h = 20 a one-line row is 20 and the five-line
    ''' 内容細目 row is 84. k tracks the next row's top, one pixel below the previous row, and the panel
    ''' is finally resized to fit all eleven rows.
    ''' </summary>
    Private Sub New_AddDalaPanel()

        Dim BookDataDef As String() = {"資料名", "1", "著者名", "1", "副書名", "1", "シリーズ名", "1", "内容注記", "2", _
                                        "出版社名", "1", "出版年", "1", "内容細目", "5", _
                                        "ページ等・大きさ", "1", "ＩＳＢＮ", "1", "ＫＳＮＯ", "1"}

        Dim i, j, k, h, bw1, br1, bw2, br2 As Integer
        Dim x1, x2 As Integer
        Dim b_color As System.Drawing.Color
        Dim BookDataWidth As Integer

        bw1 = ttlDef.Width
        ' Value column width is the panel width less the caption width and small margins. The
        ' caption column starts at x = 2 and the value column one pixel to its right.
        BookDataWidth = PanelBookData.Width - 1 - bw1 - 2 - 2
        br1 = 2 : br2 = br1 + bw1 + 1
        k = 2

        b_color = ttlDef.BackColor

        h = ttlDef.Height

        ' Sized to the definition length (22), giving 23 slots; only indexes 0 to 21 are filled.
        ReDim BookData(BookDataDef.Length)
        ReDim BookDalaLine(BookDataDef.Length)


        For i = 0 To BookDataDef.Length - 1 Step 2
            ' The line-count entry is converted implicitly from String to Integer.
            j = BookDataDef(i + 1)
            x1 = 4 + ((h - 4) * j)

            'タイトル名ラベル
            BookData(i) = New Label
            BookData(i).Name = "BDT" + i.ToString
            BookData(i).TabIndex = 100 + i
            BookData(i).Size = New System.Drawing.Size(bw1, x1)
            BookData(i).Location = New System.Drawing.Point(br1, k)
            BookData(i).TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            BookData(i).BackColor = b_color
            BookData(i).Text = BookDataDef(i)
            PanelBookData.Controls.Add(BookData(i))

            'データ表示ラベル
            BookDalaLine(i + 1) = j
            BookData(i + 1) = New Label
            BookData(i + 1).Name = "BDV" + i.ToString
            BookData(i + 1).TabIndex = 101 + i
            BookData(i + 1).Size = New System.Drawing.Size(BookDataWidth, x1)
            BookData(i + 1).Location = New System.Drawing.Point(br2, k)
            BookData(i + 1).TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            BookData(i + 1).BackColor = b_color
            BookData(i + 1).Text = "dummy"
            PanelBookData.Controls.Add(BookData(i + 1))

            k = k + x1 + 1

        Next
        PanelBookData.Size = New System.Drawing.Size(PanelBookData.Width, k + 1)


    End Sub
#End Region
#Region "予約状況確認"
    ''' <summary>
    ''' Fills the control for j23_code_val. It builds the label grid, shows today's date, the count
    ''' of copies available for lending and the queue position. It then fills the book fields from
    ''' j23_book1, j23_book2, the author table and the chapter table in turn, on the same
    ''' connection, closing each reader before the next opens.
    ''' </summary>
    Private Sub DispYoyaku(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim sql_strs As String
        Dim rdrSQL_strs As SqlClient.SqlDataReader
        Dim cmdSQL_strs As SqlClient.SqlCommand
        Dim m30_code As Integer

        Dim NumForlend As Integer
        Dim NumLending As Integer
        Dim CountAll As Integer
        Dim BDataCnt As Integer = 0
        Dim retTextPage As String
        Dim retTextSize As String
        Dim retTextLargenes As String
        Dim retTextI10 As String

        Dim retLabelLI As String
        Dim jyuni As Integer
        Dim OutputString_b As String
        Dim jyuson_s As String
        Dim tmp_jyuni_s As String
        Dim tmp_writer_s As String
        Dim sh As SqlTypes.SqlString
        Dim wk_search_flg1 As String

        Dim OutputString_h_bc As String

        New_AddDalaPanel()
        yoyaku_date.Text = Format(Today, "yyyy/MM/dd")

        ' The m18 search flag selects which m30_search_flg1 value is counted: setting 0 filters on
        ' 1, and anything else filters on 2.
        If Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", Cur_m18_code) = 0 Then
            wk_search_flg1 = "1"
        Else
            wk_search_flg1 = "2"
        End If

        ' A copy counts as available when it is valid, not lent, not lost and has m30_remove below
        ' zero; the result is shown in yoyaku_forlend.
        NumForlend = DispYoyaku_get_sql_COUNT0(SQL_Con, _
                     "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_search_flg1=" + wk_search_flg1 + " And m30_j23_code = " + j23_code_val.ToString + " And m30_valid = 0 And m30_lendflg = 0 And m30_lossflg = 0 And m30_remove < 0")
        NumLending = DispYoyaku_get_sql_COUNT0(SQL_Con, _
                    "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_search_flg1=" + wk_search_flg1 + " And m30_j23_code = " + j23_code_val.ToString + " And m30_valid = 0 And m30_lendflg = 0 And m30_lossflg = 0 And m30_remove < 0 AND m30_code IN ( SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 AND d01_j23_code=" + j23_code_val.ToString + ")")

        ' Active reservations for this book. The position shown is one past this count, so with 3
        ' waiting the new reservation is shown as 4.
        CountAll = DispYoyaku_get_sql_COUNT0(SQL_Con, _
                 "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" + j23_code_val.ToString)

        yoyaku_forlend.Text = NumForlend.ToString
        yoyaku_jyuni.Text = (CountAll + 1).ToString


        Dim tmptxt(5) As String
        Dim Labesls As String
        Dim LabesL As String


        ' Clears every value label so fields with no matching row show blank instead of the
        ' "dummy" text set when the grid was built.
        BookData(1).Text = ""
        BookData(3).Text = ""
        BookData(5).Text = ""
        BookData(7).Text = ""
        BookData(9).Text = ""
        BookData(11).Text = ""
        BookData(13).Text = ""
        BookData(15).Text = ""
        BookData(17).Text = ""
        BookData(19).Text = ""
        BookData(21).Text = ""

        ' Only the main row (j23_ksno_code_sub = 0) is read. The column order here fixes the
        ' GetSqlString indexes used below.
        sql_strs = "SELECT j23_ksno_code,j23_bname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13 FROM j23_book1 WHERE j23_code='" + j23_code_val.ToString + "' AND j23_ksno_code_sub=0"
        cmdSQL_strs = SQL_Con_NewSqlCommand(sql_strs, SQL_Con)
        rdrSQL_strs = SQL_Con_ExecuteReader(cmdSQL_strs)
        If SQL_Con_rdrRead(rdrSQL_strs) Then
            sh = rdrSQL_strs.GetSqlString(5) : retTextI10 = sh.ToString
            ' When the 10-digit ISBN has more than 5 characters, both forms are shown with
            ' captions; otherwise only the 13-digit value is shown, without a caption.
            If retTextI10.Length > 5 Then
                retTextI10 = "ISBN10桁：" + retTextI10 + "  ISBN13桁：" + rdrSQL_strs.GetSqlString(6).ToString
            Else
                retTextI10 = rdrSQL_strs.GetSqlString(6).ToString
            End If
            SetLabel(BookData(1), rdrSQL_strs.GetSqlString(1).ToString, BookDalaLine(1))
            SetLabel(BookData(5), rdrSQL_strs.GetSqlString(2).ToString, BookDalaLine(5))
            SetLabel(BookData(7), rdrSQL_strs.GetSqlString(3).ToString, BookDalaLine(7))
            SetLabel(BookData(9), rdrSQL_strs.GetSqlString(4).ToString, BookDalaLine(9))
            SetLabel(BookData(19), retTextI10, BookDalaLine(19))
            SetLabel(BookData(21), rdrSQL_strs.GetSqlString(0).ToString, BookDalaLine(21))

        End If
        SQL_Con_rdrClose(rdrSQL_strs)

        'ページなど
        If j23_code_val > 0 Then

            ' Publisher and publication date go to their own rows, while page and size are joined
            ' into one text. E.g. page 200 with an empty size gives "   ページ：200", trimmed to
            ' "ページ：200"; if both are empty the row stays blank.
            sql_strs = "SELECT j23_pname,j23_pdate,j23_page,j23_size FROM j23_book2 WHERE j23_code=" + j23_code_val.ToString
            cmdSQL_strs = SQL_Con_NewSqlCommand(sql_strs, SQL_Con)
            rdrSQL_strs = SQL_Con_ExecuteReader(cmdSQL_strs)
            If SQL_Con_rdrRead(rdrSQL_strs) Then
                retTextLargenes = ""
                sh = rdrSQL_strs.GetSqlString(2) : retTextPage = sh.ToString
                sh = rdrSQL_strs.GetSqlString(3) : retTextSize = sh.ToString
                If retTextPage.Length > 0 Then
                    retTextLargenes = retTextLargenes + "   ページ：" + retTextPage
                End If
                If retTextSize.Length > 0 Then
                    retTextLargenes = retTextLargenes + "   大きさ：" + retTextSize
                End If
                retTextLargenes = retTextLargenes.Trim
                SetLabel(BookData(11), rdrSQL_strs.GetSqlString(0).ToString, BookDalaLine(11))
                SetLabel(BookData(13), rdrSQL_strs.GetSqlString(1).ToString, BookDalaLine(13))
                SetLabel(BookData(17), retTextLargenes, BookDalaLine(17))


            End If
            SQL_Con_rdrClose(rdrSQL_strs)
        End If

        '著者名
        If j23_code_val > 0 Then
            ' Authors are read in m24_line order and each is appended as "||name(division)".
            sql_strs = "SELECT m24_bookwriter.m24_m25_name,m36_writerdiv.m36_name " + _
                       "FROM m24_bookwriter INNER JOIN m36_writerdiv ON m24_bookwriter.m24_m36_code = m36_writerdiv.m36_code " + _
                       "WHERE m24_bookwriter.m24_j23_code=" + j23_code_val.ToString + " ORDER BY m24_bookwriter.m24_line"
            cmdSQL_strs = SQL_Con_NewSqlCommand(sql_strs, SQL_Con)
            rdrSQL_strs = SQL_Con_ExecuteReader(cmdSQL_strs)
            OutputString_b = ""
            Do While SQL_Con_rdrRead(rdrSQL_strs)
                OutputString_b = OutputString_b + "||" + rdrSQL_strs.GetSqlString(0).ToString + "(" + rdrSQL_strs.GetSqlString(1).ToString + ")"
            Loop
            SQL_Con_rdrClose(rdrSQL_strs)
            ' Drops empty parentheses left by authors with no division, then strips the leading
            ' separator. E.g. A with 著 and B with none: "||A(著)||B()" becomes "A(著)||B".
            OutputString_b = OutputString_b.Replace("()", "")
            If OutputString_b.Length > 2 Then
                OutputString_b = OutputString_b.Substring(2)
            End If
            SetLabel(BookData(3), OutputString_b, BookDalaLine(3))
        End If


        '章題名
        If j23_code_val > 0 Then
            sql_strs = "SELECT m27_bname,m27_line FROM m27_item WHERE m27_j23_code=" + j23_code_val.ToString + " ORDER BY m27_line"
            cmdSQL_strs = SQL_Con_NewSqlCommand(sql_strs, SQL_Con)
            rdrSQL_strs = SQL_Con_ExecuteReader(cmdSQL_strs)

            ' tmptxt keeps at most five chapter lines, while BDataCnt still counts every row read
            ' so that more than five can be detected.
            For BDataCnt = 0 To 4
                tmptxt(BDataCnt) = ""
            Next
            BDataCnt = 0
            Do While SQL_Con_rdrRead(rdrSQL_strs)
                ' Each chapter title is passed through CutLabel with the 内容細目 value label before
                ' it is stored.
                LabesL = CutLabel(BookData(15), rdrSQL_strs.GetSqlString(0).ToString)
                If BDataCnt < 5 Then
                    tmptxt(BDataCnt) = LabesL
                End If
                BDataCnt = BDataCnt + 1
            Loop
            SQL_Con_rdrClose(rdrSQL_strs)
            LabesL = ""
            ' Up to five chapters are shown in full. With six or more, the first four are shown
            ' and the fifth line becomes a "          :" marker; this text is set directly rather
            ' than through SetLabel.
            If BDataCnt <= 5 Then
                For BDataCnt = 0 To 4
                    LabesL = LabesL + tmptxt(BDataCnt) + vbCrLf
                Next
            Else
                For BDataCnt = 0 To 3
                    LabesL = LabesL + tmptxt(BDataCnt) + vbCrLf
                Next
                LabesL = LabesL + "          :" + vbCrLf
            End If
            BookData(15).Text = LabesL
        End If

    End Sub
    ''' <summary>
    ''' Runs a single-value COUNT query and returns its first column, or 0 if no row comes back. The
    ''' reader is closed through the library helper and the command is disposed here.
    ''' </summary>
    Private Function DispYoyaku_get_sql_COUNT0(ByRef SQL_Con As SqlClient.SqlConnection, ByVal sql As String) As Integer
        Dim cmdSQL As SqlClient.SqlCommand
        Dim rdrSQL As SqlClient.SqlDataReader
        Dim res As Integer

        cmdSQL = SQL_Con_NewSqlCommand(sql, SQL_Con)
        rdrSQL = SQL_Con_ExecuteReader(cmdSQL)
        If SQL_Con_rdrRead(rdrSQL) Then
            res = rdrSQL.GetSqlInt32(0).Value
        Else
            res = 0
        End If
        SQL_Con_rdrClose(rdrSQL)
        cmdSQL.Dispose()

        Return res
    End Function
#End Region
    ''' <summary>
    ''' Reads the per-library m18_counter01 value into this control and three m13 library settings
    ''' into SystemVarStruct.
    ''' </summary>
    Private Sub read_SystemVar(ByRef SQL_Con As SqlClient.SqlConnection)

        m18_counter01 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, Cur_m18_code, "m18_counter01")

        SystemVarStruct.m13_userflg01 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
        SystemVarStruct.m13_userflg02 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg02")
        SystemVarStruct.m13_userflg03 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg03")

    End Sub


    ''' <summary>
    ''' Single exit point: disposing the control ends this screen, whether reached from the return
    ''' button, one of the fixed key codes or a completed reservation.
    ''' </summary>
    Private Sub RetrunToCall()
        Me.Dispose()
    End Sub

    Private Sub ReturnButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReturnButton.Click
        RetrunToCall()
    End Sub
    Private Sub SearchUserButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchUserButton.Click

        ' The user text box is handed to the selection dialog, which is shown modally and disposed
        ' once it closes.
        Dim Sse As New JboxV5R2_SelectUser(yoyaku_user)

        Sse.ShowDialog()
        Sse.Dispose()


    End Sub

    Private Sub yoyaku_user_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles yoyaku_user.KeyPress


        ' Only the Enter key acts; other keys are typed normally.
        If CStr(ex.KeyChar) = vbCr Then


            ' These six fixed four-digit entries close the screen instead of being used as a user
            ' code.
            If yoyaku_user.Text = "1000" Then
                RetrunToCall()
                Exit Sub
            End If
            If yoyaku_user.Text = "0100" Then
                RetrunToCall()
                Exit Sub
            End If
            If yoyaku_user.Text = "0010" Then
                RetrunToCall()
                Exit Sub
            End If
            If yoyaku_user.Text = "0001" Then
                RetrunToCall()
                Exit Sub
            End If


            If yoyaku_user.Text = "1100" Then
                RetrunToCall()
                Exit Sub
            End If
            If yoyaku_user.Text = "1010" Then
                RetrunToCall()
                Exit Sub
            End If

            ' Any other text is used as the user code.
            Job_Reserve(yoyaku_user.Text, j23_code_val)

        End If
    End Sub
#Region "予約処理"
    ''' <summary>
    ''' Returns 0 when the user may reserve, 1 when the user's total active reservations have
    ''' reached the overall limit, and 2 when the count for this book's m15 code has reached that
    ''' code's limit. The total is checked first, so at 5 of 5 overall the result is 1 whatever the
    ''' m15 count. ret_m22_m14_code must already be set by GetUserData_WithBar.
    ''' </summary>
    Private Function Job_RserveCheckMax(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m14_code As Integer, ByVal j23_code As Integer, ByVal j23_m15_code As Integer) As Integer

        Dim d2 As Date

        d2 = Today.Date

        ' Called with today's date before get_reserve_all_max and get_reserve_m15_max are read below.
        JboxV5R2_Lib9_m11.GetLendLimit(SQL_Con, d2, ret_m22_m14_code)

        Dim nn As Integer = JboxV5R2_Lib3.get_reserve_all(SQL_Con, m22_code)
        Dim nn2 As Integer = JboxV5R2_Lib3.get_reserve_m15(SQL_Con, m22_code, j23_m15_code)

        Dim alln As Integer = get_reserve_all_max()

        Dim alln2 As Integer = get_reserve_m15_max(j23_m15_code)


        If nn >= alln Then
            Return 1
        End If

        If nn2 >= alln2 Then
            Return 2
        End If

        Return 0

    End Function
    ''' <summary>
    ''' Runs one reservation attempt, where each check gates the next: user found, CheckNotNewBook
    ''' positive, CheckLedableBook zero, CheckReserveBook_m22_j23 zero, then Job_RserveCheckMax
    ''' zero. The first failure shows its own message and stops. The keep-book check only shows a
    ''' notice and does not block.
    ''' </summary>
    Private Sub Job_Reserve(ByRef m22_code As String, ByVal j23_code As Integer)

        Dim m19_code As Integer
        Dim m15_code As Integer
        Dim rtn As Integer
        Dim GoMenu As Boolean = False
        Dim BookKeep As Boolean = False

        ' m22_code is ByRef and the callers pass yoyaku_user.Text, so VB writes the converted,
        ' then resolved, code back into the text box when this method returns.
        m22_code = StrToHankaku(m22_code)


        Try


            ' A fresh connection is opened per attempt. The inner Try keeps a query failure from
            ' skipping the close below, and the outer Try covers a failure to open.
            Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(SQL_Con)

            Try
                JboxV5R2_Lib9_m22.GetUserData_WithBar(SQL_Con, m22_code)

                ' GetUserData_WithBar leaves ret_m22_code empty when no user matches. Otherwise
                ' the stored code replaces what was typed and is used for every later check.
                If ret_m22_code.Length > 0 Then
                    m22_code = ret_m22_code
                    m15_code = get_m15_code_from_j23_book(SQL_Con, j23_code)
                    '新刊時の予約不可チェック
                    If CheckNotNewBook(SQL_Con, j23_code) > 0 Then

                        'KEEP BOOKチェック
                        BookKeep = CheckReserveBookKeep_m22(SQL_Con, m22_code, "")
                        If BookKeep Then
                            DispReserveBookKeep(ret_m22_name, ret_d03_code_list_n)
                        End If
                        If CheckLedableBook(SQL_Con, j23_code) = 0 Then
                            If (CheckReserveBook_m22_j23(SQL_Con, m22_code, j23_code) = 0) Then
                                'ret_m22_m14_code()の予約中件数確認、
                                'm22_codeの予約中件数とm15_codeの予約中件数確認
                                rtn = Job_RserveCheckMax(SQL_Con, m22_code, ret_m22_m14_code, j23_code, m15_code)
                                Select Case rtn
                                    Case 0
                                        ' After the write, the j23_book5 table is rebuilt and the
                                        ' caller's count labels are refreshed. GoMenu is set last,
                                        ' so an exception in any of these steps keeps the screen
                                        ' open.
                                        Call BookReserveGo(SQL_Con, m22_code, j23_code, m15_code)
                                        'リモート用資料表作り直し
                                        JboxV5R2_Book.Remake_j23_book5_by_j23_code(SQL_Con, j23_code)
                                        DispReservedOk()
                                        ZousyoCountDisp(SQL_Con, j23_code)
                                        GoMenu = True

                                    Case 1
                                        DispReservedLimit1()

                                    Case Else
                                        DispReservedLimit2()

                                End Select

                            Else
                                '同じ資料がすでに予約中又は利用停止中なら
                                DispReservedBook()
                            End If
                        Else
                            'すでに貸出可能なら
                            DispLendableBook()
                        End If
                    Else
                        '新刊がすでに貸し出し可能なら
                        DispCantReserveNewBook()
                    End If

                Else

                    DispUserCodeError()

                End If

            Catch ex As Exception
                ' Logs the error and asks for the same reservation to be retried. GoMenu stays
                ' False, so the screen remains open.
                ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
                MessageBox.Show("予約処理中に通信エラーが発生しました。" + vbCrLf + _
                                "もう一度「同じ予約」を行なってください。", _
                                "通信エラー", MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            End Try
            SQL_Con_Close(SQL_Con)
            SQL_Con_Dispose(SQL_Con)

        Catch ex As Exception
            ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
            MessageBox.Show("予約処理中に通信エラーが発生しました。" + vbCrLf + _
                            "もう一度「同じ予約」を行なってください。", _
                            "通信エラー", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End Try

        ' The screen closes only after the connection has been released.
        If GoMenu Then
            Call RetrunToCall()
        End If

    End Sub
    ''' <summary>
    ''' Recounts copies available for lending, active loans, active reservations with a user code,
    ''' and distinct items on reservations with d03_d02_code above zero. It then writes these to the
    ''' caller's labels.
    ''' </summary>
    Public Sub ZousyoCountDisp(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer)

        Dim wk_search_flg1 As String
        Dim tmp_Forlend As Integer
        Dim tmp_Lending As Integer
        Dim tmp_Reserve As Integer
        Dim tmp_Keeping As Integer

        If Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", Cur_m18_code) = 0 Then
            wk_search_flg1 = "1"
        Else
            wk_search_flg1 = "2"
        End If

        tmp_Forlend = ZousyoCountDisp_get_sql_COUNT(SQL_Con, _
                 "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_search_flg1=" + wk_search_flg1 + " And m30_j23_code = " + j23_code.ToString + " And m30_valid = 0 And m30_lendflg = 0 And m30_lossflg = 0 And m30_remove < 0")
        tmp_Lending = ZousyoCountDisp_get_sql_COUNT(SQL_Con, _
                    "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<=0 AND d01_j23_code=" + j23_code.ToString)
        tmp_Reserve = ZousyoCountDisp_get_sql_COUNT(SQL_Con, _
                     "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_m22_code>' ' AND d03_j23_code=" + j23_code.ToString)
        tmp_Keeping = ZousyoCountDisp_get_sql_COUNT(SQL_Con, _
                    "SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve WHERE d03_d02_code>0 AND d03_j23_code=" + j23_code.ToString)

        ' ZousyoCountDisp_get_sql_COUNT returns -1 when no row comes back; any count that isn't
        ' positive is shown as "0".
        If tmp_Forlend > 0 Then
            j23_bk_n_forlend.Text = tmp_Forlend.ToString
        Else
            j23_bk_n_forlend.Text = "0"
        End If
        If tmp_Lending > 0 Then
            j23_bk_n_lending.Text = tmp_Lending.ToString
        Else
            j23_bk_n_lending.Text = "0"
        End If
        If tmp_Reserve > 0 Then
            j23_bk_n_reserve.Text = tmp_Reserve.ToString
        Else
            j23_bk_n_reserve.Text = "0"
        End If
        ' A caller without a keeping label (Sys100_Books) passes none.
        If j23_bk_n_keeping Is Nothing Then
        ElseIf tmp_Keeping > 0 Then
            j23_bk_n_keeping.Text = tmp_Keeping.ToString
        Else
            j23_bk_n_keeping.Text = "0"
        End If

    End Sub
    ''' <summary>
    ''' Same as DispYoyaku_get_sql_COUNT0, except that a missing row gives -1 instead of 0.
    ''' </summary>
    Private Function ZousyoCountDisp_get_sql_COUNT(ByRef SQL_Con As SqlClient.SqlConnection, ByVal sql As String) As Integer
        Dim cmdSQL As SqlClient.SqlCommand
        Dim rdrSQL As SqlClient.SqlDataReader
        Dim res As Integer

        cmdSQL = SQL_Con_NewSqlCommand(sql, SQL_Con)
        rdrSQL = SQL_Con_ExecuteReader(cmdSQL)
        If SQL_Con_rdrRead(rdrSQL) Then
            res = rdrSQL.GetSqlInt32(0).Value
        Else
            res = -1
        End If
        SQL_Con_rdrClose(rdrSQL)
        cmdSQL.Dispose()

        Return res
    End Function
#End Region

    Private Sub bt_reserve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_reserve.Click


        ' Same reservation path as pressing Enter, but without the check for the six fixed codes.
        Job_Reserve(yoyaku_user.Text, j23_code_val)


    End Sub

    Private Sub yoyaku_user_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yoyaku_user.TextChanged
        ' The reserve button is shown only while the user code box has text.
        If yoyaku_user.Text.Length > 0 Then
            bt_reserve.Visible = True
        Else
            bt_reserve.Visible = False
        End If
    End Sub


    Private Sub Sys200_01_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Adds the control returned by JboxV5R2_ConfigIO.DebugVerDisp when the control loads.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class
