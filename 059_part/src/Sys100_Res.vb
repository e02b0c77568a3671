Imports System.Data.SqlClient
Imports JboxV5R2_Lib
Imports JboxV5R2_Sys200
Imports JboxV5R2_Config

Partial Public Class Sys100_Res
    Inherits System.Windows.Forms.UserControl

    Dim m18_searchflg01 As Integer = 0   '文字種類別検索フラグ
    Const DispType1n As Integer = 12

    '出力用
    Dim XlsResultFileName As String = ""
    Dim XlsResultMaxLine As Integer = 10
    '//////
    Dim panel1_s1, panel1_s2 As Size
    Dim clrB(1), clrF(1), clrlF(6), clrlB(6) As Color
    '//////
    'Search関係の変数
    '//////
    Public j23_code_list() As Integer    '表示書誌リンク配列（ローカル）
    Public j23_code_count As Integer     '表示書誌数
    Dim odr_val As Integer
    Dim whr_val As String
    Dim PageStart As Integer = 0
    Dim PageStart_inc As Integer = 0
    Dim PageStart_act As Boolean = False
    Dim nn_j23_search_flg As String = "1"
    '/////
    Dim ColorTbl As ColorTable = New ColorTable
    'オブジェクト宣言1タイプ
    Dim Res1_typ1_title As Sys100_Res_t1 = New Sys100_Res_t1
    Dim Res1_typ1_value(DispType1n) As Sys100_Res_t1
    '/////
#Region " ラベル内文字圧縮 SetLabel(ByRef lb As Label) "
    ''' <summary>
    ''' Shortens str until it fits within n times the width of lb, then puts the result into lb. A
    ''' hidden Label with the same font measures each candidate through PreferredWidth. The caller's
    ''' label is written only once, at the end. If nothing fits, the text ends as the first
    ''' character plus "...".
    ''' </summary>
    Private Sub SetLabel(ByRef lb As Label, ByVal str As String, ByVal n As Integer)
        Dim ll As Label = New Label
        ll.Font = lb.Font
        ll.Text = str

        ' The allowed width is the target label's width times n; every caller here passes n = 1,
        ' so the text must fit on one label width.
        Dim ml As Integer = lb.Width * n
        Dim strv As String = str
        ' If the full text already fits, the loop is skipped and the unmodified string is written.
        ' For example, with ml = 200 and a preferred width of 150, the label receives str as is.
        If ml >= ll.PreferredWidth Then GoTo exitSetLabel
        Dim strs As String = str
        Dim strn As Integer = str.Length
        ' Tries prefixes from the full length down to one character, each followed by "...". For
        ' example, "ABCDEFG" is tried as "ABCDEFG...", then "ABCDEF...", and so on, stopping at
        ' the first prefix whose measured width is below ml.
        For i As Integer = strn To 1 Step -1
            strv = strs.Substring(0, i) & "..."
            ll.Text = strv
            Dim ll_pw As Integer = ll.PreferredWidth

            If ll_pw < ml Then
                Exit For
            End If
        Next
' Both paths meet here: strv holds either the original string or the last truncated candidate.
exitSetLabel:
        lb.Text = strv

    End Sub

#End Region
#Region " 表示セット関係 "
#Region " PageStart関係 SelectDispSetPageStart(ByVal StLine As Integer)"
    ''' <summary>
    ''' Moves PageStart only; it does not redraw. The menu and scroll handlers call
    ''' SelectDisp(PageStart) afterwards, or leave that to EndScroll.
    ''' </summary>
    Public Sub SelectDispSetPageStart(ByVal StLine As Integer)
        If StLine < 1 Then StLine = 1
        ' Keeps the last page full. For example, with 30 results and StLine 25, 25 > 18 gives
        ' StLine 19, so rows 19 to 30 are shown. With fewer than 12 results the value can drop
        ' below 1; SelectDisp clamps it again.
        If StLine > j23_code_count - DispType1n Then StLine = j23_code_count - DispType1n + 1
        pnl_list.Width = Res1_typ1_title.Width
        ' PageStart changes only when the clamped line is within the result count. Otherwise the
        ' previous value is kept.
        If StLine <= j23_code_count Then
            PageStart = StLine
        End If

    End Sub
#End Region

