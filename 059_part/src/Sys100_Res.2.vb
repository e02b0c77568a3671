''' <summary>
''' Lists book search hits twelve to a page, lets the user page, scroll and re-sort them, adds a
''' Sys100_Books control for a clicked row, and sends up to 100 hits to a spreadsheet template.
''' JboxSearch turns a WHERE fragment and a sort index into a count query and a DISTINCT list query,
''' then fills j23_code_list and j23_code_count. SelectDisp rebuilds the j23_book5 availability row
''' for each book on the current page and fills the twelve row controls from that row and from the
''' book tables. Paging buttons, the scroll bar and column-title clicks either move PageStart
''' through SelectDispSetPageStart or re-run JboxSearch with the saved whr_val and odr_val, and then
''' call SelectDisp. Opach100_res1_Init must run first, from either constructor after
''' InitializeComponent, because it creates the row controls and colors and picks the column set in
''' nn_j23_search_flg. The shared routines rebuild label text and lend flags across all copy rows
''' and do not touch the form.
''' </summary>
Public Class Sys100_Res

    ''' <summary>
    ''' Fits str into lb by measuring with a scratch label that has the same font. If the text is
    ''' too wide, it is cut from the end and "..." is appended. The width budget is lb.Width * n.
    ''' </summary>
    Private Sub SetLabel(ByRef lb As System.Windows.Forms.Label, ByVal str As String, ByVal n As Integer)
        Dim i As Integer
        Dim lb2 As New System.Windows.Forms.Label
        lb2.Font = lb.Font
        lb2.Text = str

        Dim w As Integer
        Dim lstr As String
        Dim rstr As String

        ' n scales the budget. Every caller in this class passes 1, so the budget is exactly the
        ' label's width.
        w = lb.Width * n

        rstr = str
        ' Text whose preferred width equals the budget counts as fitting and is kept whole.
        If w < lb2.PreferredWidth Then

            '１文字ずつ減らしながらセットしてみて正しい大きさになるまで続ける
            lstr = str
            ' The first pass (the whole text plus "...") is wider than the text that already
            ' failed, so shortening really starts at Length-1. Example: with 10 characters, the
            ' loop tries 10, 9 and so on, each followed by "...". It stops at the first candidate
            ' narrower than w.
            For i = str.Length To 1 Step -1
                rstr = lstr.Substring(0, i) + "..."
                lb2.Text = rstr

                ' The check is strictly less than w. If no prefix fits, the loop ends after trying
                ' the first character plus "...", and that becomes the label text.
                Select Case lb2.PreferredWidth
                    Case Is < w
                        Exit For
                    Case Else
                        '継続
                End Select
            Next
        End If
        lb.Text = rstr
    End Sub

    ''' <summary>
    ''' Passed in by the Int32 constructor and stays -1 with the Boolean one. Used to read the m18
    ''' setting and handed to Sys100_Books.
    ''' </summary>
    Private Cur_m18_code As Int32 = -1

    ''' <summary>
    ''' Loaded once in Opach100_res1_Init. A value above 0 switches nn_j23_search_flg to "2".
    ''' </summary>
    Private m18_searchflg01 As Int16 = 0

    '------------------------------
    '検索結果一覧　ここから--------------********
    Private Const DispType1n As Integer = 12

    ''' <summary>
    ''' Set only by the Int32 constructor. PrintResultSheet opens this template path.
    ''' </summary>
    Private XlsResultFileName As String = ""
    ''' <summary>
    ''' Entry cap per printed page, checked against cntr_line in PrintResultSheet.
    ''' </summary>
    Private XlsResultMaxLine As Integer = 10
    ''' <summary>
    ''' s1 is the list panel size including the scroll bar strip. s2 is the same size minus the
    ''' scroll bar width, and the panel is set to it at the end of init.
    ''' </summary>
    Private panel1_s1 As Size
    Private panel1_s2 As Size

    ''' <summary>
    ''' Two alternating row backgrounds, picked by hit number Mod 2 so a given hit keeps its stripe
    ''' across pages.
    ''' </summary>
    Dim clrB(1) As Color
    Dim clrF(1) As Color
    ''' <summary>
    ''' clrlB(0..4) are the number-cell colors for no status, available, on loan, not for loan and
    ''' temporary loan, filled from ColorTbl in init.
    ''' </summary>
    Dim clrlF(4) As Color
    Dim clrlB(4) As Color

    ''' <summary>
    ''' Book codes in display order, zero-based. Only the first j23_code_count entries are
    ''' meaningful.
    ''' </summary>
    Public j23_code_list() As Integer
    Public j23_code_count As Integer


    ''' <summary>
    ''' Sort index 0-5 into lst_cr in JboxSearch. Pairs 0/1, 2/3 and 4/5 are title, publisher and
    ''' year in two directions.
    ''' </summary>
    Private odr_val As Integer
    ''' <summary>
    ''' The last WHERE fragment given to JboxSearch. Kept so re-sorting and the new-arrivals
    ''' checkbox can re-run the same search.
    ''' </summary>
    Private whr_val As String

    ''' <summary>
    ''' 1-based hit number shown in the first row slot.
    ''' </summary>
    Private PageStart As Integer = 0
    ''' <summary>
    ''' SelectDisp increments this on entry and keeps its own copy. If a later call increments it in
    ''' between, the earlier call skips its drawing or leaves its row loop. It is reset to 0 when
    ''' drawing finishes.
    ''' </summary>
    Private PageStart_inc As Integer = 0
    Private PageStart_act As Boolean = False

    ''' <summary>
    ''' "1" or "2", appended to column names such as j23_search_flg and j23_bk_n_forlend to choose
    ''' which of the two column sets is read.
    ''' </summary>
    Private nn_j23_search_flg As String = "1"

    ''' <summary>
    ''' Clamps StLine and stores it in PageStart without querying or drawing. Callers follow with
    ''' SelectDisp(PageStart).
    ''' </summary>
    Public Sub SelectDispSetPageStart(ByVal StLine As Integer)
        If StLine < 1 Then StLine = 1
        ' Example: with 30 hits, a request for 25 exceeds 30-12=18 and becomes 19, so rows 19-30
        ' fill the page. With 5 hits this gives 5-12+1=-6; SelectDisp clamps again and ends at 1.
        If StLine > j23_code_count - DispType1n Then StLine = j23_code_count - DispType1n + 1
        ' Narrowing the panel here makes the width test in SelectDisp fail again, so the scroll
        ' bar range is reset on the next draw.
        pnl_list.Width = Res1_typ1_title.Width
        If StLine <= j23_code_count Then
            PageStart = StLine
        End If
    End Sub

    ''' <summary>
    ''' Draws the page that starts at hit StLine. It clamps the start and sets up the scroll bar,
    ''' then for each of the 12 slots refreshes that book's j23_book5 row and reads status, title,
    ''' publisher and writers. Everything runs on one connection, with each reader closed before the
    ''' next command.
    ''' </summary>
    Public Sub SelectDisp(ByVal StLine As Integer)

        Dim SqlCmd1 As SqlClient.SqlCommand
        Dim SqlMyData1 As SqlClient.SqlDataReader

        Dim flg_code As Integer
        Dim lb_nm As String
        Dim DspC As Integer

        Dim MouseCursor As Cursor

        Dim SqlHstr1 As String
        Dim SqlStr1 As String
        Dim SqlStr2 As String
        Dim SqlStr3 As String
        Dim j23_code_save As String

        Dim SqlCn1 As SqlClient.SqlConnection

        Dim s As String

        Dim sqlField_Forlend As String

        Dim PageStart_cur As Integer

        PageStart_inc = PageStart_inc + 1
        PageStart_cur = PageStart_inc

        '20070220
        If StLine > j23_code_count - DispType1n Then StLine = j23_code_count - DispType1n + 1
        ' Upper bound first, then lower, so a list shorter than a page always starts at 1.
        ' Example: 30 hits and StLine 25 give 19.
        If StLine < 1 Then StLine = 1
        PageStart = StLine

        'ページ数指定のスクロールバーセット
        If j23_code_count <= DispType1n Then
            ' Twelve hits or fewer fit on one page, so the panel is kept at title width and the
            ' scroll bar strip is hidden.
            pnl_list.Width = Res1_typ1_title.Width
        Else
            ' The range is set only when the panel is not yet widened. Maximum is the hit count
            ' and LargeChange is one page of 12.
            If pnl_list.Width <> Res1_typ1_title.Width + VScrl_1.Width Then
                VScrl_1.Minimum = 1
                VScrl_1.Maximum = j23_code_count
                VScrl_1.SmallChange = 1
                VScrl_1.LargeChange = DispType1n
                pnl_list.Width = Res1_typ1_title.Width + VScrl_1.Width
            End If
            ' StLine is already within 1..count-11 here, so it lies inside the scroll bar range
            ' just set.
            VScrl_1.Value = StLine
        End If


        ' Drawing happens only if no other call has changed the counter since this one began.
        If PageStart_cur = PageStart_inc Then
            MouseCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'タイトル変更
            Select Case odr_val
                ' The filled arrow marks the active sort key and its direction. The other columns
                ' keep hollow arrows.
                Case 0
                    Res1_typ1_title.lb_b1.Text = "▼ 書名 △"
                    Res1_typ1_title.lb_pu.Text = "▽出版社△"
                    Res1_typ1_title.lb_yy.Text = "▽出版年△"
                Case 1
                    Res1_typ1_title.lb_b1.Text = "▽ 書名 ▲"
                    Res1_typ1_title.lb_pu.Text = "▽出版社△"
                    Res1_typ1_title.lb_yy.Text = "▽出版年△"
                Case 2
                    Res1_typ1_title.lb_b1.Text = "▽ 書名 △"
                    Res1_typ1_title.lb_pu.Text = "▼出版社△"
                    Res1_typ1_title.lb_yy.Text = "▽出版年△"
                Case 3
                    Res1_typ1_title.lb_b1.Text = "▽ 書名 △"
                    Res1_typ1_title.lb_pu.Text = "▽出版社▲"
                    Res1_typ1_title.lb_yy.Text = "▽出版年△"
                Case 4
                    Res1_typ1_title.lb_b1.Text = "▽ 書名 △"
                    Res1_typ1_title.lb_pu.Text = "▽出版社△"
                    Res1_typ1_title.lb_yy.Text = "▼出版年△"
                Case 5
                    Res1_typ1_title.lb_b1.Text = "▽ 書名 △"
                    Res1_typ1_title.lb_pu.Text = "▽出版社△"
                    Res1_typ1_title.lb_yy.Text = "▽出版年▲"
            End Select

            ' Previous page is unavailable when the first hit is already at the top.
            If StLine < 2 Then
                OpacRes1Menu02.Enabled = False
            Else
                OpacRes1Menu02.Enabled = True
            End If

            ' Next page is disabled once the page reaches the last hit. Example: 30 hits from 19
            ' give 19+12=31 > 30.
            If StLine + DispType1n > j23_code_count Then
                OpacRes1Menu03.Enabled = False
            Else
                OpacRes1Menu03.Enabled = True
            End If

            ' Last page is disabled when every hit fits on a single page.
            If DispType1n >= j23_code_count Then
                OpacRes1Menu04.Enabled = False
            Else
                OpacRes1Menu04.Enabled = True
            End If

            SqlCn1 = New SqlClient.SqlConnection(DB_Sql_Cons)
            SqlCn1.Open()


            For DspC = 1 To DispType1n

                ' Leaves the row loop as soon as another call has started, so a stale page stops
                ' part-way.
                If PageStart_cur <> PageStart_inc Then
                    Exit For

                Else
                    ' 1-based hit number for this slot. Its code is at index flg_code-1.
                    flg_code = StLine + DspC - 1

                    ' Slots past the last hit are hidden rather than filled.
                    If flg_code > j23_code_count Then        '2010/3/23

                        '２０１０／０３／２３

                        Res1_typ1_value(DspC).Visible = False

                        '2010/3/23
                        Continue For
                    End If

                    j23_code_save = j23_code_list(flg_code - 1).ToString

                    ' Copies the book's two search flags onto its collection rows where they
                    ' differ, before any counts are taken.
                    SqlHstr1 = "UPDATE m30_collection SET m30_search_flg1=j23_search_flg1 FROM m30_collection JOIN j23_book1 ON m30_j23_code=j23_code WHERE m30_search_flg1<>j23_search_flg1 AND m30_j23_code =" + j23_code_save.ToString + vbCrLf
                    SqlHstr1 += "UPDATE m30_collection SET m30_search_flg2=j23_search_flg2 FROM m30_collection JOIN j23_book1 ON m30_j23_code=j23_code WHERE m30_search_flg2<>j23_search_flg2 AND m30_j23_code =" + j23_code_save.ToString

                    SqlCmd1 = New SqlClient.SqlCommand(SqlHstr1, SqlCn1)
                    SqlCmd1.ExecuteNonQuery()

                    '禁帯、貸出中等を設定する
                    SqlStr1 = "DELETE FROM j23_book5 WHERE j23_code =" + j23_code_save.ToString + vbCrLf
                    ' Delete then insert in one batch keeps a single j23_book5 row per book,
                    ' rebuilt from current copy and reservation data each time the book is shown.
                    ' Set 1 columns come first, then set 2, then a date.
                    SqlStr1 += "INSERT INTO j23_book5 "
                    SqlStr1 += "( j23_code,"
                    SqlStr1 += "j23_search_flg1,j23_bk_n_forlend1,j23_bk_n_lend1,j23_bk_n_reserve1,j23_bk_n_stop1,j23_bk_n_lend_stop1,"
                    SqlStr1 += "j23_search_flg2,j23_bk_n_forlend2,j23_bk_n_lend2,j23_bk_n_reserve2,j23_bk_n_stop2,j23_bk_n_lend_stop2,"
                    SqlStr1 += "j23_bk_ndate )"
                    SqlStr1 += " SELECT j23_code"
                    SqlStr1 += ", ( SELECT j23_search_flg1 j23_book1 WHERE j23_code =" + j23_code_save.ToString + ")"
                    ' Copies available for lending: m30_valid=0, m30_lendflg=0, m30_lossflg=0 and
                    ' m30_remove<0.
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"

                    ' The lend count uses the same filter plus m30_lendingflg=1, so it is a subset
                    ' of the count above.
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
                    ' Open reservations for the book: d03_valid=0, d03_validflg=0 and
                    ' d03_d01_code<=0.
                    SqlStr1 += ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
                    ' The stop counts use m30_stopflg=1 instead of m30_lendflg=0. The second one
                    ' also requires m30_lendingflg=1.
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
                    SqlStr1 += ", ( SELECT j23_search_flg2 j23_book1 WHERE j23_code =" + j23_code_save.ToString + ")"
                    ' Set 2 repeats the set 1 copy counts with m30_unknownflg=0 added. Its
                    ' reservation count is the same as set 1.
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 )"
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 AND m30_lendingflg=1 )"
                    SqlStr1 += ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 )"
                    ' The next column is the earliest m30_newbookday after 1800/1/1 among the
                    ' copies, or 1799/01/01 when none qualifies.
                    SqlStr1 += ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 AND m30_lendingflg=1 )"
                    '2010/12/08
                    SqlStr1 += ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )"
                    SqlStr1 += " from j23_book1 WHERE j23_code =" + j23_code_save.ToString
                    SqlCmd1 = New SqlClient.SqlCommand(SqlStr1, SqlCn1)
                    SqlCmd1.ExecuteNonQuery()

                    ' All three reads also require the active search flag to be above 0, so a book
                    ' hidden under the active set gets empty text.
                    SqlStr1 = "SELECT j23_code,j23_bname,j23_fname FROM j23_book1 WHERE j23_code=" + j23_code_save + " and  j23_search_flg" + nn_j23_search_flg + ">0"
                    SqlStr2 = "SELECT j23_book2.j23_pname,m15_media.m15_name,j23_book2.j23_pdate FROM j23_book2 INNER JOIN m15_media ON j23_book2.j23_m15_code = m15_media.m15_code WHERE j23_book2.j23_code=" + j23_code_save + " and  j23_search_flg" + nn_j23_search_flg + ">0"
                    SqlStr3 = "SELECT m24_bookwriter.m24_m25_name,m36_writerdiv.m36_name FROM m24_bookwriter INNER JOIN m36_writerdiv ON m24_bookwriter.m24_m36_code = m36_writerdiv.m36_code WHERE m24_bookwriter.m24_j23_code=" + j23_code_save + " and m24_j23_search_flg" + nn_j23_search_flg + ">0"

                    ' Reads the active set's flag and five counts from j23_book5 as columns 0-5.
                    ' Columns 6 and 7 count open, not-lent copies with m30_newbook 0 and 1.
                    sqlField_Forlend = "SELECT j23_search_flg" + nn_j23_search_flg + ",j23_bk_n_forlend" + nn_j23_search_flg + ",j23_bk_n_lend" + nn_j23_search_flg + ",j23_bk_n_reserve" + nn_j23_search_flg + ",j23_bk_n_stop" + nn_j23_search_flg + ",j23_bk_n_lend_stop" + nn_j23_search_flg + " "
                    '２０１３／０１／２２
                    sqlField_Forlend += ",(SELECT COUNT(*) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_lendflg=0 AND m30_newbook=0) "
                    sqlField_Forlend += ",(SELECT COUNT(*) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_lendflg=0 AND m30_newbook=1) "
                    sqlField_Forlend += " FROM j23_book5 WHERE j23_code=" + j23_code_save

                    Res1_typ1_value(DspC).lb_cd.BackColor = clrlB(0)

                    ' Example: hit 13 gets clrB(1) and hit 14 gets clrB(0), whichever page they
                    ' fall on.
                    Res1_typ1_value(DspC).lb_b1.BackColor = clrB(flg_code Mod 2)
                    Res1_typ1_value(DspC).lb_b2.BackColor = clrB(flg_code Mod 2)
                    Res1_typ1_value(DspC).lb_wr.BackColor = clrB(flg_code Mod 2)
                    Res1_typ1_value(DspC).lb_pu.BackColor = clrB(flg_code Mod 2)
                    Res1_typ1_value(DspC).lb_yy.BackColor = clrB(flg_code Mod 2)
                    Res1_typ1_value(DspC).lb_kb.BackColor = clrB(flg_code Mod 2)

                    '貸出情報にて製本(禁帯)、貸出可、予約中、貸出中、一時貸出中と文字を色替えする
                    Dim ForeColor1 As Color
                    ' Defaults for a missing j23_book5 row, or for no available and no stop
                    ' copies: the no-status color and the not-viewable text.
                    ForeColor1 = clrlB(0)
                    s = "閲覧不可"

                    SqlCmd1 = New SqlClient.SqlCommand(sqlField_Forlend, SqlCn1)
                    SqlMyData1 = SqlCmd1.ExecuteReader

                    If SqlMyData1.Read() Then
                        ' Columns: 1 available, 2 on loan, 3 reserved, 4 stop, 5 stop on loan.
                        ' This branch is taken when available copies outnumber stop copies.
                        If SqlMyData1.GetSqlInt16(1).Value > SqlMyData1.GetSqlInt16(4).Value Then

                            ' Example: 3 available, 1 on loan, 1 reserved and 0 stop give 3 > 2,
                            ' so "貸出可" in clrlB(1). With 2 reserved, 3 > 3 fails and the text is
                            ' "貸出中" in clrlB(2).
                            Select Case SqlMyData1.GetSqlInt16(1).Value > SqlMyData1.GetSqlInt16(2).Value + SqlMyData1.GetSqlInt16(3).Value + SqlMyData1.GetSqlInt16(4).Value

                                Case True
                                    ForeColor1 = clrlB(1)
                                    s = "貸出可"
                                Case Else
                                    ForeColor1 = clrlB(2)
                                    s = "貸出中"
                            End Select

                        Else
                            ' Reached when available copies do not outnumber stop copies. With no
                            ' stop copies the defaults stay.
                            Select Case SqlMyData1.GetSqlInt16(4).Value
                                Case Is > 0
                                    ' Example: 2 stop and 1 stop on loan give "禁帯" in clrlB(3).
                                    ' With 2 stop on loan the text is "一時貸出中" in clrlB(4).
                                    Select Case SqlMyData1.GetSqlInt16(4).Value > SqlMyData1.GetSqlInt16(5).Value
                                        Case True
                                            ForeColor1 = clrlB(3)
                                            s = "禁帯"

                                        Case Else
                                            ForeColor1 = clrlB(4)
                                            s = "一時貸出中"
                                    End Select

                            End Select

                        End If


                    End If

                    '２０１３／０１／２２
                    If SqlMyData1.GetInt32(6) = 0 And SqlMyData1.GetInt32(7) > 0 Then
                        ' Shown only when column 6 is 0 and column 7 is positive. For example, 0
                        ' and 2 shows the mark, while 1 and 2 hides it.
                        Res1_typ1_value(DspC).lb_new.Visible = True
                    Else
                        Res1_typ1_value(DspC).lb_new.Visible = False
                    End If


                    ' The reader must be closed before the next command runs, because a
                    ' SqlConnection allows one open reader unless MARS is enabled.
                    SqlMyData1.Close()


                    ' Replaces the background set above with the status color.
                    Res1_typ1_value(DspC).lb_cd.BackColor = ForeColor1
                    ' The number cell shows two lines: the hit number, then the status text.
                    Res1_typ1_value(DspC).lb_cd.Text = flg_code.ToString + vbCrLf + s

                    SqlCmd1 = New SqlClient.SqlCommand(SqlStr1, SqlCn1)
                    SqlMyData1 = SqlCmd1.ExecuteReader

                    If SqlMyData1.Read() Then
                        ' The book code is kept in the slot's j23_code control, where
                        ' lb_book_Click reads it.
                        Res1_typ1_value(DspC).j23_code.Text = SqlMyData1.GetSqlInt32(0).ToString

                        SetLabel(Res1_typ1_value(DspC).lb_b1, SqlMyData1.GetSqlString(1).ToString, 1)
                        SetLabel(Res1_typ1_value(DspC).lb_b2, SqlMyData1.GetSqlString(2).ToString, 1)

                    Else
                        Res1_typ1_value(DspC).lb_b1.Text = ""
                        Res1_typ1_value(DspC).lb_b2.Text = ""
                    End If
                    SqlMyData1.Close()

                    SqlCmd1 = New SqlClient.SqlCommand(SqlStr2, SqlCn1)
                    SqlMyData1 = SqlCmd1.ExecuteReader

                    If SqlMyData1.Read() Then
                        SetLabel(Res1_typ1_value(DspC).lb_pu, SqlMyData1.GetSqlString(0).ToString, 1)
                        SetLabel(Res1_typ1_value(DspC).lb_kb, SqlMyData1.GetSqlString(1).ToString, 1)
                        ' A publication date of one character or less is shown as blank.
                        If SqlMyData1.GetSqlString(2).ToString.Length > 1 Then
                            Res1_typ1_value(DspC).lb_yy.Text = SqlMyData1.GetSqlString(2).ToString
                        Else
                            Res1_typ1_value(DspC).lb_yy.Text = ""
                        End If
                    Else
                        Res1_typ1_value(DspC).lb_pu.Text = ""
                        Res1_typ1_value(DspC).lb_kb.Text = ""
                        Res1_typ1_value(DspC).lb_yy.Text = ""
                    End If
                    SqlMyData1.Close()

                    SqlCmd1 = New SqlClient.SqlCommand(SqlStr3, SqlCn1)
                    SqlMyData1 = SqlCmd1.ExecuteReader
                    ' Writers are joined as "||name(role)". An empty role leaves "()", which is
                    ' removed, and the leading "||" is cut.
                    lb_nm = ""
                    Do While SqlMyData1.Read()
                        lb_nm = lb_nm + "||" + SqlMyData1.GetSqlString(0).ToString + "(" + SqlMyData1.GetSqlString(1).ToString + ")"
                    Loop
                    ' Example: rows ("A","著") and ("B","") give "||A(著)||B()", then "||A(著)||B",
                    ' then "A(著)||B".
                    lb_nm = lb_nm.Replace("()", "")
                    ' Longer than 2 means at least one writer row was read. An empty result stays
                    ' "".
                    If lb_nm.Length > 2 Then
                        '２００７／０５／１６
                        '先頭の区切り「||」を取り除く
                        lb_nm = lb_nm.Substring(2)

                    End If

                    SetLabel(Res1_typ1_value(DspC).lb_wr, lb_nm, 1)
                    SqlMyData1.Close()

                    Res1_typ1_value(DspC).Visible = True
                End If
            Next


            SqlCn1.Close()
            SqlCn1.Dispose()

            Me.Focus()
            Cursor.Current = MouseCursor
            ' Resetting to 0 lets the next call start counting from 1 again.
            PageStart_inc = 0

        End If

    End Sub

    ''' <summary>
    ''' Source of the row and status colors and of the legend panel pnl_hanrei.
    ''' </summary>
    Dim ColorTbl As New ColorTable
    Private Res1_typ1_title As New Sys100_Res_t1
    ''' <summary>
    ''' Upper bound 12 gives 13 slots. Only 1 to 12 are created and used, so slot numbers match
    ''' DispType1n.
    ''' </summary>
    Private Res1_typ1_value(DispType1n) As Sys100_Res_t1

    '２００８／１１／７　移動完了
    Private Sub Opach100_res1_Init()

        ' Reads the column-set setting, sizes the list panel and scroll bar, creates the title row
        ' and the 12 row controls, and wires their click handlers. It runs once per form from a
        ' constructor.
        Dim SqlCn1 As SqlClient.SqlConnection

        Dim i As Int32

        SqlCn1 = New SqlClient.SqlConnection(DB_Sql_Cons)
        SqlCn1.Open()
        ' Uses Cur_m18_code, which is -1 when the Boolean constructor was used.
        m18_searchflg01 = Read_m18_library_SystemValue_int16(SqlCn1, "m18_searchflg01", Cur_m18_code)

        SqlCn1.Close()
        SqlCn1.Dispose()

        If m18_searchflg01 > 0 Then
            nn_j23_search_flg = "2"
        End If

        ' Room for 13 row heights (the title plus 12 rows) and 2 pixels of border.
        pnl_list.Height = Res1_typ1_title.Height * 13 + 2

        panel1_s1 = pnl_list.Size
        panel1_s2 = New Size(panel1_s1.Width - VScrl_1.Width, panel1_s1.Height)
        ' The scroll bar spans the panel below the title and sits at the right edge of the
        ' narrower width.
        VScrl_1.Height = pnl_list.Height - Res1_typ1_title.Height
        VScrl_1.Location = New Point(panel1_s2.Width - 1, Res1_typ1_title.Height + 1)

        Res1_typ1_title.Location = New Point(1, 1)
        pnl_list.Controls.Add(Res1_typ1_title)
        Res1_typ1_title.BringToFront()

        ' Clicking a title cell toggles or switches the sort key. The handlers re-run the search
        ' and redraw.
        AddHandler Res1_typ1_title.lb_b1.Click, AddressOf lb_title_b1_Click
        AddHandler Res1_typ1_title.lb_pu.Click, AddressOf lb_title_pu_Click
        AddHandler Res1_typ1_title.lb_yy.Click, AddressOf lb_title_yy_Click

        '２００８／１１／７
        clrB(0) = ColorTbl.Opac100_res1_Back1.BackColor
        clrB(1) = ColorTbl.Opac100_res1_Back2.BackColor

        clrF(0) = ColorTbl.Opac100_res1_Back1.ForeColor
        clrF(1) = ColorTbl.Opac100_res1_Back2.ForeColor

        ' These indices match the status choices in SelectDisp.
        clrlB(0) = ColorTbl.Opac100_none.BackColor
        clrlB(1) = ColorTbl.Opac100_forlend.BackColor
        clrlB(2) = ColorTbl.Opac100_lend.BackColor
        clrlB(3) = ColorTbl.Opac100_stop.BackColor
        clrlB(4) = ColorTbl.Opac100_stoplend.BackColor

        ' The title row uses the title colors, with the no-status background behind the sortable
        ' headers.
        Res1_typ1_title.lb_cd.BackColor = ColorTbl.Opac100_res1_Title.BackColor
        Res1_typ1_title.lb_b1.BackColor = clrlB(0)
        Res1_typ1_title.lb_b2.BackColor = clrlB(0)
        Res1_typ1_title.lb_pu.BackColor = clrlB(0)
        Res1_typ1_title.lb_wr.BackColor = clrlB(0)
        Res1_typ1_title.lb_yy.BackColor = clrlB(0)
        Res1_typ1_title.lb_kb.BackColor = clrlB(0)

        Res1_typ1_title.lb_cd.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_b1.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_b2.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_pu.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_wr.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_yy.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_kb.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor

        For i = 1 To DispType1n
            Res1_typ1_value(i) = New Sys100_Res_t1

            ' The slot number in Tag lets lb_book_Click find the row from whichever label raised
            ' the event.
            Res1_typ1_value(i).lb_cd.Tag = i
            Res1_typ1_value(i).lb_b1.Tag = i
            Res1_typ1_value(i).lb_b2.Tag = i
            Res1_typ1_value(i).lb_pu.Tag = i
            Res1_typ1_value(i).lb_wr.Tag = i
            Res1_typ1_value(i).lb_yy.Tag = i
            Res1_typ1_value(i).lb_kb.Tag = i

            Res1_typ1_value(i).lb_cd.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_b1.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_b2.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_wr.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_pu.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_yy.ForeColor = clrlF(0)
            Res1_typ1_value(i).lb_kb.ForeColor = clrlF(0)

            Res1_typ1_value(i).lb_cd.Text = ""
            Res1_typ1_value(i).lb_b1.Text = ""
            Res1_typ1_value(i).lb_b2.Text = ""
            Res1_typ1_value(i).lb_wr.Text = ""
            Res1_typ1_value(i).lb_pu.Text = ""
            Res1_typ1_value(i).lb_yy.Text = ""
            Res1_typ1_value(i).lb_kb.Text = ""

            Res1_typ1_value(i).lb_cd.TextAlign = ContentAlignment.MiddleCenter
            Res1_typ1_value(i).lb_b1.TextAlign = ContentAlignment.TopLeft
            Res1_typ1_value(i).lb_b2.TextAlign = ContentAlignment.TopLeft
            Res1_typ1_value(i).lb_wr.TextAlign = ContentAlignment.TopLeft
            Res1_typ1_value(i).lb_pu.TextAlign = ContentAlignment.TopLeft
            Res1_typ1_value(i).lb_yy.TextAlign = ContentAlignment.TopCenter
            Res1_typ1_value(i).lb_kb.TextAlign = ContentAlignment.TopCenter


            Res1_typ1_value(i).lb_yy.Font = yy_Font.Font

            ' Rows are stacked 42 pixels apart below the title, so slot 1 starts at y=43.
            Res1_typ1_value(i).Location = New Point(1, 42 * i + 1)
            pnl_list.Controls.Add(Res1_typ1_value(i))
            Res1_typ1_value(i).BringToFront()

            ' The number cell opens the book on a single click. The other cells need a double
            ' click.
            AddHandler Res1_typ1_value(i).lb_cd.Click, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_b1.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_b2.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_pu.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_wr.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_yy.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_kb.DoubleClick, AddressOf lb_book_Click
        Next

        ' The panel starts without the scroll bar strip. SelectDisp widens it when more than 12
        ' hits exist.
        pnl_list.Size = panel1_s2
        ' The legend is centered under the list panel, 4 pixels below it.
        ColorTbl.pnl_hanrei.Location = New Point(pnl_list.Location.X + pnl_list.Width \ 2 - ColorTbl.pnl_hanrei.Width \ 2, pnl_list.Location.Y + pnl_list.Height + 4)
        Me.Controls.Add(ColorTbl.pnl_hanrei)
        ColorTbl.pnl_hanrei.BringToFront()

    End Sub

    ''' <summary>
    ''' Opach100_res1_Init must follow InitializeComponent because it positions and adds designer
    ''' controls such as pnl_list and VScrl_1.
    ''' </summary>
    Public Sub New(ByVal in_m18_code As Int32)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

        Cur_m18_code = in_m18_code

        XlsResultFileName = GetXlsDataPath() + "listSearchList.xls"

        Opach100_res1_Init()

    End Sub

    ''' <summary>
    ''' Leaves Cur_m18_code at -1 and XlsResultFileName empty. The argument is not read.
    ''' </summary>
    Public Sub New(ByVal dummy As Boolean)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

        Opach100_res1_Init()

    End Sub

    Private Sub OpacRes1Menu01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu01.Click
        '先頭
        SelectDispSetPageStart(0)
        ' SelectDispSetPageStart(0) has already raised the start to 1, or lowered it for short
        ' lists; SelectDisp clamps it again.
        SelectDisp(PageStart)
    End Sub

    Private Sub OpacRes1Menu02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu02.Click
        '前ページ
        SelectDispSetPageStart(PageStart - DispType1n)
        SelectDisp(PageStart)
    End Sub

    Private Sub OpacRes1Menu03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu03.Click
        '次ページ
        SelectDispSetPageStart(PageStart + DispType1n)
        ' Example: from 13 with 30 hits, 25 is clamped to 19, so the last page is full rather than
        ' starting at hit 25.
        SelectDisp(PageStart)
    End Sub

    Private Sub OpacRes1Menu04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu04.Click
        '末尾
        SelectDispSetPageStart(j23_code_count)
        SelectDisp(PageStart)
    End Sub

    ''' <summary>
    ''' Hides the form and then redraws the current page.
    ''' </summary>
    Private Sub OpacRes1Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu08.Click
        '2009/1/6
        Me.Visible = False

        SelectDisp(PageStart)
    End Sub

    ''' <summary>
    ''' Step and page events only move PageStart. Redrawing waits for EndScroll, so dragging does
    ''' not query the database on each step.
    ''' </summary>
    Private Sub VScrl_1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_1.Scroll
        'ページ数指定のスクロールバーセットのハンドル
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
                SelectDispSetPageStart(PageStart - DispType1n)
            Case ScrollEventType.LargeIncrement
                SelectDispSetPageStart(PageStart + DispType1n)
            Case ScrollEventType.SmallDecrement
                SelectDispSetPageStart(PageStart - 1)
            Case ScrollEventType.SmallIncrement
                SelectDispSetPageStart(PageStart + 1)
            Case ScrollEventType.ThumbPosition
                ' The thumb value is scaled to the hit count, then converted to Integer when
                ' passed. Example: 100 hits, range 1-100, value 50 give 100*50/99 ≈ 50.5, which
                ' rounds to 51 before clamping.
                SelectDispSetPageStart(j23_code_count * VScrl_1.Value / (VScrl_1.Maximum - VScrl_1.Minimum))
            Case ScrollEventType.EndScroll
                SelectDisp(PageStart)
        End Select
    End Sub

    ''' <summary>
    ''' Toggles between 0 and 1 when title is already the key. From any other key it starts at 0.
    ''' </summary>
    Private Sub lb_title_b1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If odr_val = 0 Then
            odr_val = 1

        Else
            odr_val = 0
        End If

        ' Runs the saved search again with the new order, then redraws from the first hit.
        JboxSearch(whr_val, odr_val)

        SelectDisp(0)

    End Sub

    ''' <summary>
    ''' Toggles between 2 and 3 when the publisher is already the key. Otherwise it starts at 2.
    ''' </summary>
    Private Sub lb_title_pu_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If odr_val = 2 Then
            odr_val = 3
        Else
            odr_val = 2
        End If

        JboxSearch(whr_val, odr_val)

        SelectDisp(0)

    End Sub

    ''' <summary>
    ''' Toggles between 4 and 5 when the year is already the key. Otherwise it starts at 4.
    ''' </summary>
    Private Sub lb_title_yy_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If odr_val = 4 Then
            odr_val = 5

        Else
            odr_val = 4
        End If

        JboxSearch(whr_val, odr_val)

        SelectDisp(0)

    End Sub

    Private Sub lb_book_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SysList_Books As Sys100_Books
        Dim lb1 As System.Windows.Forms.Label
        Dim ix As Integer
        lb1 = CType(sender, System.Windows.Forms.Label)
        ' Tag holds the slot number set in init, and CInt reads the code stored in that slot.
        ix = CType(lb1.Tag, Integer)
        ' The slot's number cell is handed to Sys100_Books along with the library code and the
        ' book code.
        SysList_Books = New Sys100_Books(Cur_m18_code, CInt(Res1_typ1_value(ix).j23_code.Text), Res1_typ1_value(ix).lb_cd)
        Me.Controls.Add(SysList_Books)
        SysList_Books.BringToFront()
    End Sub

    ''' <summary>
    ''' Recomputes m30_label_str and m30_askmarc_str for every copy row. It reads on one connection
    ''' and updates on a second, because the first stays busy with the open reader.
    ''' </summary>
    Public Shared Sub remakeLabelAsk()
        Dim sqlstr As String
        Dim SqlCmd1 As SqlClient.SqlCommand
        Dim SqlCmd2 As SqlClient.SqlCommand
        Dim SqlMyData1 As SqlClient.SqlDataReader

        Dim label_str As String = ""
        Dim askmarc_str As String = ""

        Dim SqlCn1 As SqlClient.SqlConnection
        Dim SqlCn2 As SqlClient.SqlConnection
        Dim m30_code As String
        Dim j23_code As String
        Dim m30_ndc As String
        Dim m30_another As String
        Dim m30_writermarc As String
        Dim m30_libmarc As String
        Dim m30_volmarc As String

        Dim m38_code As Int32 = -1
        Dim m39_code As Int32 = -1
        Dim cur_count As Int32 = 0

        SqlCn1 = New SqlClient.SqlConnection(DB_Sql_Cons)
        SqlCn1.Open()

        SqlCn2 = New SqlClient.SqlConnection(DB_Sql_Cons)
        SqlCn2.Open()

        sqlstr = "SELECT m30_code,m30_j23_code,m30_m38_code,m30_m39_code,m30_ndc,m30_another,m30_writermarc,m30_libmarc,m30_volmarc,m30_receiveday FROM m30_collection"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlMyData1 = SqlCmd1.ExecuteReader
        Do While (SqlMyData1.Read())
            cur_count = cur_count + 1
            ' Label and ask parameters are reloaded only when the code differs from the previous
            ' row. The SELECT has no ORDER BY, so reloads happen whenever consecutive rows differ.
            If m38_code <> SqlMyData1.GetSqlInt16(2).Value Then
                m38_code = SqlMyData1.GetSqlInt16(2).Value
                Read_m38_label_prm(SqlCn2, m38_code)
            End If
            If m39_code <> SqlMyData1.GetSqlInt16(3).Value Then
                m39_code = SqlMyData1.GetSqlInt16(3).Value
                Read_m39_askmarcl_prm(SqlCn2, m39_code)
            End If

            m30_code = SqlMyData1.GetSqlString(0).ToString
            m30_ndc = SqlMyData1.GetSqlString(4).ToString
            m30_another = SqlMyData1.GetSqlString(5).ToString
            m30_writermarc = SqlMyData1.GetSqlString(6).ToString
            m30_libmarc = SqlMyData1.GetSqlString(7).ToString
            m30_volmarc = SqlMyData1.GetSqlString(8).ToString

            ' This j23_code variable holds the year of m30_receiveday as text. Value throws if
            ' that column is NULL.
            j23_code = SqlMyData1.GetSqlDateTime(9).Value.Year.ToString

            label_str = make_label_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, j23_code)
            askmarc_str = make_askmarc_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, j23_code)
            ' Parameters carry the values. If(x, "") turns Nothing into an empty string.
            sqlstr = "UPDATE m30_collection SET m30_label_str=@label_str,m30_askmarc_str=@askmarc_str WHERE m30_code=@m30_code"
            SqlCmd2 = New SqlClient.SqlCommand(sqlstr, SqlCn2)
            SqlCmd2.Parameters.AddWithValue("@label_str", If(label_str, ""))
            SqlCmd2.Parameters.AddWithValue("@askmarc_str", If(askmarc_str, ""))
            SqlCmd2.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

        Loop
        SqlMyData1.Close()
        SqlCmd1.Dispose()

        SqlCn2.Close()
        SqlCn1.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds m30_lendflg for all copies through ordered updates, each overwriting earlier ones,
    ''' so the order decides the result. Example: a valid copy with status 33 and stopflg 1 goes 10,
    ''' 9, 8, then becomes 1 if it has an open d01_lend row.
    ''' </summary>
    Public Shared Sub remake_m30_lendflg()
        Dim sqlstr As String
        Dim SqlCmd1 As SqlClient.SqlCommand

        Dim SqlCn1 As SqlClient.SqlConnection

        SqlCn1 = New SqlClient.SqlConnection(DB_Sql_Cons)
        SqlCn1.Open()

        ' Every row starts at 10. The last update touches only rows still at 10.
        sqlstr = "UPDATE m30_collection SET m30_lendflg=10"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()


        sqlstr = "UPDATE m30_collection SET m30_lendflg=9 WHERE m30_valid=0 AND m30_stopflg=1"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()

        sqlstr = "UPDATE m30_collection SET m30_lendflg=0 WHERE m30_valid=0 AND m30_status=32 AND m30_stopflg=0"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()

        sqlstr = "UPDATE m30_collection SET m30_lendflg=8 WHERE m30_valid=0 AND m30_status=33 AND m30_stopflg=1"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()


        '２０１３／０２／２９
        '貸出日が未来日の場合、一時貸出中(1)ではなく、貸出中(2)になる。
        sqlstr = "UPDATE m30_collection SET m30_lendflg=1 WHERE m30_valid=0 AND m30_code IN ( SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 )"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()


        ' Status 34 overrides any earlier value, including 1 from an open lend.
        sqlstr = "UPDATE m30_collection SET m30_lendflg=2 WHERE m30_valid=0 AND m30_status=34"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()

        ' Example: a valid status-33 copy with stopflg 0 and no open lend is untouched by the
        ' earlier updates, stays 10, and ends as 3.
        sqlstr = "UPDATE m30_collection SET m30_lendflg=3 WHERE m30_valid=0 AND m30_status=33 AND m30_lendflg=10"
        SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
        SqlCmd1.ExecuteNonQuery()
        SqlCmd1.Dispose()

        SqlCn1.Close()
    End Sub

    Private Function JboxSearch1_type1_0(ByVal fld As String, ByVal keyS As String) As String
        '前方一致
        Dim keys_wk(0) As String
        Dim wh As String
        keys_wk(0) = keyS
        wh = Search_lib.JboxSearch_where_(keys_wk)
        wh = Replace(wh, "@B@", "")
        wh = Replace(wh, "@A@", "%")
        JboxSearch1_type1_0 = Replace(wh, "@F@", fld)

    End Function

    Private Function JboxSearch1_type1_1(ByVal fld As String, ByVal keyS As String) As String
        '部分一致
        Dim keys_wk(0) As String
        Dim wh As String
        keys_wk(0) = keyS
        wh = Search_lib.JboxSearch_where_(keys_wk)
        wh = Replace(wh, "@B@", "%")
        wh = Replace(wh, "@A@", "%")
        JboxSearch1_type1_1 = Replace(wh, "@F@", fld)

    End Function

    ''' <summary>
    ''' Quotes are doubled before embedding. Example: O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Function JboxSearch1_type1_2(ByVal fld As String, ByVal keyS As String, ByVal keyE As String) As String
        '範囲
        JboxSearch1_type1_2 = "( " + fld + " BETWEEN '" + Replace(keyS, "'", "''") + "' AND '" + Replace(keyE, "'", "''") + "' )"


    End Function

    ''' <summary>
    ''' whmd 0 is prefix, 1 is partial and 2 is range. Any other value returns "".
    ''' </summary>
    Private Function JboxSearch1_type1(ByVal fld As String, ByVal keyS As String, ByVal whmd As Integer, ByVal keyE As String) As String
        Dim whstr As String

        whstr = ""
        Select Case whmd
            Case 0
                whstr = JboxSearch1_type1_0(fld, keyS)
            Case 1
                whstr = JboxSearch1_type1_1(fld, keyS)
            Case 2
                whstr = JboxSearch1_type1_2(fld, keyS, keyE)
        End Select

        Return whstr
    End Function

    ''' <summary>
    ''' Knd 1-4 pick the title, writer, keyword and publisher builders in Search_lib. Knd 0 and any
    ''' other value return "".
    ''' </summary>
    Friend Function JboxSearch0X(ByVal Knd As Integer, ByVal knj As Integer, ByVal Txkey As String, ByVal Smd As Integer) As String
        Dim s As String

        s = ""

        Select Case Knd
            Case 0
            Case 1
                s = Search_lib.JboxSearch_title(knj, Txkey, Smd)
            Case 2
                s = Search_lib.JboxSearch_writer(knj, Txkey, Smd)
            Case 3
                s = Search_lib.JboxSearch_keyword(knj, Txkey, Smd)
            Case 4
                s = Search_lib.JboxSearch_publish(knj, Txkey, Smd)
        End Select
        Return s
    End Function
    ''' <summary>
    ''' The key is the field label followed by knj. A 1 selects the column ending in y where one
    ''' exists, while NDC and copy code use the same column either way.
    ''' </summary>
    Friend Function JboxSearch1X(ByVal Knd As String, ByVal knj As Integer, ByVal TxkeyS As String, ByVal Smd As Integer, ByVal TxkeyE As String) As String
        Dim s As String

        s = ""

        Select Case Knd + knj.ToString
            Case "蔵書名0"
                s = JboxSearch1_type1("j23_book1.j23_rname", TxkeyS, Smd, TxkeyE)
            Case "蔵書名1"
                s = JboxSearch1_type1("j23_book1.j23_rnamey", TxkeyS, Smd, TxkeyE)
            Case "書名0"
                s = JboxSearch1_type1("j23_book1.j23_bname", TxkeyS, Smd, TxkeyE)
            Case "書名1"
                s = JboxSearch1_type1("j23_book1.j23_bnamey", TxkeyS, Smd, TxkeyE)
            Case "副書名0"
                s = JboxSearch1_type1("j23_book1.j23_fname", TxkeyS, Smd, TxkeyE)
            Case "副書名1"
                s = JboxSearch1_type1("j23_book1.j23_fnamey", TxkeyS, Smd, TxkeyE)
            Case "シリーズ名0"
                s = JboxSearch1_type1("j23_book1.m23_nname", TxkeyS, Smd, TxkeyE)
            Case "シリーズ名1"
                s = JboxSearch1_type1("j23_book1.m23_nnamey", TxkeyS, Smd, TxkeyE)
            Case "内容注記0"
                s = JboxSearch1_type1("j23_book1.m23_cnote", TxkeyS, Smd, TxkeyE)
            Case "内容注記1"
                s = JboxSearch1_type1("j23_book1.m23_cnotey", TxkeyS, Smd, TxkeyE)
            Case "著者名0"
                s = JboxSearch1_type1("m24_bookwriter.m24_m25_name", TxkeyS, Smd, TxkeyE)
            Case "著者名1"
                s = JboxSearch1_type1("m24_bookwriter.m24_m25_namey", TxkeyS, Smd, TxkeyE)
            Case "キーワード0"
                s = JboxSearch1_type1("m20_keyword.m20_name", TxkeyS, Smd, TxkeyE)
            Case "キーワード1"
                s = JboxSearch1_type1("m20_keyword.m20_namey", TxkeyS, Smd, TxkeyE)
            Case "個人名件名0"
                s = JboxSearch1_type1("j23_book2.j23_keyword", TxkeyS, Smd, TxkeyE)
            Case "個人名件名1"
                s = JboxSearch1_type1("j23_book2.j23_keywordy", TxkeyS, Smd, TxkeyE)
            Case "NDC分類0"
                s = JboxSearch1_type1("j23_book2.j23_ndc", TxkeyS, Smd, TxkeyE)
            Case "NDC分類1"
                s = JboxSearch1_type1("j23_book2.j23_ndc", TxkeyS, Smd, TxkeyE)
            Case "蔵書コード0"
                s = JboxSearch1_type1("m30_collection.m30_code", TxkeyS, Smd, TxkeyE)
            Case "蔵書コード1"
                s = JboxSearch1_type1("m30_collection.m30_code", TxkeyS, Smd, TxkeyE)
            ' These listed labels, like Case Else, leave s empty.
            Case "受入日", "更新日時", "登録日時", "蔵書状態", "不明フラグ", "不明回数"
            Case "不明処理日", "紛失年月日", "除籍年月日", "受入区分", "場所区分", "排架場所区分", "財源区分"
            Case "備品区分", "禁帯区分", "ISBN"
            Case "出版社", "出版年（所蔵）", "著者記号", "図書記号", "メディア", "内容細目書名", "内容細目著者", "備考"
            Case "展示フラグ", "展示場所", "展示排架場所", "寄贈者コード", "点検フラグ", "修理フラグ", "下位のシリーズ名"
            Case "巻次", "内容細目副書名", "別置記号", "所蔵フラグ", "除籍事由", "実ページ数", "購入価格"
            Case "備品番号", "一般注記", "発売者", "定価", "書名誤読候補", "版表示", "原書名"
            Case "KSNO", "非公開フラグ", "巻記号", "出版年（MARC）"
            Case Else
        End Select
        Return s


    End Function
    ''' <summary>
    ''' Builds and runs the count and list queries for whr in order odr, then refills j23_code_list
    ''' and j23_code_count and shows the hit count. It does not redraw; callers follow with
    ''' SelectDisp.
    ''' </summary>
    Friend Sub JboxSearch(ByVal whr As String, ByVal odr As Integer)

        Dim Mouse_cursor As Cursor
        Dim sc_cmd1 As System.Data.SqlClient.SqlCommand
        Dim sqlConn As System.Data.SqlClient.SqlConnection
        Dim lst_cr() As String
        Dim sqlDR As System.Data.SqlClient.SqlDataReader
        Dim lst_f As String
        Dim code_cnt As Integer

        Dim sqlField As String
        Dim sqlWhere As String

        Dim sqlForm1name As String
        Dim sqlForm1nameY As String
        Dim sqlForm2name As String
        Dim sqlForm2nameY As String

        Dim arrayCnt As Integer
        Dim sqlorder As String = ""

        '２０１３／０１／２２
        sqlForm1nameY = "j23_book1.j23_bnamey      ,j23_book1.j23_bname      ,j23_book2.j23_pnamey ,j23_book2.j23_pdate ,j23_book1.j23_code"
        sqlForm1name = "j23_book1.j23_bnamey DESC ,j23_book1.j23_bname DESC ,j23_book2.j23_pnamey ,j23_book2.j23_pdate ,j23_book1.j23_code"

        sqlForm2nameY = "j23_book2.j23_pnamey      ,j23_book2.j23_pname      ,j23_book1.j23_bnamey ,j23_book2.j23_pdate ,j23_book1.j23_code"
        sqlForm2name = "j23_book2.j23_pnamey DESC ,j23_book2.j23_pname DESC ,j23_book1.j23_bnamey ,j23_book2.j23_pdate ,j23_book1.j23_code"

        lst_cr = New String() { _
                                    sqlForm1nameY _
                                    , sqlForm1name _
                                    , sqlForm2nameY _
                                    , sqlForm2name _
                                    , "j23_book2.j23_pdate                                 ,j23_book1.j23_bnamey ,j23_book2.j23_pnamey,j23_book1.j23_code" _
                                    , "j23_book2.j23_pdate  DESC                           ,j23_book1.j23_bnamey ,j23_book2.j23_pnamey,j23_book1.j23_code" _
                                  }

        arrayCnt = lst_cr.Length
        ' odr is clamped to 0..5. The clamped value and whr are saved before the empty-condition
        ' check.
        If odr < 0 Then odr = 0
        If odr >= arrayCnt Then odr = arrayCnt - 1

        odr_val = odr
        whr_val = whr


        If cb_newbook_first.Checked Then
            sqlorder = "newbook_first DESC,"
        End If

        ' An empty condition leaves the previous list and count untouched.
        If whr.Length < 1 Then
            MsgBox("検索条件がありません。")
            Exit Sub
        End If

        '2008/11/7
        Mouse_cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        j23_code_count = 0

        ' The logged-in user's flag decides the column set for this search and for later
        ' SelectDisp calls, replacing the value set in init.
        If SystemVarStruct.LoginUserFlag.Srchflg(1) = 0 Then
            nn_j23_search_flg = "1"
        Else
            nn_j23_search_flg = "2"
        End If

        '2008/11/7
        sqlWhere = "FROM j23_book1 INNER JOIN j23_book2 ON j23_book1.j23_code = j23_book2.j23_code INNER JOIN j23_book3 ON j23_book1.j23_code = j23_book3.j23_code INNER JOIN j23_book5 ON j23_book1.j23_code = j23_book5.j23_code " + vbCrLf
        ' Writer and keyword tables are joined only when the condition names their m24_ or m20_
        ' columns.
        If InStr(whr, "m24_") > 0 Then
            sqlWhere += "INNER JOIN m24_bookwriter ON j23_book1.j23_code = m24_j23_code" + vbCrLf
        End If

        If InStr(whr, "m20_") > 0 Then
            sqlWhere += "INNER JOIN m20_keyword ON j23_book1.j23_code = m20_j23_code" + vbCrLf
        End If

        ' m30_collection is joined when new arrivals go first or when the condition names its m30_
        ' columns (a copy code).
        If cb_newbook_first.Checked OrElse InStr(whr, "m30_") > 0 Then
            sqlWhere += "LEFT JOIN m30_collection ON j23_book1.j23_code = m30_j23_code" + vbCrLf
        End If

        ' A hit must be searchable under the active set and have at least one available copy or
        ' stop copy.
        sqlWhere = sqlWhere + "WHERE " + whr _
                + " AND ( j23_book1.j23_search_flg" + nn_j23_search_flg + ">0 ) " _
                + " AND ( ( j23_book5.j23_bk_n_forlend" + nn_j23_search_flg + ">0 ) " _
                + "OR ( j23_book5.j23_bk_n_stop" + nn_j23_search_flg + ">0 ) )"

        ' The count is taken over joined rows, not distinct books, so it is never below the number
        ' of rows the DISTINCT list query returns.
        sqlField = "SELECT DISTINCT count( j23_book1.j23_code ) " + vbCrLf + sqlWhere

        '２０１３／０２／２２
        sqlForm1name = "SELECT DISTINCT j23_book1.j23_code ,j23_book1.j23_bname, j23_book1.j23_bnamey ,j23_book2.j23_pnamey ,j23_book2.j23_pdate,j23_book2.j23_pname "
        ' newbook_first is 1 when any copy has m30_newbook=1. Used with sqlorder, this puts those
        ' books before the chosen order.
        If cb_newbook_first.Checked Then
            sqlForm1name += ",CASE WHEN EXISTS( SELECT * FROM m30_collection nb WHERE nb.m30_j23_code=j23_book1.j23_code AND nb.m30_newbook=1 ) THEN 1 ELSE 0 END AS newbook_first "
        End If
        lst_f = String.Concat(sqlForm1name, vbCrLf, sqlWhere, vbCrLf _
                      , "ORDER BY ", sqlorder, lst_cr(odr))

        'connection sql server
        sqlConn = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        sqlConn.Open()

        ' Both routines run on this connection before the queries.
        BooKLendCountCheck(sqlConn)

        Search_lib.NewbookFlgMod(sqlConn, "")

        '２０１２／１２／２６
        sc_cmd1 = New System.Data.SqlClient.SqlCommand(sqlField, sqlConn)

        sqlDR = sc_cmd1.ExecuteReader
        code_cnt = 0
        sqlDR.Read()
        code_cnt = sqlDR.GetInt32(0)
        sqlDR.Close()
        sc_cmd1.Dispose()

        ' The array gets the count plus 10 slots, enough for every list row read below.
        ReDim j23_code_list(code_cnt + 10)

        sc_cmd1 = New System.Data.SqlClient.SqlCommand(lst_f, sqlConn)

        sqlDR = sc_cmd1.ExecuteReader
        While sqlDR.Read()
            ' The count grows as rows are read, so it ends equal to the list length.
            j23_code_list(j23_code_count) = sqlDR.GetInt32(0)
            j23_code_count = j23_code_count + 1
        End While
        sqlDR.Close()
        sc_cmd1.Dispose()

        l_finds.Text = j23_code_count.ToString + "件見つかりました。"

        sqlConn.Close()
        sqlConn.Dispose()

        Cursor.Current = Mouse_cursor

    End Sub

    ''' <summary>
    ''' Ten entries go on each sheet page. A new page is started only while entries remain, so 25
    ''' hits print as 10, 10 and 5. Unlike the on-screen list, most of these reads use .Value, which throws
    ''' on a NULL column.
    ''' </summary>
    Private Sub PrintResultSheet()
        Dim sqlstr As String
        Dim SqlCmd1 As SqlClient.SqlCommand
        Dim SqlMyData1 As SqlClient.SqlDataReader

        Dim lb_nm1 As String = ""
        Dim lb_nm2 As String = ""
        Dim m15_name As String = ""
        Dim lb_wrtr As String = ""
        Dim lb_nm As String = ""
        Dim lb_yy As String = ""

        Dim flg_new_page As Boolean
        Dim i As Integer
        Dim cntr_line As Integer

        Dim flg_code As String

        Dim MouseCursor As Cursor

        Dim SqlCn1 As SqlClient.SqlConnection

        MouseCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        ' Opens the template workbook set by the Int32 constructor.
        XlsReportCtrl1.FileName = XlsResultFileName
        XlsReportCtrl1.Start.File()

        XlsReportCtrl1.Option.ExcelMode = False

        XlsReportCtrl1.Page.Begin("listSearchList", "1")
        XlsReportCtrl1.Page.Attr.Margin(10, 0, 10, 0, 0, 0)

        flg_new_page = True


        SqlCn1 = New SqlClient.SqlConnection(DB_Sql_Cons)
        SqlCn1.Open()

        For i = 1 To j23_code_count

            If flg_new_page Then
                XlsReportCtrl1.Page.Start(1, 27)
                flg_new_page = False
                cntr_line = 0
            End If

            ' i runs from 1 to j23_code_count over the full list, not just the page on screen.
            flg_code = j23_code_list(i - 1).ToString


            ' Unlike the screen, these reads do not check the search flags. Writers come from the
            ' single j23_writerlist column of j23_book6.
            sqlstr = "SELECT j23_code,j23_bname,j23_fname FROM j23_book1 WHERE j23_code=" + flg_code
            Dim sqlstr2 As String = "SELECT j23_pname,m15_name,j23_pdate FROM j23_book2 INNER JOIN m15_media ON j23_m15_code = m15_code WHERE j23_code=" + flg_code
            Dim sqlstr3 As String = "SELECT j23_writerlist               FROM j23_book6 WHERE j23_code=" + flg_code
            SqlCmd1 = New SqlClient.SqlCommand(sqlstr, SqlCn1)
            SqlMyData1 = SqlCmd1.ExecuteReader
            If SqlMyData1.Read() Then
                ' Title columns are read with IsDBNull guards, so NULL becomes "".
                lb_nm1 = If(SqlMyData1.IsDBNull(1), "", SqlMyData1.GetString(1))
                lb_nm2 = If(SqlMyData1.IsDBNull(2), "", SqlMyData1.GetString(2))
            Else
                lb_nm1 = ""
                lb_nm2 = ""
            End If
            SqlMyData1.Close()
            SqlCmd1 = New SqlClient.SqlCommand(sqlstr2, SqlCn1)
            SqlMyData1 = SqlCmd1.ExecuteReader
            If SqlMyData1.Read() Then
                lb_nm = SqlMyData1.GetSqlString(0).Value
                m15_name = SqlMyData1.GetSqlString(1).Value
                ' As on screen, a date of one character or less prints blank.
                If SqlMyData1.GetSqlString(2).ToString.Length > 1 Then
                    lb_yy = SqlMyData1.GetSqlString(2).ToString
                Else
                    lb_yy = ""
                End If
            Else
                lb_nm = ""
                m15_name = ""
                lb_yy = ""
            End If
            SqlMyData1.Close()
            SqlCmd1 = New SqlClient.SqlCommand(sqlstr3, SqlCn1)
            SqlMyData1 = SqlCmd1.ExecuteReader
            If SqlMyData1.Read() Then
                lb_wrtr = SqlMyData1.GetSqlString(0).Value
            Else
                lb_wrtr = ""
            End If
            SqlMyData1.Close()

            ' Each entry uses two template rows, so entry k on a page writes at row offset 2*k.
            XlsReportCtrl1.Cell("**書名", 0, cntr_line * 2).Value = lb_nm1
            XlsReportCtrl1.Cell("**副書名等", 0, cntr_line * 2).Value = lb_nm2
            XlsReportCtrl1.Cell("**出版社", 0, cntr_line * 2).Value = lb_nm
            XlsReportCtrl1.Cell("**著者名", 0, cntr_line * 2).Value = lb_wrtr
            XlsReportCtrl1.Cell("**出版年", 0, cntr_line * 2).Value = lb_yy
            XlsReportCtrl1.Cell("**メディア", 0, cntr_line * 2).Value = m15_name

            ' After the last hit the counter is not advanced, so no empty trailing page is
            ' started.
            If i >= j23_code_count Then

            Else
                cntr_line = cntr_line + 1
                If cntr_line >= XlsResultMaxLine Then
                    '１ページの件数制限
                    cntr_line = 0
                    ' A new page opens at the next entry through flg_new_page, which also resets
                    ' cntr_line.
                    XlsReportCtrl1.Page.Next(True)
                    flg_new_page = True
                End If
            End If
        Next

        SqlCn1.Close()
        SqlCn1.Dispose()

        Cursor.Current = MouseCursor

        XlsReportCtrl1.Page.End()
        ' Closes the page and shows a print preview of the workbook.
        XlsReportCtrl1.Out.PreView()

    End Sub


    Private Sub Bt_ResOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_ResOut.Click
        If j23_code_count < 1 Then

            MsgBox("検索結果がありません。 ")
            Exit Sub

        End If

        ' Printing is refused unless the hit count is between 1 and 100.
        If j23_code_count > 100 Then

            MsgBox("１００件以上は印刷できません。検索で絞り込んで下さい。 ")
            Exit Sub

        End If

        ' The form is disabled while the sheet is built, so no paging or search can run meanwhile.
        Me.Enabled = False
        PrintResultSheet()
        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Re-runs the saved search so newbook_first is added to or dropped from the order, then
    ''' redraws from the first hit.
    ''' </summary>
    Private Sub cb_newbook_first_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_newbook_first.CheckedChanged
        JboxSearch(whr_val, odr_val)
        SelectDisp(0)

    End Sub

End Class
