' Lets the user build a list of collection codes and then hand that list to a bulk-change dialog.
' Codes enter the list one at a time from a text box, or in bulk from a search whose SQL is
' assembled from the on-screen conditions plus up to ten free condition slots held in the srX_
' arrays. The same search can also remove matching codes. d_m30_code and DataCountN are the shared
' state: a 1-based array whose first DataCountN entries are the current list, kept free of
' duplicates by zousyo_modlist_add. The ModGo_ routines walk that same list to rewrite derived
' columns of m30_collection.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports JboxV5R2_Lib.Search_lib
Imports Jbox_ConstV5R2.DBConst
Imports JboxV5R2_Sys300_Search.Sys300_01_lib1
Imports JboxV5R2_Sys300_EditBook.Sys300_02_lib1

Partial Public Class Sys300_06
    Inherits System.Windows.Forms.UserControl

#Region "メニュー操作"
    Private Sub Sys306Menu08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sys306Menu08.Click
        ' Disposing the control removes it from its host, which closes this screen.
        Me.Dispose()
    End Sub
#End Region

#Region "変更対象蔵書リスト操作"
    ''' <summary>
    ''' Appends a code to the 1-based list d_m30_code(1..DataCountN). A code already in the list is
    ''' ignored. When DataCountMax is reached, the code is silently dropped and the user is not
    ''' told.
    ''' </summary>
    Private Sub zousyo_modlist_add(ByVal i_m30_code As String)
        '変更対象蔵書を追加 
        Dim n As Integer

        '要素検索 デリバンチェック
        For n = 1 To DataCountN
            ' A linear scan over the current entries, so adding n codes costs on the order of n
            ' squared comparisons.
            If d_m30_code(n) = i_m30_code Then
                Exit Sub '既に存在すれば追加しない
            End If
        Next

        '追加
        If DataCountN < DataCountMax Then
            ' Increment first, because the list is 1-based. With 3 entries, the new code lands in
            ' d_m30_code(4).
            DataCountN = DataCountN + 1
            d_m30_code(DataCountN) = i_m30_code
        End If

    End Sub
    ''' <summary>
    ''' Removes the first entry equal to the code and shifts later entries down one place. A code
    ''' not in the list leaves it unchanged.
    ''' </summary>
    Private Sub zousyo_modlist_del(ByVal i_m30_code As String)
        '変更対象蔵書を削除
        Dim n, ix As Integer

        '要素検索
        For n = 1 To DataCountN
            If d_m30_code(n) = i_m30_code Then
                '削除
                DataCountN = DataCountN - 1
                ' Example: the list is A,B,C and B is deleted at n=2. DataCountN becomes 2 and
                ' d_m30_code(2)=d_m30_code(3)=C, giving A,C. The old slot 3 keeps C but lies
                ' beyond the count.
                For ix = n To DataCountN
                    d_m30_code(ix) = d_m30_code(ix + 1)
                Next
                ' Only one match is removed. Because add never stores duplicates, one match is all
                ' there can be.
                Exit Sub
            End If
        Next

    End Sub
#End Region

#Region "条件検索処理"

    ''' <summary>
    ''' Returns a SELECT of m30_code. Each non-empty condition control appends one "AND(...)"
    ''' clause, so the result is the conjunction of every condition the user filled in.
    ''' </summary>
    Private Function make_search_sql() As String
        '検索内容を作成
        Dim str_sql As String
        ' Left-joining writers and keywords can return the same m30_code several times. The
        ' callers tolerate this because add skips duplicates and delete stops at the first match.
        Dim str_where As String
        Dim str_ss1, str_ss2, str_ss3 As String
        Dim b As String
        Dim j, m15_code As Integer

        ' (m30_valid=m30_valid) acts as a fixed first predicate, so every appended clause can
        ' begin with AND without special-casing the first one.
        str_sql = ""
        str_where = ""
        '書き込み
        str_sql = "SELECT m30_code FROM m30_collection " _
                & " JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code " _
                & " JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code " _
                & " JOIN j23_book3 ON m30_j23_code=j23_book3.j23_code " _
                & " JOIN j23_book4 ON m30_j23_code=j23_book4.j23_code " _
                & " LEFT JOIN m24_bookwriter ON m30_j23_code=m24_j23_code " _
                & " LEFT JOIN m20_keyword    ON m30_j23_code=m20_j23_code" _
                & " WHERE (m30_valid=m30_valid)"

        ' Dates are compared as strings against "1799/12/31" and "2100/01/01". Only a bound
        ' strictly inside that window adds a clause, so a cleared date control adds nothing.
        If i_s_m30_receiveday.GetDateStrMin > "1799/12/31" Then
            str_where = str_where & "AND(m30_receiveday >='" & i_s_m30_receiveday.GetDateStrMin & "')"
        End If
        If i_e_m30_receiveday.GetDateStrMax < "2100/01/01" Then
            str_where = str_where & "AND(m30_receiveday <='" & i_e_m30_receiveday.GetDateStrMax & "')"
        End If

        If i_s_m30_instime.GetDateStrMin > "1799/12/31" Then
            ' Unlike receiveday, the timestamp columns get explicit times. The 00:00:00 and
            ' 23:59:59 suffixes make the range cover the whole start and end days.
            str_where = str_where & "AND(m30_instime >='" & i_s_m30_instime.GetDateStrMin & " 00:00:00')"
        End If
        If i_e_m30_instime.GetDateStrMax < "2100/01/01" Then
            str_where = str_where & "AND(m30_instime <='" & i_e_m30_instime.GetDateStrMax & " 23:59:59')"
        End If

        If i_s_m30_updtime.GetDateStrMin > "1799/12/31" Then
            str_where = str_where & "AND(m30_updtime >='" & i_s_m30_updtime.GetDateStrMin & " 00:00:00')"
        End If
        If i_e_m30_updtime.GetDateStrMax < "2100/01/01" Then
            str_where = str_where & "AND(m30_updtime <='" & i_e_m30_updtime.GetDateStrMax & " 23:59:59')"
        End If

        If i_s_m30_lossday.GetDateStrMin > "1799/12/31" Then
            str_where = str_where & "AND(m30_lossday >='" & i_s_m30_lossday.GetDateStrMin & " 00:00:00')"
        End If
        If i_e_m30_lossday.GetDateStrMax < "2100/01/01" Then
            str_where = str_where & "AND(m30_lossday <='" & i_e_m30_lossday.GetDateStrMax & " 23:59:59')"
        End If

        If i_s_m30_checkday.GetDateStrMin > "1799/12/31" Then
            str_where = str_where & "AND(m30_checkday >='" & i_s_m30_checkday.GetDateStrMin & " 00:00:00')"
        End If
        If i_e_m30_checkday.GetDateStrMax < "2100/01/01" Then
            str_where = str_where & "AND(m30_checkday <='" & i_e_m30_checkday.GetDateStrMax & " 23:59:59')"
        End If

        ' Code bounds are compared as strings, with single quotes doubled so the text stays inside
        ' its literal.
        If i_s_m30_code.Text.Length > 0 Then
            str_where = str_where & "AND(m30_code>='" & Replace(i_s_m30_code.Text, "'", "''") & "')"
        End If

        If i_e_m30_code.Text.Length > 0 Then
            str_where = str_where & "AND(m30_code<='" & Replace(i_e_m30_code.Text, "'", "''") & "')"
        End If

        ' The title condition tests eleven title, name and note key columns joined by OR, so a
        ' match in any one of them qualifies.
        If i_j23_bname.Text.Length > 0 Then
            '  1文字以上検索文が存在する

            '1.検索文字列の内部変換(文字列長の短縮)
            Dim SrchNameB As String = CvIMEv1.CnvSrchKey(i_j23_bname.Text)

            ' When the key conversion changed the text, the user is told and the box shows the
            ' converted form, so the next search starts from what was actually searched.
            If SrchNameB <> i_j23_bname.Text Then
                MsgBox("「署名・副書名」の検索文字列の文字を内部検索用に変更しました。", MsgBoxStyle.OkOnly, "検索条件")
                i_j23_bname.Text = SrchNameB
            End If
            SrchNameB = Replace(SrchNameB, "'", "''")

            ' Index 0 gives a prefix match and any other index gives a contains match. The
            ' trailing % is always appended, so "abc" becomes LIKE 'abc%' or LIKE '%abc%'.
            If (cb_j23_bname.SelectedIndex = 0) Then
                '前方一致
                b = " LIKE  '"
            Else
                '中間一致
                b = " LIKE '%"
            End If
            str_where = str_where _
                                  & "AND((j23_bnamekey" & b & SrchNameB & "%')" _
                                         & "OR(j23_bnameykey" & b & SrchNameB & "%')" _
                                         & "OR(j23_bnamey2key" & b & SrchNameB & "%')" _
                                         & "OR(j23_rnamekey" & b & SrchNameB & "%')" _
                                         & "OR(j23_rnameykey" & b & SrchNameB & "%')" _
                                         & "OR(j23_fnamekey" & b & SrchNameB & "%')" _
                                         & "OR(j23_fnameykey" & b & SrchNameB & "%')" _
                                         & "OR(j23_nnamekey" & b & SrchNameB & "%')" _
                                         & "OR(j23_nnameykey" & b & SrchNameB & "%')" _
                                         & "OR(j23_cnotekey" & b & SrchNameB & "%')" _
                                         & "OR(j23_cnoteykey" & b & SrchNameB & "%') )"
        End If

        '資料種別
        If i_m15_code.SelectedIndex > 0 Then
            ' Index 0 means "no filter" in this combo and in the NDC and another combos below, so
            ' only a real selection adds a clause.
            m15_code = JboxV5R2_Lib.Get_m15_code(i_m15_code.Text)
            str_where = str_where & "AND (m30_m15_code=" & m15_code.ToString & ")"
        End If

        ' Index 1 keeps rows with m30_stopflg=1, index 2 keeps rows with 0, and index 0 adds no
        ' condition.
        If i_m30_stopflg.SelectedIndex = 1 Then
            str_where = str_where & "AND (m30_stopflg=1)"
        ElseIf i_m30_stopflg.SelectedIndex = 2 Then
            str_where = str_where & "AND (m30_stopflg=0)"
        End If

        If i_m30_ndc.SelectedIndex > 0 Then
            str_where = str_where & "AND (m30_ndc LIKE '" & JboxV5R2_Lib.Get_m07_code(i_m30_ndc.Text) & "%')"
        End If
        If i_m30_another.SelectedIndex > 0 Then
            str_where = str_where & "AND (m30_another='" & Replace(i_m30_another.Text, "'", "''") & "')"
        End If

        ' An unchecked box excludes flagged rows and a checked box applies no filter. cb_remove is
        ' the reverse: unchecked it keeps only rows with m30_remove below 0.
        If cb_unknown.Checked = False Then
            str_where = str_where & "AND ( m30_unknownflg=0)"
        End If
        If cb_loss.Checked = False Then
            str_where = str_where & "AND ( m30_lossflg=0)"
        End If
        If cb_remove.Checked = False Then
            str_where = str_where & "AND ( m30_remove<0)"
        End If


        '自由条件設定1
        '  1文字以上検索文が存在する
        For j = 0 To 9
            ' Reset for each slot, so a slot with an unhandled type code adds no clause even when
            ' str_ss1..3 still hold a previous slot's values.
            Dim sty1_exec As Boolean = False
            ' An empty srX_name marks an unused slot. Setup_srX, bt_clear_s and SetParentLabel all
            ' write "" to mean "not set".
            If srX_name(j).Length > 0 Then
                '型情報からstr_ss1,str_ss2,str_ss3を設定
                If srX_fty1(j) < 10 Then
                    '文字列リテラル引用符有型
                    Select Case srX_fty1(j)
                        ' Types 1-4 are always quoted. Type codes 0 and 6-9 match no case, so they
                        ' add nothing.
                        Case 1, 2, 3, 4
                            str_ss1 = "'" & Replace(srX_prm1(j), "'", "''") & "'"
                            str_ss2 = "'" & Replace(srX_prm2(j), "'", "''") & "'"
                            str_ss3 = "'" & Replace(srX_prm3(j), "'", "''") & "'"
                            sty1_exec = True
                        Case 5
                            '文字列リテラル引用符無型
                            str_ss1 = sql_literal_unquoted(srX_prm1(j))
                            str_ss2 = sql_literal_unquoted(srX_prm2(j))
                            str_ss3 = sql_literal_unquoted(srX_prm3(j))
                            sty1_exec = True
                    End Select
                ElseIf srX_fty1(j) < 20 Then
                    'コード型
                    str_ss1 = srX_prm1CD(j).ToString
                    str_ss2 = str_ss1
                    str_ss3 = str_ss1
                    sty1_exec = True
                ElseIf srX_fty1(j) < 40 Then
                    '時刻型
                    str_ss1 = srX_prm1CD(j).ToString
                    str_ss2 = str_ss1
                    str_ss3 = str_ss1
                    sty1_exec = True
                Else
                End If


                If sty1_exec Then
                    'DB:項目名
                    Select Case srX_sty1(j)
                        ' Stype 1 is an inclusive range from parameter 1 to parameter 2. For
                        ' example, with type 1 and prm1 "A", prm2 "C", it appends AND
                        ' (fld>='A')AND(fld<='C').
                        Case 1 '範囲指定
                            str_where = str_where & _
                                "AND (" & srX_fld(j) & ">=" & str_ss1 & ")" & _
                                "AND(" & srX_fld(j) & "<=" & str_ss2 & ")"
                        ' Quotes are stripped from str_ss3 because the value is re-wrapped inside
                        ' '%...%'. A quoted 'abc' becomes LIKE '%abc%'.
                        Case 2 '含まれる
                            str_where = str_where & _
                                "AND (" & srX_fld(j) & " LIKE '%" & Replace(str_ss3, "'", "") & "%')"
                        Case 3 '一致
                            str_where = str_where & _
                                "AND (" & srX_fld(j) & "=" & str_ss3 & ")"
                    End Select
                End If
            End If
        Next
        '検索条件の設定
        make_search_sql = str_sql & str_where
    End Function

    ''' <summary>
    ''' Used only for type 5 conditions. "12.5" and " 1e3 " parse under the invariant Float style
    ''' and come back trimmed, while "abc" or "1,000" come back as 'abc' or '1,000' with inner
    ''' quotes doubled.
    ''' </summary>
    Private Function sql_literal_unquoted(ByVal s As String) As String
        '数値として解釈できる場合はそのまま、それ以外は文字列リテラルとして扱う
        Dim d As Double
        If s IsNot Nothing AndAlso Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
            ' Trim is needed because NumberStyles.Float accepts surrounding white space, which
            ' should not end up in the SQL.
            Return s.Trim()
        End If
        Return "'" & Replace(s, "'", "''") & "'"
    End Function


    ''' <summary>
    ''' Adds one typed code to the list after checking it exists in the database, then refreshes the
    ''' display. A message box reports input that is not a code or a code that is not in use.
    ''' </summary>
    Private Sub tuika_1(ByVal w_m30_code_text As TextBox)
        Dim ix As String
        Dim str_m30_code As String
        Dim conn As SqlConnection

        ix = w_m30_code_text.Text
        ' A leading "-" takes the rest of the text verbatim as the code, skipping cal_Zousyono.
        ' For example, "-A001" is checked as "A001". A lone "-" has length 1 and falls through to
        ' cal_Zousyono.
        If ix.Length > 1 AndAlso Mid(ix, 1, 1) = "-" Then
            str_m30_code = Mid(ix, 2)
            conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            conn.Open()

            If JboxV5R2_Lib.m30_code_exist_all_0(conn, str_m30_code) Then
                zousyo_modlist_add(str_m30_code)
                DispDataList()
            Else
                MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, "蔵書一括変更")
            End If

            conn.Close()
            conn.Dispose()
        Else
            ' cal_Zousyono decides whether the typed text is a code and writes the code to look up
            ' into str_m30_code.
            If JboxV5R2_Lib.cal_Zousyono(ix, str_m30_code, True) Then
                conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                conn.Open()

                If JboxV5R2_Lib.m30_code_exist_all_0(conn, str_m30_code) Then
                    zousyo_modlist_add(str_m30_code)
                    DispDataList()
                Else
                    MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, "蔵書一括変更")
                End If

                conn.Close()
                conn.Dispose()
            Else
                MsgBox("蔵書番号ではありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
            End If
        End If
    End Sub

    Private Sub bt_tuika_1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_tuika_1.Click

        ' The box is cleared and refocused whether or not the add succeeded, ready for the next
        ' scan or entry.
        tuika_1(i_1_m30_code)
        i_1_m30_code.Text = "" '入力の初期化
        i_1_m30_code.Focus() '再入力の為
    End Sub

    Private Sub i_1_m30_code_KeyPress(ByVal sender As Object, ByVal ex As KeyPressEventArgs) Handles i_1_m30_code.KeyPress
        ' Chr(13) is Enter, so pressing Enter does the same as the add button.
        If ex.KeyChar = Chr(13) Then
            'Enter 
            tuika_1(i_1_m30_code)
            i_1_m30_code.Text = "" '入力の初期化
            i_1_m30_code.Focus() '再入力の為
        End If

    End Sub

    Private Sub bt_clearList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_clearList.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' Zeroing the count is enough to empty the list, because every reader of d_m30_code stops
        ' at DataCountN.
        DataCountN = 0
        DispDataList()

        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the condition search and adds every returned code. The control stays disabled until the
    ''' Finally block restores it, even if the query throws.
    ''' </summary>
    Private Sub bt_tuika_s_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_tuika_s.Click
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim str As String = ""

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        str = make_search_sql()
        conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        conn.Open()
        cmd = New SqlCommand(str, conn)
        dr = cmd.ExecuteReader()

        '追加
        Do While dr.Read()
            '追加
            Dim w_m30_code As SqlString

            ' Column 0 is m30_code from make_search_sql. Duplicate rows from the joins are skipped
            ' by zousyo_modlist_add.
            w_m30_code = dr.GetSqlString(0)
            zousyo_modlist_add(w_m30_code.Value)
        Loop

        dr.Close()
        cmd.Dispose()

        conn.Close()
        conn.Dispose()

        '再表示
        DispDataList()

        Finally
        ' This second Dispose in Finally releases the connection when an exception skips the
        ' normal close.
        conn.Dispose()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of bt_tuika_s_Click: the same search, but each returned code is removed from the
    ''' list, so the user can subtract a condition's matches.
    ''' </summary>
    Private Sub bt_sakyjyo_s_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sakyjyo_s.Click

        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim str As String = ""

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        str = make_search_sql()
        conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        conn.Open()
        cmd = New SqlCommand(str, conn)
        dr = cmd.ExecuteReader()

        '削除
        Do While dr.Read()
            Dim w_m30_code As SqlString

            w_m30_code = dr.GetSqlString(0)
            ' Codes not in the list are ignored, so the search may return rows outside it.
            zousyo_modlist_del(w_m30_code.Value)
        Loop

        dr.Close()
        cmd.Dispose()

        conn.Close()
        conn.Dispose()

        '再表示
        DispDataList()

        Finally
        conn.Dispose()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        End Try

    End Sub


    ''' <summary>
    ''' Returns every condition to the state in which make_search_sql adds no clause for it. The one
    ''' exception is cb_remove, whose unchecked default still adds the m30_remove&lt;0 filter.
    ''' </summary>
    Private Sub bt_clear_s_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_clear_s.Click

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        i_1_m30_code.Text = ""

        i_s_m30_code.Text = ""
        i_e_m30_code.Text = ""

        i_j23_bname.Text = ""
        cb_j23_bname.SelectedIndex = 0

        i_s_m30_receiveday.clear()
        i_e_m30_receiveday.clear()
        i_s_m30_instime.clear()
        i_e_m30_instime.clear()
        i_s_m30_updtime.clear()
        i_e_m30_updtime.clear()
        i_s_m30_lossday.clear()
        i_e_m30_lossday.clear()
        i_s_m30_checkday.clear()
        i_e_m30_checkday.clear()


        i_m15_code.SelectedIndex = 0
        i_m30_stopflg.SelectedIndex = 0
        i_m30_ndc.SelectedIndex = 0
        i_m30_another.SelectedIndex = 0

        cb_unknown.Checked = True
        cb_loss.Checked = True
        cb_remove.Checked = False

        Dim jx As Integer
        For jx = 0 To 9
            srX_name(jx) = ""
            srX_fld(jx) = ""
            srX_sty1(jx) = 0
            srX_fty1(jx) = 0
            srX_prm1(jx) = ""
            srX_prm2(jx) = ""
            srX_prm3(jx) = ""
            srX_prm1CD(jx) = 0
            ' Slots 7-9 have no label wired by Setup_srX, so the Nothing check is required here.
            If srX_lb(jx) IsNot Nothing Then srX_lb(jx).Text = "未設定"
        Next

        Me.Cursor = Cursors.Default
        Me.Enabled = True


    End Sub


    ''' <summary>
    ''' Links buttons bt_sr1..bt_sr7 to slots 0..6 through Tag, which bt_srX_Click reads. All ten
    ''' slots are then marked empty.
    ''' </summary>
    Private Sub Setup_srX()
        bt_sr1.Tag = 0 : srX_lb(0) = lb_sr1
        bt_sr2.Tag = 1 : srX_lb(1) = lb_sr2
        bt_sr3.Tag = 2 : srX_lb(2) = lb_sr3
        bt_sr4.Tag = 3 : srX_lb(3) = lb_sr4
        bt_sr5.Tag = 4 : srX_lb(4) = lb_sr5
        bt_sr6.Tag = 5 : srX_lb(5) = lb_sr6
        bt_sr7.Tag = 6 : srX_lb(6) = lb_sr7

        Dim sri As Integer

        For sri = 0 To 9
            srX_name(sri) = ""
            srX_fld(sri) = ""
            srX_sty1(sri) = 0
            srX_fty1(sri) = 0
            srX_prm1(sri) = ""
            srX_prm2(sri) = ""
            srX_prm3(sri) = ""
            srX_prm1CD(sri) = 0
        Next
    End Sub

    ''' <summary>
    ''' Shared handler for the seven condition buttons. The button's Tag selects the slot, and the
    ''' slot's current values seed the picker dialog.
    ''' </summary>
    Private Sub bt_srX_Click(ByVal sender As Object, ByVal e As EventArgs)
        'Sys410_1との対応部分

        Dim w_btn As Button
        Dim sri As Integer
        Dim win_sr As New Sys300_06_Search_1_elem

        w_btn = CType(sender, Button)
        sri = CInt(w_btn.Tag)


        Me.Enabled = False
        ' SelectElem receives the slot's label and current values so the dialog opens showing the
        ' existing condition.
        win_sr.SelectElem(srX_lb(sri), _
                srX_name(sri), _
                srX_fld(sri), srX_sty1(sri), _
                srX_prm1(sri), srX_prm2(sri), srX_prm3(sri))

        win_sr.ShowDialog()
        ' Only mode_flg 1 or 3 applies the dialog's result. Any other value, such as a cancel,
        ' leaves the slot as it was.
        If win_sr.mode_flg = 1 Then
            SetParentLabel(sri, win_sr)
        End If
        If win_sr.mode_flg = 3 Then
            '連続登録 
            SetParentLabel(sri, win_sr)
        End If

        Me.Enabled = True
        win_sr.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the element the dialog selected into slot i and writes a summary to the slot's label.
    ''' RbSelectN below 0 means nothing was chosen, so the slot is cleared and shows 未设定-style
    ''' "未設定".
    ''' </summary>
    Sub SetParentLabel(ByVal i As Integer, ByVal Elem1SearchWin As Sys300_06_Search_1_elem)
        Dim wms As String = ""
        '検索個別条件の条件表示

        If Elem1SearchWin.RbSelectN >= 0 Then
            'データセットあり================
            srX_name(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).DName
            srX_fld(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).FName
            srX_sty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Stype
            srX_fty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Ftype
            srX_prm1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm1
            srX_prm2(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm2
            srX_prm3(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3
            ' The code and time condition types read this numeric form of Prm3, not the text
            ' parameters.
            srX_prm1CD(i) = CvIMEv1.Cnv_Number_Code(Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3)

            wms = srX_name(i) & ":"
            ' The label shows only the parameters the stype uses: Prm1 to Prm2 for a range, and
            ' Prm3 for contains or equals.
            Select Case srX_sty1(i)
                Case 1
                    wms = wms & "範囲 「" & srX_prm1(i) & "」 ～ 「" & srX_prm2(i) & "」"
                Case 2
                    wms = wms & "含む 「" & srX_prm3(i) & "」"
                Case 3
                    wms = wms & "一致 「" & srX_prm3(i) & "」"
            End Select
            srX_lb(i).Text = wms
        Else
            'データセットなし================
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0


            srX_lb(i).Text = "未設定"
        End If
    End Sub

    Private Sub bt_sr1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr1.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr2.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr3.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr4.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr5.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr6.Click
        bt_srX_Click(sender, e)
    End Sub

    Private Sub bt_sr7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_sr7.Click
        bt_srX_Click(sender, e)
    End Sub

#End Region

#Region "実行"
    ''' <summary>
    ''' Opens the bulk-change dialog with the list array and its count. An empty list only produces
    ''' a message.
    ''' </summary>
    Private Sub bt_ModExec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_ModExec.Click
        If DataCountN > 0 Then
            '1件以上のデータが存在する
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The array is passed together with DataCountN because entries beyond the count may
            ' hold stale codes.
            Dim win_mod As New Sys300_06_ModExec(d_m30_code, DataCountN)

            Me.Cursor = Cursors.Default

            win_mod.ShowDialog()

            Me.Cursor = Cursors.Default
            Me.Enabled = True
            win_mod.Dispose()
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")

        End If
    End Sub

    ''' <summary>
    ''' Sets m30_newbookday to m30_receiveday plus SystemVarStruct.m13_newbook days for each listed
    ''' code. It then passes the same codes in batches to NewbookFlgMod.
    ''' </summary>
    Private Sub ModGo_m30_newbook()
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim str_sql1 As String
        Dim str_sql As String
        Dim cntmx, ix As Integer
        Dim cntd As Integer

        cntd = 0

        conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        conn.Open()

        str_sql = "UPDATE m30_collection SET m30_newbookday= DATEADD( Day ," _
                                    & SystemVarStruct.m13_newbook.ToString _
                                    & ",m30_receiveday) WHERE "
        ' The IN list starts with an empty literal '' so every real code can be appended with a
        ' leading comma.
        str_sql1 = str_sql & " m30_code IN (''" & vbCrLf

        cntmx = DataCountN
        For ix = 1 To cntmx
            cntd = cntd + 1
            str_sql1 = str_sql1 & ",'" & Replace(d_m30_code(ix), "'", "''") & "'" & vbCrLf
            ' A batch is sent once it holds 51 codes, because the test is "> 50". For example, 120
            ' codes go out as 51, 51 and 18.
            If cntd > 50 Then
                ' 一度に更新できる 数を制限☆
                str_sql1 = str_sql1 & ")"
                cmd = New SqlCommand(str_sql1, conn)
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                str_sql1 = str_sql & " m30_code IN (''" & vbCrLf
                cntd = 0
            End If
        Next

        ' Sends the partial last batch. When the count is an exact multiple of 51, nothing is left
        ' to send.
        If cntd > 0 Then
            str_sql1 = str_sql1 & ")"
            cmd = New SqlCommand(str_sql1, conn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If


        ' The second pass builds only an " AND m30_code IN (...)" fragment, which NewbookFlgMod
        ' combines with its own statement on the same open connection.
        str_sql1 = " AND m30_code IN (''" & vbCrLf

        cntmx = DataCountN
        For ix = 1 To cntmx
            cntd = cntd + 1
            str_sql1 = str_sql1 & ",'" & Replace(d_m30_code(ix), "'", "''") & "'" & vbCrLf
            If cntd > 50 Then
                ' 一度に更新できる 数を制限☆

                str_sql1 = str_sql1 & ")"
                'ＤＢ　更新実行
                NewbookFlgMod(conn, str_sql1)
                '次へ
                str_sql1 = " AND m30_code IN (''" & vbCrLf
                cntd = 0
            End If
        Next

        If cntd > 0 Then
            str_sql1 = str_sql1 & ")"
            'ＤＢ　更新実行
            NewbookFlgMod(conn, str_sql1)
        End If

        Finally
            conn.Close()
            conn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' For each listed code, rebuilds either m30_askmarc_str (md=1) or m30_label_str (any other md)
    ''' from the record's own classification fields and receive date. It issues one SELECT and one
    ''' UPDATE per code.
    ''' </summary>
    Private Sub ModGo_m30_askmarc_m30_label(ByVal md As Integer)
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim reader As SqlDataReader
        Dim str_sql As String
        Dim m30_another As String
        Dim m30_ndc As String
        Dim m30_writermarc As String
        Dim m30_libmarc As String
        Dim m30_volmarc As String
        Dim ix As Integer '直列に書き込み
        Dim t_m30_receiveday As DateTime
        Dim sw_select As Boolean

        conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        conn.Open()

        For ix = 1 To DataCountN
            sw_select = False
            '条件に一致するレコードが存在するかチェック
            str_sql = "SELECT m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, m30_receiveday" _
                    & " FROM m30_collection " _
                    & "WHERE m30_code=@m30_code"
            cmd = New SqlCommand(str_sql, conn)
            ' The code is passed as a parameter. Only the generated string is embedded as a
            ' literal, with its quotes doubled.
            cmd.Parameters.AddWithValue("@m30_code", d_m30_code(ix))
            reader = cmd.ExecuteReader()
            ' A code with no row leaves sw_select False and is skipped. The fields read here must
            ' be non-NULL, because .Value on a null SqlString or SqlDateTime throws.
            If reader.Read Then
                sw_select = True
                Dim t_another As SqlString
                Dim t_ndc As SqlString
                Dim t_writermarc As SqlString
                Dim t_libmarc As SqlString
                Dim t_volmarc As SqlString
                Dim t_receiveday As SqlDateTime

                t_another = reader.GetSqlString(0)
                t_ndc = reader.GetSqlString(1)
                t_writermarc = reader.GetSqlString(2)
                t_libmarc = reader.GetSqlString(3)
                t_volmarc = reader.GetSqlString(4)
                t_receiveday = reader.GetSqlDateTime(5)

                m30_another = t_another.Value
                m30_ndc = t_ndc.Value
                m30_writermarc = t_writermarc.Value
                m30_libmarc = t_libmarc.Value
                m30_volmarc = t_volmarc.Value
                t_m30_receiveday = t_receiveday.Value
            End If
            ' The reader must be closed before the UPDATE because both commands share one
            ' connection.
            reader.Close()
            cmd.Dispose()

            If sw_select Then
                Dim strmod As String


                ' md selects which column and which builder are used. Both builders receive the
                ' same six values, with the date formatted as yyyy/MM/dd.
                If md = 1 Then
                    'askmarc set
                    strmod = "UPDATE m30_collection SET m30_askmarc_str='" & Replace(JboxV5R2_Lib.make_askmarc_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, t_m30_receiveday.ToString("yyyy/MM/dd")), "'", "''") & "' " _
                            & " WHERE m30_code=@m30_code"
                Else
                    'label set
                    strmod = "UPDATE m30_collection SET m30_label_str='" & Replace(JboxV5R2_Lib.make_label_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, t_m30_receiveday.ToString("yyyy/MM/dd")), "'", "''") & "' " _
                            & " WHERE m30_code=@m30_code"
                End If

                cmd = New SqlCommand(strmod, conn)
                cmd.Parameters.AddWithValue("@m30_code", d_m30_code(ix))
                cmd.ExecuteNonQuery()

                cmd.Dispose()

            End If
        Next

        Finally
            conn.Close()
            conn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' For each listed code, recomputes m30_writermarc from the first writer of the code's book,
    ''' taking the m24_line order, and stores the result.
    ''' </summary>
    Private Sub ModGo_m30_writermarc()
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim cmdm24 As SqlCommand
        Dim reader As SqlDataReader
        Dim str_sql As String
        Dim str_m25namey As String
        Dim str_m24m25namey As String
        Dim write_Namacd As String
        Dim ix As Integer '直列に書き込み
        conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        conn.Open()

        For ix = 1 To DataCountN

            '条件に一致するレコードが存在するかチェック
            str_m25namey = "SELECT m24_m25_namey FROM m24_bookwriter " _
                            & "WHERE m24_j23_code=(SELECT m30_j23_code FROM m30_collection " _
                                                    & "WHERE m30_code=@m30_code ) " _
                            & "ORDER BY m24_line"
            cmdm24 = New SqlCommand(str_m25namey, conn)
            cmdm24.Parameters.AddWithValue("@m30_code", d_m30_code(ix))
            reader = cmdm24.ExecuteReader()
            ' Only the first row is read, so the ORDER BY m24_line decides which writer is used. A
            ' book with no writers yields "".
            If reader.Read Then
                Dim t_m25namey As SqlString
                t_m25namey = reader.GetSqlString(0)
                str_m24m25namey = t_m25namey.Value
            Else
                str_m24m25namey = ""
            End If

            reader.Close()
            cmdm24.Dispose()

            'm30_writermarc作成
            SearchIMarcData_ConvWritermarc(write_Namacd, str_m24m25namey) '必要部分のみ念のためチェック☆

            str_sql = "UPDATE m30_collection SET m30_writermarc='" & Replace(write_Namacd, "'", "''") & "' " _
                    & " WHERE m30_code=@m30_code"
            cmd = New SqlCommand(str_sql, conn)
            cmd.Parameters.AddWithValue("@m30_code", d_m30_code(ix))

            ' The UPDATE runs even when no writer was found, so the column is recomputed from an
            ' empty name in that case.
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next

        Finally
            conn.Close()
            conn.Dispose()
        End Try

    End Sub
#End Region
End Class