#Region " SelectDisp(Optional ByVal StLine As Integer = 1) "
    'Delegateは必要なし
    'これが主なタスクであり、すべてのコントロールの表示を変更する
    '入力：　StLine:先頭行の行番号（最低１）
    Public Sub SelectDisp(ByVal StLine As Integer)
        ' PageStart_inc acts as a generation counter. Each call takes its own number, and the
        ' row-filling loop stops as soon as the counter differs from the saved copy, for example
        ' after a re-entrant call during the database work. It is reset to 0 at the end.
        PageStart_inc = PageStart_inc + 1
        Dim PageStart_inc_save As Integer = PageStart_inc

        ' The upper clamp runs before the lower one, so small result sets still start at 1. For
        ' example, with 5 results, 5 - 12 = -7, StLine becomes -6, and then it is raised to 1.
        If StLine > j23_code_count - DispType1n Then StLine = j23_code_count - DispType1n + 1
        If StLine < 1 Then StLine = 1
        PageStart = StLine
        '//////
        If j23_code_count > DispType1n Then
            ' The scrollbar range is set and the panel widened only when the panel is not already
            ' at title width plus scrollbar width. Repeated paging over a long list therefore only
            ' moves the thumb.
            If pnl_list.Width <> Res1_typ1_title.Width + VScrl_1.Width Then
                VScrl_1.Minimum = 1
                VScrl_1.Maximum = j23_code_count
                VScrl_1.SmallChange = 1
                VScrl_1.LargeChange = DispType1n
                pnl_list.Width = Res1_typ1_title.Width + VScrl_1.Width
            End If
            ' Keeps the scrollbar thumb in step with the first visible row. Minimum is 1, so the
            ' 1-based StLine maps directly.
            VScrl_1.Value = StLine
        Else
            pnl_list.Width = Res1_typ1_title.Width
        End If

        ' Stops before any database work if another call has already taken a newer generation
        ' number.
        If PageStart_inc_save <> PageStart_inc Then
            Exit Sub
        End If
        Dim ReaderCursor As System.Windows.Forms.Cursor
        ReaderCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        '/////
        Select Case odr_val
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
        ' Previous-page is disabled on the first row.
        If StLine < 2 Then
            OpacRes1Menu02.Enabled = False
        Else
            OpacRes1Menu02.Enabled = True
        End If
        ' Next-page is disabled once the last result is already on screen. For example, with
        ' StLine 19 and 30 results, 31 > 30.
        If StLine + DispType1n > j23_code_count Then
            OpacRes1Menu03.Enabled = False
        Else
            OpacRes1Menu03.Enabled = True
        End If
        ' Jump-to-last is disabled when every result fits on one page.
        If DispType1n >= j23_code_count Then
            OpacRes1Menu04.Enabled = False
        Else
            OpacRes1Menu04.Enabled = True
        End If
        '/////

        Dim cn As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' One connection serves all twelve rows and is closed after the loop.
        cn.Open()
        '//////
        'SQL & SqlDataReader 変数宣言
        Dim j23_code As String, str_SQL As String
        Dim str_SQL1 As String, str_SQL2 As String, str_SQL3 As String, str_SQL4 As String, str_SQL5 As String
        Dim dr As SqlDataReader
        Dim cm As SqlCommand
        '//////
        For i As Integer = 1 To DispType1n
            ' Abandons the remaining rows when a newer SelectDisp call has started. Rows not yet
            ' reached keep their previous contents.
            If PageStart_inc <> PageStart_inc_save Then
                Exit For
            End If

            ' Converts the screen slot i (1 to 12) into the 1-based result number. j23_code_list
            ' is zero-based, hence the -1 when indexing.
            Dim j23_code_n As Integer = StLine + i - 1


            ' Slots past the end of the result list are hidden in the Else branch instead of being
            ' filled.
            If j23_code_n <= j23_code_count Then

                ' The record code is turned into text because every query below is built by string
                ' concatenation.
                j23_code = j23_code_list(j23_code_n - 1).ToString

                '//////
                '１行目SQL
                'j23_search_flg======================================
                str_SQL1 = "UPDATE m30_collection SET m30_search_flg1=j23_search_flg1 " & _
                    "FROM m30_collection " & _
                    "JOIN j23_book1 ON m30_j23_code=j23_code " & _
                    "WHERE m30_search_flg1<>j23_search_flg1 AND m30_j23_code =" & j23_code.ToString & vbCrLf & _
                  "UPDATE m30_collection SET m30_search_flg2=j23_search_flg2 " & _
                    "FROM m30_collection " & _
                    "JOIN j23_book1 ON m30_j23_code=j23_code " & _
                    "WHERE m30_search_flg2<>j23_search_flg2 AND m30_j23_code =" & j23_code.ToString
                ' Copies j23_search_flg1 and j23_search_flg2 from j23_book1 onto every
                ' m30_collection row of this record whose flag differs. This runs before the
                ' j23_book5 rebuild that reads those copies.
                cm = New SqlCommand(str_SQL1, cn)
                cm.ExecuteNonQuery()

                'j23_search_flg======================================
                str_SQL2 = _
                    "DELETE FROM j23_book5 " & _
                        "WHERE j23_code =" & j23_code.ToString & vbCrLf & _
                    "INSERT INTO j23_book5 " & _
                        "( j23_code," & _
                        "j23_search_flg1,j23_bk_n_forlend1,j23_bk_n_lend1,j23_bk_n_reserve1,j23_bk_n_stop1,j23_bk_n_lend_stop1," & _
                        "j23_search_flg2,j23_bk_n_forlend2,j23_bk_n_lend2,j23_bk_n_reserve2,j23_bk_n_stop2,j23_bk_n_lend_stop2," & _
                        "j23_bk_ndate )" & _
                        " SELECT j23_code" & _
                        ", j23_search_flg1 " & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "                                       AND m30_code NOT IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "                                       AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                        ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "                     AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                      ", j23_search_flg2 " & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "                  AND m30_unknownflg=0 AND m30_code NOT IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "                  AND m30_unknownflg=0 AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                        ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "AND m30_unknownflg=0 )" & _
                        ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 " & _
                            "AND m30_unknownflg=0 AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                            "AND d01_j23_code=j23_code))" & _
                        ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & _
                        " from j23_book1 " & _
                        "WHERE j23_code =" & j23_code.ToString
                ' Rebuilds this record's j23_book5 row by deleting it and inserting fresh counts
                ' of copies, loans, reservations and stop flags, plus the earliest m30_newbookday
                ' after 1800/1/1 (defaulting to 1799/01/01). str_SQL5 reads FROM j23_book5, so
                ' without this row the status query returns nothing and the slot keeps the default
                ' status.
                cm = New SqlCommand(str_SQL2, cn)
                cm.ExecuteNonQuery()

                '２行目SQL
                str_SQL = "SELECT j23_code,j23_rname,j23_fname FROM j23_book1 WHERE j23_code=" _
                                   & j23_code & " and  j23_search_flg" & _
                                     nn_j23_search_flg & ">0"
                '3行目SQL
                str_SQL3 = "SELECT j23_book2.j23_pname,m15_media.m15_name,j23_book2.j23_pdate" & _
                " FROM j23_book2 INNER JOIN m15_media ON j23_book2.j23_m15_code = m15_media.m15_code" _
                               & " WHERE j23_book2.j23_code=" & j23_code & " and  j23_search_flg" & _
                               nn_j23_search_flg & ">0"
                '4行目SQL
                str_SQL4 = _
                       "SELECT j23_writerlist FROM j23_book6 WHERE j23_code=" & j23_code
                '//////
                If nn_j23_search_flg = "1" Then
                    ' Column layout of the status query: 0 search flag, 1 copies not on loan, 2
                    ' copies on loan, 3 open reservations, 4 stop-flagged copies, 5 stop-flagged
                    ' copies on loan, 6 open copies with m30_newbook=0, 7 open copies with
                    ' m30_newbook=1, 8 distinct reserved copies. The decision chain below depends
                    ' on these positions.
                    str_SQL5 = "SELECT j23_search_flg1," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                        "                                       AND m30_code NOT IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                        "                                       AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                        "(SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 " & _
                                        "                     AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_newbook=0)," & _
                                        "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_newbook=1)," & _
                                        "(SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_m30_code>'')" & _
                                        " FROM j23_book5 WHERE j23_code=" + j23_code
                Else
                    ' Same nine columns as the flag-1 variant, but most copy counts also require
                    ' m30_unknownflg=0. The column positions must stay identical, because the
                    ' reading code does not distinguish the two variants.
                    str_SQL5 = "SELECT j23_search_flg2," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                        "                  AND m30_unknownflg=0 AND m30_code NOT IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                        "                  AND m30_unknownflg=0 AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                      "(SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0)," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 " & _
                                        "AND m30_code     IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<1 " & _
                                        "        AND d01_j23_code=j23_code))," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_newbook=0 " & _
                                        "                AND m30_unknownflg=0)," & _
                                      "(SELECT COUNT(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_closeflg=0 AND m30_newbook=1 " & _
                                        "                AND m30_unknownflg=0)," & _
                                        "(SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_m30_code>'')" & _
                                        " FROM j23_book5 WHERE j23_code=" + j23_code

                End If

                ' Res1_typ1_value is indexed from 1, matching the loop. Element 0 is never created
                ' or used.
                With Res1_typ1_value(i)
                    .lb_cd.BackColor = clrlB(0)
                    ' Alternates the row background by parity: odd result numbers use clrB(1) and
                    ' even ones clrB(0). The stripe therefore follows the result number, not the
                    ' screen slot.
                    .lb_b1.BackColor = clrB(j23_code_n Mod 2)
                    .lb_b2.BackColor = clrB(j23_code_n Mod 2)
                    .lb_wr.BackColor = clrB(j23_code_n Mod 2)
                    .lb_pu.BackColor = clrB(j23_code_n Mod 2)
                    .lb_yy.BackColor = clrB(j23_code_n Mod 2)
                    .lb_kb.BackColor = clrB(j23_code_n Mod 2)
                    '＜在庫状態＞

                    Dim m30_view_status01 As Color = clrlB(0)
                    ' The default status and clrlB(0) remain when the status query returns no row
                    ' or when none of the branches below match.
                    Dim lb_cd_s As String = "閲覧不可"

                    cm = New SqlCommand(str_SQL5, cn)
                    ' The status is decided first-match in this order: held, available or new,
                    ' held again, stop-flag states, on loan, new, available. For example, with 3
                    ' not on loan, 1 reservation and 1 stop-flagged, 3 > 1 + 1 selects the
                    ' available branch.
                    dr = cm.ExecuteReader
                    If dr.Read Then
                        ' Shown as held when at least one distinct copy is reserved and that
                        ' number reaches the count of copies not on loan. For example, column 8 =
                        ' 2 and column 1 = 2 gives clrlB(6).
                        If dr.GetSqlInt32(8).Value > 0 And dr.GetSqlInt32(8).Value >= dr.GetSqlInt32(1).Value Then
                            m30_view_status01 = clrlB(6)
                            lb_cd_s = "取置中"
                        ElseIf dr.GetSqlInt32(1).Value > _
                                    dr.GetSqlInt32(3).Value + dr.GetSqlInt32(4).Value Then
                            ' Inside the available branch, a record whose open copies are all new
                            ' (column 6 = 0, column 7 > 0) gets the new-book color clrlB(5)
                            ' instead of clrlB(1).
                            If dr.GetInt32(6) = 0 And _
                            dr.GetInt32(7) > 0 Then
                                m30_view_status01 = clrlB(5)
                                lb_cd_s = "新着本"
                            Else
                                m30_view_status01 = clrlB(1)
                                lb_cd_s = "貸出可"
                            End If
                        ElseIf dr.GetSqlInt32(8).Value > 0 And dr.GetSqlInt32(8).Value >= dr.GetSqlInt32(1).Value Then
                            m30_view_status01 = clrlB(6)
                            lb_cd_s = "取置中"
                        ElseIf dr.GetSqlInt32(4).Value > 0 Then
                            ' Among stop-flagged copies, clrlB(3) applies when some are not on
                            ' loan. For example, 2 stop-flagged with 1 on loan gives 2 > 1. When
                            ' all of them are on loan, clrlB(4) applies.
                            If dr.GetSqlInt32(4).Value > dr.GetSqlInt32(5).Value Then
                                m30_view_status01 = clrlB(3)
                                lb_cd_s = "禁帯"
                            Else
                                m30_view_status01 = clrlB(4)
                                lb_cd_s = "一時貸出中"
                            End If
                        ElseIf dr.GetInt32(2) > 0 Then
                            ' Reached only when copies are on loan and none of the earlier tests
                            ' matched. Column 2 is the on-loan count.
                            m30_view_status01 = clrlB(2)
                            lb_cd_s = "貸出中"
                        ElseIf dr.GetInt32(6) = 0 And _
                            dr.GetInt32(7) > 0 Then
                            m30_view_status01 = clrlB(5)
                            lb_cd_s = "新着本"
                        ElseIf dr.GetSqlInt32(1).Value > 0 Then
                            ' Last fallback: any copy not on loan marks the record available even
                            ' when reservations and stop flags used up the earlier comparison.
                            m30_view_status01 = clrlB(1)
                            lb_cd_s = "貸出可"
                        End If

                        ' The new-book marker uses the same test as the new-book status, but it is
                        ' evaluated independently, so it can appear next to other statuses.
                        If dr.GetInt32(6) = 0 And _
                                                dr.GetInt32(7) > 0 Then
                            .lb_new.Visible = True
                        Else
                            .lb_new.Visible = False
                        End If
                    End If
                    ' Each reader is closed before the next SqlCommand runs on the same
                    ' connection, because the four queries share cn one after another.
                    dr.Close()
                    '////////////
                    .lb_cd.BackColor = m30_view_status01
                    ' The status label shows the result number on its first line and the status
                    ' text on the second, for example "19" and "貸出可".
                    .lb_cd.Text = j23_code_n.ToString + vbCrLf + lb_cd_s
#Region "2行目処理"
                    '//////
                    cm = New SqlCommand(str_SQL, cn)
                    ' The title query filters on j23_search_flg1 or 2 according to
                    ' nn_j23_search_flg. A record with that flag at 0 returns no row and its
                    ' titles are blanked.
                    dr = cm.ExecuteReader
                    If dr.Read Then
                        ' The hidden j23_code label stores the record code. lb_book_Click parses
                        ' it to open the detail view for this slot.
                        .j23_code.Text = dr.GetSqlInt32(0).ToString
                        SetLabel(.lb_b1, dr.GetSqlString(1).ToString, 1)
                        SetLabel(.lb_b2, dr.GetSqlString(2).ToString, 1)
                    Else
                        .lb_b1.Text = ""
                        .lb_b2.Text = ""
                    End If
                    dr.Close()
#End Region

#Region "3行目処理"
                    '//////
                    cm = New SqlCommand(str_SQL3, cn)
                    dr = cm.ExecuteReader
                    If dr.Read Then
                        SetLabel(.lb_pu, dr.GetSqlString(0).ToString, 1)
                        SetLabel(.lb_kb, dr.GetSqlString(1).ToString, 1)
                        ' The year is shown only when the stored value is longer than one
                        ' character. Otherwise the label is blanked.
                        If dr.GetSqlString(2).ToString.Length > 1 Then
                            .lb_yy.Text = dr.GetSqlString(2).ToString
                        Else
                            .lb_yy.Text = ""
                        End If
                    Else
                        .lb_pu.Text = ""
                        .lb_kb.Text = ""
                        .lb_yy.Text = ""
                    End If
                    dr.Close()
#End Region

#Region "5行目処理"
                    '//////
                    cm = New SqlCommand(str_SQL4, cn)
                    dr = cm.ExecuteReader
                    ' The writer list defaults to an empty string, so a record without a j23_book6
                    ' row shows an empty writer label instead of stale text.
                    Dim j23_writerlist As String = ""
                    If dr.Read Then
                        j23_writerlist = dr.GetSqlString(0).ToString
                    End If
                    ' The writer label goes through SetLabel in both cases, so long lists are
                    ' shortened with "...".
                    SetLabel(.lb_wr, j23_writerlist, 1)
                    dr.Close()
#End Region

                    ' Slots are made visible again here because slots beyond a shorter earlier
                    ' result set were hidden in the Else branch.
                    .Visible = True
                End With
            Else
                ' Hides slots past the last result. For example, with 5 results, slots 6 to 12 are
                ' hidden.
                Res1_typ1_value(i).Visible = False
            End If
        Next
        '/////
        cn.Close()
        cn.Dispose()
        '/////

        Me.Focus()
        ' Restores the cursor saved before the loop and resets the generation counter, so the next
        ' call starts again from 1.
        System.Windows.Forms.Cursor.Current = ReaderCursor
        PageStart_inc = 0
    End Sub
#End Region

#End Region '/////　End of 表示セット関係--------------------------------

#Region "初期化"
    ''' <summary>
    ''' Sets up the list once per construction: it reads the search-flag setting, sizes the panel
    ''' and scrollbar, creates the header and 12 row controls with their handlers, loads the colour
    ''' tables and places the legend below the list.
    ''' </summary>
    Private Sub Opach100_res1_Init()
        Dim cnn As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        cnn.Open()
        ' A positive library setting switches the record filter to the j23_search_flg2 column.
        ' JboxSearch later overwrites nn_j23_search_flg from the login user's flag.
        m18_searchflg01 = Read_m18_library_SystemValue_int16(cnn, "m18_searchflg01", SystemVarStruct.menu_m18_code)
        cnn.Close()
        cnn.Dispose()
        If m18_searchflg01 > 0 Then
            nn_j23_search_flg = "2"
        End If


        ' Room for the header plus DispType1n rows, each as tall as the header: 13 heights plus 2
        ' pixels.
        pnl_list.Height = Res1_typ1_title.Height * 13 + 2

        ' panel1_s1 is the designed panel size. panel1_s2 is the same height, narrowed by the
        ' scrollbar width, and becomes the initial panel size. SelectDisp widens it again when a
        ' scrollbar is needed.
        panel1_s1 = pnl_list.Size
        panel1_s2 = New Size(panel1_s1.Width - VScrl_1.Width, panel1_s1.Height)


        ' The scrollbar spans the area below the header and sits at the right edge of the narrowed
        ' panel, so it is covered until the panel is widened.
        VScrl_1.Height = pnl_list.Height - Res1_typ1_title.Height
        VScrl_1.Location = New Point(panel1_s2.Width - 1, Res1_typ1_title.Height + 1)

        ' The header occupies the first row at (1,1), and its three sortable captions get click
        ' handlers that toggle the sort order.
        Res1_typ1_title.Location = New Point(1, 1)
        pnl_list.Controls.Add(Res1_typ1_title)
        Res1_typ1_title.BringToFront()
        AddHandler Res1_typ1_title.lb_b1.Click, AddressOf lb_title_b1_Click
        AddHandler Res1_typ1_title.lb_pu.Click, AddressOf lb_title_pu_Click
        AddHandler Res1_typ1_title.lb_yy.Click, AddressOf lb_title_yy_Click

        '＜現状・色設定＞-----------------------------
        clrB(0) = ColorTbl.Opac100_res1_Back1.BackColor
        clrB(1) = ColorTbl.Opac100_res1_Back2.BackColor

        clrF(0) = ColorTbl.Opac100_res1_Back1.ForeColor
        clrF(1) = ColorTbl.Opac100_res1_Back2.ForeColor

        ' Status colours by index 0 to 6. SelectDisp picks them by these indexes, so the order
        ' must stay in step with its status branches.
        clrlB(0) = ColorTbl.Opac100_none.BackColor      '閲覧不可
        clrlB(1) = ColorTbl.Opac100_forlend.BackColor   '貸出可
        clrlB(2) = ColorTbl.Opac100_lend.BackColor      '貸出中
        clrlB(3) = ColorTbl.Opac100_stop.BackColor      '禁帯出

        clrlB(4) = ColorTbl.Opac100_stoplend.BackColor  '一時貸出中
        clrlB(5) = ColorTbl.Opac100_new.BackColor       '新着本
        clrlB(6) = ColorTbl.Opac100_torioki.BackColor   '取置中

        '表頭色設定
        Res1_typ1_title.lb_cd.BackColor = ColorTbl.Opac100_res1_Title.BackColor
        ' Header data cells use the same background as the default status colour clrlB(0).
        Res1_typ1_title.lb_b1.BackColor = clrlB(0)
        Res1_typ1_title.lb_b2.BackColor = clrlB(0)
        Res1_typ1_title.lb_pu.BackColor = clrlB(0)
        Res1_typ1_title.lb_wr.BackColor = clrlB(0)
        Res1_typ1_title.lb_yy.BackColor = clrlB(0)
        Res1_typ1_title.lb_kb.BackColor = clrlB(0)

        '表頭前景色設定
        Res1_typ1_title.lb_cd.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_b1.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_b2.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_pu.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_wr.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_yy.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        Res1_typ1_title.lb_kb.ForeColor = ColorTbl.Opac100_res1_Title.ForeColor
        '-----------------------------------------
        '=====================================================

        For i As Integer = 1 To DispType1n
            'オブジェクトのインスタンスの結合
            Res1_typ1_value(i) = New Sys100_Res_t1

            ' Every label of a row carries its slot number in Tag. lb_book_Click reads it to find
            ' the row, whichever label was clicked.
            Res1_typ1_value(i).lb_cd.Tag = i
            Res1_typ1_value(i).lb_b1.Tag = i
            Res1_typ1_value(i).lb_b2.Tag = i
            Res1_typ1_value(i).lb_pu.Tag = i
            Res1_typ1_value(i).lb_wr.Tag = i
            Res1_typ1_value(i).lb_yy.Tag = i
            Res1_typ1_value(i).lb_kb.Tag = i

            ' Row foreground colours are all taken from clrlF(0).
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

            ' The year label uses the font of the yy_Font control.
            Res1_typ1_value(i).lb_yy.Font = yy_Font.Font

            ' Rows are stacked 42 pixels apart starting at 43, so slot 1 sits directly under the
            ' header.
            Res1_typ1_value(i).Location = New Point(1, 42 * i + 1)
            pnl_list.Controls.Add(Res1_typ1_value(i))
            Res1_typ1_value(i).BringToFront()
            ' The status cell opens the detail view on a single click. The text cells below need a
            ' double click.
            AddHandler Res1_typ1_value(i).lb_cd.Click, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_b1.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_b2.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_pu.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_wr.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_yy.DoubleClick, AddressOf lb_book_Click
            AddHandler Res1_typ1_value(i).lb_kb.DoubleClick, AddressOf lb_book_Click
        Next

        '//////
        pnl_list.Size = panel1_s2
        '/////
        ColorTbl.pnl_hanrei.Location = New Point(pnl_list.Location.X + pnl_list.Width \ 2 - ColorTbl.pnl_hanrei.Width \ 2, pnl_list.Location.Y + pnl_list.Height + 4)
        ' The legend panel from the colour table is centred horizontally under the list, 4 pixels
        ' below it.
        Me.Controls.Add(ColorTbl.pnl_hanrei)
        ColorTbl.pnl_hanrei.BringToFront()
        '/////
    End Sub
#End Region


    ''' <summary>
    ''' Normal constructor: sets the spreadsheet output path for PrintResultSheet before
    ''' initialising the list.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        XlsResultFileName = GetXlsDataPath() & "listSearchList.xls"
        Opach100_res1_Init()
        '//////
    End Sub

    ''' <summary>
    ''' The Boolean argument is never read. This constructor skips setting XlsResultFileName, so it
    ''' stays an empty string.
    ''' </summary>
    Public Sub New(ByVal dummy As Boolean)
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Opach100_res1_Init()
        '//////
    End Sub

#Region " イベント関連 "

#Region " ＜＜表示件数の変更メニュー＞＞ "
    ''' <summary>
    ''' First page: 0 is raised to 1 by SelectDispSetPageStart.
    ''' </summary>
    Private Sub OpacRes1Menu01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu01.Click
        SelectDispSetPageStart(0)
        SelectDisp(PageStart)
    End Sub
    ''' <summary>
    ''' Previous page: moves back one full page, with the start clamped to at least 1.
    ''' </summary>
    Private Sub OpacRes1Menu02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu02.Click
        SelectDispSetPageStart(PageStart - DispType1n)
        SelectDisp(PageStart)
    End Sub
    ''' <summary>
    ''' Next page: moves forward one full page, clamped so that the last page stays full.
    ''' </summary>
    Private Sub OpacRes1Menu03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu03.Click
        SelectDispSetPageStart(PageStart + DispType1n)
        SelectDisp(PageStart)
    End Sub
    Private Sub OpacRes1Menu04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu04.Click
        ' Last page: passing the count lets the clamp set the start to count - 11. For example,
        ' with 30 results the start becomes 19.
        SelectDispSetPageStart(j23_code_count)
        SelectDisp(PageStart)
    End Sub
#End Region
    '/////
    Private Sub OpacRes1Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacRes1Menu08.Click
        ' Closing only hides the control. The result list and position are kept for when it is
        ' shown again.
        Me.Visible = False
    End Sub
#Region " ＜＜スクロールバーが動かされたときの処理＞＞ "
    Private Sub VScrl_1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl_1.Scroll
        ' Every scroll type except EndScroll only moves PageStart. The rows are redrawn once, when
        ' the scroll operation ends.
        Select Case e.Type
            Case ScrollEventType.LargeDecrement : SelectDispSetPageStart(PageStart - DispType1n)
            Case ScrollEventType.LargeIncrement : SelectDispSetPageStart(PageStart + DispType1n)
            Case ScrollEventType.SmallDecrement : SelectDispSetPageStart(PageStart - 1)
            Case ScrollEventType.SmallIncrement : SelectDispSetPageStart(PageStart + 1)
            ' Scales the thumb value to a result number. For example, with 100 results, Minimum 1,
            ' Maximum 100 and Value 50, 100*50/99 ≈ 50.5 rounds to 51.
            Case ScrollEventType.ThumbPosition : SelectDispSetPageStart(CInt(j23_code_count * VScrl_1.Value / (VScrl_1.Maximum - VScrl_1.Minimum)))
            ' EndScroll redraws from the PageStart set by the preceding scroll events.
            Case ScrollEventType.EndScroll : SelectDisp(PageStart)
        End Select
    End Sub
#End Region
    ''' <summary>
    ''' Title header click toggles between 0 (ascending) and 1 (descending). From any other key it
    ''' starts at 0. The search is then rerun with the saved where clause, and SelectDisp(0) clamps
    ''' to row 1.
    ''' </summary>
    Private Sub lb_title_b1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' For example, odr_val 3 (publisher descending) becomes 0, and a second click gives 1.
        If odr_val = 0 Then
            odr_val = 1
        Else
            odr_val = 0
        End If
        JboxSearch(whr_val, odr_val)
        SelectDisp(0)
    End Sub
    ''' <summary>
    ''' Publisher header: same toggle using sort orders 2 and 3.
    ''' </summary>
    Private Sub lb_title_pu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If odr_val = 2 Then
            odr_val = 3
        Else
            odr_val = 2
        End If
        JboxSearch(whr_val, odr_val)
        SelectDisp(0)
    End Sub
    ''' <summary>
    ''' Year header: same toggle using sort orders 4 and 5.
    ''' </summary>
    Private Sub lb_title_yy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If odr_val = 4 Then
            odr_val = 5
        Else
            odr_val = 4
        End If
        JboxSearch(whr_val, odr_val)
        SelectDisp(0)
    End Sub
    ''' <summary>
    ''' Opens the detail view for the clicked row. The Tag gives the slot number, and the slot's
    ''' hidden j23_code label gives the record code. CInt fails if that label holds no number.
    ''' </summary>
    Private Sub lb_book_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cln As Label = DirectCast(sender, Label)
        Dim i As Integer = CInt(cln.Tag)
        Dim Opac100_Books1 As Sys100_Books
        ' The row's status label is handed to the detail control together with the code.
        Opac100_Books1 = New Sys100_Books(CInt(Res1_typ1_value(i).j23_code.Text), Res1_typ1_value(i).lb_cd)
        Me.Controls.Add(Opac100_Books1)
        Opac100_Books1.BringToFront()

    End Sub

#End Region

#Region " 検索リスト処理 "
#Region " 検索　in_val   : SELECT文のwhere条件 odr_val:SELECT文のorder by 省略可 "
    Private Function JboxSearch1_type1_0(ByVal fld As String, ByVal keyS As String) As String
        Dim s(0) As String
        s(0) = keyS
        Dim sqlStr As String = Search_lib.JboxSearch_where_(s)
        sqlStr = Replace(sqlStr, "@B@", "")
        sqlStr = Replace(sqlStr, "@A@", "%")
        sqlStr = Replace(sqlStr, "@F@", fld)
        Return sqlStr
    End Function
    Private Function JboxSearch1_type1_1(ByVal fld As String, ByVal keyS As String) As String

        Dim s(0) As String
        s(0) = keyS
        Dim sqlStr As String = Search_lib.JboxSearch_where_(s)
        sqlStr = Replace(sqlStr, "@B@", "%")
        sqlStr = Replace(sqlStr, "@A@", "%")
        sqlStr = Replace(sqlStr, "@F@", fld)
        Return sqlStr
    End Function

    Private Function JboxSearch1_type1_2(ByVal fld As String, ByVal keyS As String, ByVal keyE As String) As String
        ' Range mode: single quotes are doubled in both bounds. For example, keyS O'Neil becomes
        ' 'O''Neil' inside BETWEEN.
        Return "( " + fld + " BETWEEN '" + Replace(keyS, "'", "''") + "' AND '" + Replace(keyE, "'", "''") + "' )"
    End Function

    ''' <summary>
    ''' Dispatches on the match mode 0, 1 or 2. Any other value returns an empty string. keyE is
    ''' used only by mode 2.
    ''' </summary>
    Private Function JboxSearch1_type1(ByVal fld As String, ByVal keyS As String, ByVal whmd As Integer, ByVal keyE As String) As String
        Dim where As String = ""
        Select Case whmd
            Case 0
                where = JboxSearch1_type1_0(fld, keyS)
            Case 1
                where = JboxSearch1_type1_1(fld, keyS)
            Case 2
                where = JboxSearch1_type1_2(fld, keyS, keyE)
        End Select
        Return where
    End Function
    ''' <summary>
    ''' Builds a where fragment for field kinds 1 to 4 through Search_lib. Kind 0 and any unknown
    ''' kind return an empty string.
    ''' </summary>
    Friend Overloads Function JboxSearch0X(ByVal Knd As Integer, ByVal knj As Integer, ByVal Txkey As String, ByVal Smd As Integer) As String
        Dim Where As String = ""
        Select Case Knd
            Case 0
            Case 1 '書名
                Where = Search_lib.JboxSearch_title(knj, Txkey, Smd)
            Case 2 '著者名
                Where = Search_lib.JboxSearch_writer(knj, Txkey, Smd)
            Case 3 'キーワード
                Where = Search_lib.JboxSearch_keyword(knj, Txkey, Smd)
            Case 4 '出版社名
                Where = Search_lib.JboxSearch_publish(knj, Txkey, Smd)
        End Select
        Return Where
    End Function
    Friend Overloads Function JboxSearch1X(ByVal Knd As String, ByVal knj As Integer, _
        ByVal TxkeyS As String, ByVal Smd As Integer, ByVal TxkeyE As String) As String
        Dim Where As String = ""

        ' The case key is the field name followed by the character-type flag. For example, "書名"
        ' with knj 1 gives "書名1" and searches j23_bnamey. NDC and collection code use the same
        ' column for both flags.
        Select Case Knd & knj.ToString

            Case "蔵書名0"
                Where = JboxSearch1_type1("j23_book1.j23_rname", TxkeyS, Smd, TxkeyE)
            Case "蔵書名1"
                Where = JboxSearch1_type1("j23_book1.j23_rnamey", TxkeyS, Smd, TxkeyE)
            Case "書名0"
                Where = JboxSearch1_type1("j23_book1.j23_bname", TxkeyS, Smd, TxkeyE)
            Case "書名1"
                Where = JboxSearch1_type1("j23_book1.j23_bnamey", TxkeyS, Smd, TxkeyE)
            Case "副書名0"
                Where = JboxSearch1_type1("j23_book1.j23_fname", TxkeyS, Smd, TxkeyE)
            Case "副書名1"
                Where = JboxSearch1_type1("j23_book1.j23_fnamey", TxkeyS, Smd, TxkeyE)
            Case "シリーズ名0"
                Where = JboxSearch1_type1("j23_book1.j23_nname", TxkeyS, Smd, TxkeyE)
            Case "シリーズ名1"
                Where = JboxSearch1_type1("j23_book1.j23_nnamey", TxkeyS, Smd, TxkeyE)
            Case "内容注記0"
                Where = JboxSearch1_type1("j23_book1.j23_cnote", TxkeyS, Smd, TxkeyE)
            Case "内容注記1"
                Where = JboxSearch1_type1("j23_book1.j23_cnotey", TxkeyS, Smd, TxkeyE)
            Case "著者名0"
                Where = JboxSearch1_type1("m24_bookwriter.m24_m25_name", TxkeyS, Smd, TxkeyE)
            Case "著者名1"
                Where = JboxSearch1_type1("m24_bookwriter.m24_m25_namey", TxkeyS, Smd, TxkeyE)
            Case "キーワード0"
                Where = JboxSearch1_type1("m20_keyword.m20_name", TxkeyS, Smd, TxkeyE)
            Case "キーワード1"
                Where = JboxSearch1_type1("m20_keyword.m20_namey", TxkeyS, Smd, TxkeyE)
            Case "個人名件名0"
                Where = JboxSearch1_type1("j23_book2.j23_keyword", TxkeyS, Smd, TxkeyE)
            Case "個人名件名1"
                Where = JboxSearch1_type1("j23_book2.j23_keywordy", TxkeyS, Smd, TxkeyE)
            Case "NDC分類0"
                Where = JboxSearch1_type1("j23_book2.j23_ndc", TxkeyS, Smd, TxkeyE)
            Case "NDC分類1"
                Where = JboxSearch1_type1("j23_book2.j23_ndc", TxkeyS, Smd, TxkeyE)
            Case "蔵書コード0"
                Where = JboxSearch1_type1("m30_collection.m30_code", TxkeyS, Smd, TxkeyE)
            Case "蔵書コード1"
                Where = JboxSearch1_type1("m30_collection.m30_code", TxkeyS, Smd, TxkeyE)
            ' These field names are accepted but produce no condition, so the function returns an
            ' empty string for them, as it does for names not listed.
            Case "受入日", "更新日時", "登録日時", "蔵書状態", "不明フラグ", "不明回数", "不明処理日", _
                 "紛失年月日", "除籍年月日", "受入区分", "場所区分", "排架場所区分", "財源区分", "備品区分", _
                 "禁帯区分", "ISBN", "出版社", "出版年（所蔵）", "著者記号", "図書記号", "メディア", _
                 "内容細目書名", "内容細目著者", "備考", "展示フラグ", "展示場所", "展示排架場所", "寄贈者コード", _
                 "点検フラグ", "修理フラグ", "下位のシリーズ名", "巻次", "内容細目副書名", "別置記号", "所蔵フラグ", _
                 "除籍事由", "実ページ数", "購入価格", "備品番号", "一般注記", "発売者", "定価", "書名誤読候補", _
                 "版表示", "原書名", "KSNO", "非公開フラグ", "巻記号", "出版年（MARC）"
        End Select
        Return Where
    End Function
#End Region
#Region " 検索　条件検索 ■ あらかじめ「JboxSearch1X」関数で検索条件は設定しておくこと(以下「whr」パラメータ）"
    ''' <summary>
    ''' Runs a search and fills j23_code_list and j23_code_count. It saves the where clause and sort
    ''' order so that the header clicks and the new-book checkbox can rerun it. Callers then call
    ''' SelectDisp to show the results.
    ''' </summary>
    Friend Sub JboxSearch(ByVal whr As String, ByVal odr As Integer)
        Dim Master_cursor As System.Windows.Forms.Cursor

        ' Six ORDER BY lists indexed by odr, in the same pairs used by the header arrows. Each
        ' list ends with j23_code so that ties keep a stable order.
        Dim J23_odr() As String = {"j23_book1.j23_rnamey      ,j23_book1.j23_rname      ,j23_book2.j23_pnamey ,j23_book2.j23_pdate ,j23_book1.j23_code",
                                "j23_book1.j23_rnamey DESC ,j23_book1.j23_rname DESC ,j23_book2.j23_pnamey ,j23_book2.j23_pdate ,j23_book1.j23_code",
                                "j23_book2.j23_pnamey      ,j23_book2.j23_pname      ,j23_book1.j23_rnamey ,j23_book2.j23_pdate ,j23_book1.j23_code",
                                "j23_book2.j23_pnamey DESC ,j23_book2.j23_pname DESC ,j23_book1.j23_rnamey ,j23_book2.j23_pdate ,j23_book1.j23_code",
                                "j23_book2.j23_pdate                                 ,j23_book1.j23_rnamey ,j23_book2.j23_pnamey,j23_book1.j23_code",
                                "j23_book2.j23_pdate  DESC                           ,j23_book1.j23_rnamey ,j23_book2.j23_pnamey,j23_book1.j23_code"}

        Dim sqlOrderBy() As String = J23_odr

        Dim m30_where As String = ""
        ' odr is clamped to 0 to 5. For example, 9 becomes 5 and -1 becomes 0. It is stored even
        ' when the search then stops for an empty condition.
        If odr < 0 Then odr = 0
        If odr >= sqlOrderBy.Length Then odr = sqlOrderBy.Length - 1
        odr_val = odr
        whr_val = whr


        '
        If cb_newbook_first.Checked Then
            ' With new-book-first checked, the newbook_first column computed in the list query is
            ' put before the chosen sort key.
            m30_where = "newbook_first DESC,"
        Else
            m30_where = ""
        End If

        ' An empty condition shows a message and returns early. The previous result list and count
        ' stay as they were.
        If whr Is Nothing OrElse whr.Length < 1 Then
            MsgBox("検索条件がありません。")
            Exit Sub
        End If

        Master_cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        '//////
        j23_code_count = 0

        ' The user's search flag overrides the library-wide setting read at init, choosing between
        ' j23_search_flg1 and j23_search_flg2.
        If SystemVarStruct.LoginUserFlag.Srchflg(1) = 0 Then
            nn_j23_search_flg = "1"
        Else
            nn_j23_search_flg = "2"
        End If
        '/////

        '(1) from句の初期設定/-------------------------------
        Dim sqlFrom As String = "FROM j23_book1 " + _
                                    "INNER JOIN j23_book2 ON j23_book1.j23_code = j23_book2.j23_code " + _
                                    "INNER JOIN j23_book3 ON j23_book1.j23_code = j23_book3.j23_code " + _
                                    "INNER JOIN j23_book5 ON j23_book1.j23_code = j23_book5.j23_code " & vbCrLf
        '必要な場合にJOIN文を付加する

        If InStr(whr, "m24_") > 0 Then
            ' Optional joins are added only when the where text mentions the table's column
            ' prefix, for example m24_ for writer names and m20_ for keywords.
            sqlFrom = sqlFrom & "LEFT JOIN m24_bookwriter ON j23_book1.j23_code = m24_j23_code" & vbCrLf
        End If
        If InStr(whr, "m20_") > 0 Then
            sqlFrom = sqlFrom & "LEFT JOIN m20_keyword ON j23_book1.j23_code = m20_j23_code" & vbCrLf
        End If

        'm30_collection 用JOIN文を必要な場合に付加する
        If cb_newbook_first.Checked Or _
            InStr(whr, "m30_") > 0 Then
            ' m30_collection is joined for collection-code conditions and for new-book-first
            ' ordering.
            sqlFrom = sqlFrom & "LEFT JOIN m30_collection ON j23_book1.j23_code = m30_j23_code" & vbCrLf
        End If


        '(2) where句の作成●●●●●●●●●●●●●●●●●●●●●●●●●
        '
        '    ★　なんでもない書誌は検索しない。
        sqlFrom = sqlFrom & _
            "WHERE " & whr & _
            " AND ( j23_book1.j23_search_flg" & nn_j23_search_flg & ">0 ) " & _
            " AND EXISTS( SELECT * FROM m30_collection WHERE m30_j23_code=j23_book1.j23_code AND m30_remove <0 AND m30_valid=0)"
        '/////
        '(3)×　Cnt⇒Lst　処理部/////////////////////////////////////////////////////////////////
        Dim JboxV5R2_Counts As String = "SELECT DISTINCT count( j23_book1.j23_code ) " & vbCrLf & sqlFrom
        ' The list selects the sort columns as well as the code, because SELECT DISTINCT requires
        ' the ORDER BY columns to appear in the select list.
        Dim JboxV5R2_Lists As String = "SELECT DISTINCT j23_book1.j23_code ,j23_book1.j23_rname, j23_book1.j23_rnamey ,j23_book2.j23_pnamey ,j23_book2.j23_pdate,j23_book2.j23_pname "
        ' newbook_first is 1 when any copy of the record has m30_newbook=1 and 0 otherwise, so new
        ' records sort first under the DESC order.
        If cb_newbook_first.Checked Then JboxV5R2_Lists += ",CASE WHEN EXISTS( SELECT * FROM m30_collection nb WHERE nb.m30_j23_code=j23_book1.j23_code AND nb.m30_newbook=1 ) THEN 1 ELSE 0 END AS newbook_first "
        ' Final list query: list columns, then FROM/WHERE, then the optional new-book key and the
        ' chosen order.
        JboxV5R2_Lists += (vbCrLf & sqlFrom & vbCrLf & "ORDER BY " & m30_where & sqlOrderBy(odr))

        Dim conn1 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        conn1.Open()
        '//////
        BooKLendCountCheck(conn1)
        ' Both maintenance calls run on the same connection before the count query reads the
        ' tables.
        Search_lib.NewbookFlgMod(conn1, "")


        Dim cmd1 As New SqlCommand(JboxV5R2_Counts, conn1)

        ' The count query runs first and sizes the array before the list is read.
        Dim dr1 As SqlDataReader = cmd1.ExecuteReader
        Dim crn As Integer = 0
        dr1.Read()
        crn = dr1.GetInt32(0)
        dr1.Close()
        cmd1.Dispose()
        ' The array gets the counted number of elements plus ten spare slots. The fill loop below
        ' indexes from 0.
        ReDim j23_code_list(crn + 10)
        '/////

        '(4)リスト処理
        cmd1 = New SqlCommand(JboxV5R2_Lists, conn1)
        dr1 = cmd1.ExecuteReader
        ' Reads codes in sorted order into consecutive slots. j23_code_count ends equal to the
        ' number of rows returned.
        Do Until dr1.Read = False
            j23_code_list(j23_code_count) = dr1.GetInt32(0)
            j23_code_count = j23_code_count + 1
        Loop
        dr1.Close()
        cmd1.Dispose()
        '========================================
        l_finds.Text = j23_code_count.ToString & "件見つかりました。"

        '/////
        conn1.Close()
        conn1.Dispose()


        ' Restores the cursor saved before the queries. The result label has already been updated
        ' above.
        System.Windows.Forms.Cursor.Current = Master_cursor

    End Sub
#End Region
#End Region

    '検索結果出力
#Region " 検索結果印刷 "
    ''' <summary>
    ''' Writes every current result to a spreadsheet report and opens a preview. For each record it
    ''' runs three lookups (titles, publisher/media/year, writers) on one shared connection. Ten
    ''' records are placed on each page.
    ''' </summary>
    Private Sub PrintResultSheet()
        Dim j23_bname As String = ""
        Dim j23_fname As String = ""
        Dim j23_pname As String = ""
        Dim m15_name As String = ""
        Dim m25_writerlist As String = ""
        Dim j23_pdate As String = ""
        '書誌リスト
        '1表題：J23_bname
        '2副書名：J23_fname
        '3出版社：J23_pname
        '4媒体：M15_name
        Dim Master_cursor As System.Windows.Forms.Cursor

        Master_cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The output file name comes from the normal constructor. The page template is selected by
        ' the name listSearchList.
        XlsReportCtrl1.FileName = XlsResultFileName
        XlsReportCtrl1.Start.File()
        XlsReportCtrl1.Option.ExcelMode = False
        XlsReportCtrl1.Page.Begin("listSearchList", "1")
        XlsReportCtrl1.Page.Attr.Margin(10, 0, 10, 0, 0, 0) '//２行以上だとカバーページが出力されない
        ' k1 means a new page must be started before the next record is written. It is set again
        ' whenever a page fills up.
        Dim k1 As Boolean = True
        '//////
        'SQL & SqlDataReader 変数宣言
        Dim j23_code As String
        Dim str_SQL1, str_SQL3, str_SQL4 As String
        Dim dr As SqlDataReader
        Dim cm As SqlCommand

        '//////
        Dim cn As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        cn.Open()
        '//////
        Dim i As Integer
        Dim jcnt As Integer
        ' Results are walked in display order, 1-based, against the zero-based code list.
        For i = 1 To j23_code_count
            If k1 Then
                XlsReportCtrl1.Page.Start(1, 27)
                k1 = False
                jcnt = 0
            End If

            ' Unlike SelectDisp, these queries do not filter by search flag, so every listed
            ' record is printed.
            j23_code = j23_code_list(i - 1).ToString
            str_SQL1 = "SELECT j23_code,j23_rname,j23_fname FROM j23_book1 WHERE j23_code=" & j23_code
            str_SQL3 = "SELECT j23_pname,m15_name,j23_pdate" & _
    " FROM j23_book2 INNER JOIN m15_media ON j23_m15_code = m15_code" _
                   & " WHERE j23_code=" & j23_code
            '4行目SQL
            str_SQL4 = _
                   "SELECT j23_writerlist " & _
                   "              FROM j23_book6 WHERE j23_code=" & j23_code
            '2行目処理

            cm = New SqlCommand(str_SQL1, cn)
            dr = cm.ExecuteReader
            If dr.Read Then
                j23_bname = dr.GetSqlString(1).Value
                j23_fname = dr.GetSqlString(2).Value
            Else
                j23_bname = ""
                j23_fname = ""
            End If
            dr.Close()

            '3行目処理------------------------

            cm = New SqlCommand(str_SQL3, cn)
            dr = cm.ExecuteReader
            If dr.Read Then
                j23_pname = dr.GetSqlString(0).Value
                m15_name = dr.GetSqlString(1).Value
                If dr.GetSqlString(2).ToString.Length > 1 Then

                    j23_pdate = dr.GetSqlString(2).ToString
                Else
                    j23_pdate = ""
                End If
            Else
                j23_pname = ""
                m15_name = ""
                j23_pdate = ""
            End If
            dr.Close()

            '5行目処理------------------------

            cm = New SqlCommand(str_SQL4, cn)
            dr = cm.ExecuteReader
            If dr.Read Then
                m25_writerlist = dr.GetSqlString(0).Value
            Else
                m25_writerlist = ""
            End If
            dr.Close()

            ' Each record occupies two template rows, so record jcnt is written at row offset
            ' jcnt*2. For example, the fourth record on a page goes to offset 6.
            XlsReportCtrl1.Cell("**書名", 0, jcnt * 2).Value = j23_bname
            XlsReportCtrl1.Cell("**副書名等", 0, jcnt * 2).Value = j23_fname
            XlsReportCtrl1.Cell("**出版社", 0, jcnt * 2).Value = j23_pname
            XlsReportCtrl1.Cell("**著者名", 0, jcnt * 2).Value = m25_writerlist
            XlsReportCtrl1.Cell("**出版年", 0, jcnt * 2).Value = j23_pdate
            XlsReportCtrl1.Cell("**メディア", 0, jcnt * 2).Value = m15_name

            ' The counter advances only when more records follow, so no empty page is started
            ' after the last one.
            If i < j23_code_count Then
                jcnt = jcnt + 1
                ' After ten records the page is closed and a new one is started. For example, 25
                ' results print as 10, 10 and 5.
                If jcnt >= XlsResultMaxLine Then
                    jcnt = 0
                    XlsReportCtrl1.Page.Next(True)
                    k1 = True
                End If
            End If
        Next
        '/////
        cn.Close()
        cn.Dispose()
        '/////

        System.Windows.Forms.Cursor.Current = Master_cursor
        ' The page is ended after the connection is closed and the cursor restored, and then the
        ' preview is shown.
        XlsReportCtrl1.Page.End()
        XlsReportCtrl1.Out.PreView()
    End Sub
    Private Sub Bt_ResOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_ResOut.Click
        ' Printing is allowed only for 1 to 100 results. Each bound shows its own message.
        If j23_code_count < 1 Then
            MsgBox("検索結果がありません。 ")
        ElseIf j23_code_count > 100 Then
            MsgBox("１００件以上は印刷できません。検索で絞り込んで下さい。 ")
        Else
            ' The control is disabled while the report is built, so its buttons cannot be used
            ' during that time.
            Me.Enabled = False
            PrintResultSheet()
            Me.Enabled = True
        End If
    End Sub

#End Region

#Region " 新着本を先頭に表示する "

    ''' <summary>
    ''' Toggling new-book-first reruns the last search with the saved condition and order, then
    ''' shows it from row 1. Before any search, the empty condition triggers the no-condition
    ''' message.
    ''' </summary>
    Private Sub cb_newbook_first_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_newbook_first.CheckedChanged
        JboxSearch(whr_val, odr_val)
        SelectDisp(0)
    End Sub

#End Region
End Class
