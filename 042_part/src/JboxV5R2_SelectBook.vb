Imports System.Data.SqlClient
Imports CvIME.CvIMEv1

Public Class JboxV5R2_SelectBook

    '
    '蔵書検索要素
    '

    Dim i_cmd, i_sql As TextBox      '選択リスト操作コマンドと検索SQLの中継先
    ''' <summary>
    ''' Receives the two relay text boxes that the search buttons write to: i_sql gets the built
    ''' query and i_cmd gets "ADD", "DEL" or "CLR". Call it before any of those buttons is used,
    ''' since their handlers write to these boxes without a Nothing check.
    ''' </summary>
    Sub Set_i_cmd(ByRef icmd As TextBox, ByRef isql As TextBox)
        i_cmd = icmd
        i_sql = isql
    End Sub
    ''' <summary>
    ''' Fills all ten start and end date boxes with "1799/01/01". make_search_sql later compares the
    ''' text read back from these boxes against "1798/12/31" and "2100/01/01" to decide whether to
    ''' add a date bound.
    ''' </summary>
    Private Sub InitDayTextbox()
        Call TextboxDateSetStr(i_s_m30_receiveday, "1799/01/01")
        Call TextboxDateSetStr(i_s_m30_instime, "1799/01/01")
        Call TextboxDateSetStr(i_s_m30_checkday, "1799/01/01")
        Call TextboxDateSetStr(i_s_m30_lossday, "1799/01/01")
        Call TextboxDateSetStr(i_s_m30_lendday, "1799/01/01")

        Call TextboxDateSetStr(i_e_m30_receiveday, "1799/01/01")
        Call TextboxDateSetStr(i_e_m30_instime, "1799/01/01")
        Call TextboxDateSetStr(i_e_m30_checkday, "1799/01/01")
        Call TextboxDateSetStr(i_e_m30_lossday, "1799/01/01")
        Call TextboxDateSetStr(i_e_m30_lendday, "1799/01/01")
    End Sub
    Dim InitFin As Boolean = False
    ''' <summary>
    ''' The arrays below run from 0 to srX_max, so they hold 10 slots. Only slots 0 to 6 are wired
    ''' to buttons and labels, so slots 7 to 9 keep empty names and are skipped when the SQL is
    ''' built.
    ''' </summary>
    Private Const srX_max As Integer = 9                        '検索要素数
    Dim srX_lb(srX_max) As Label                                '選択された検索要素名称
    Dim srX_name(srX_max) As String                             '検索要素名称
    Dim srX_fld(srX_max) As String                              '検索要素物理フィールド名
    Dim srX_sty1(srX_max) As Integer                            '検索要素型１
    Dim srX_fty1(srX_max) As Integer                            '検索入力要素型１
    Dim srX_prm1(srX_max) As String                             '検索条件１
    Dim srX_prm2(srX_max) As String                             '検索条件２
    Dim srX_prm3(srX_max) As String                             '検索条件3
    Dim srX_prm1CD(srX_max) As Integer                          '検索条件漢字コード値
    Public Sub Init1()
        ' The Try/Finally closes and disposes the connection even if a read throws. In that case
        ' the exception leaves Init1 before the combo boxes and search elements are set up.
        Dim cn As New SqlClient.SqlConnection(DB_Sql_Cons)      'データベース接続オブジェクトの設定
        Try
        cn.Open()                                               'データベース接続オープン
        Call Read_SystemValue(cn)
        Call Read_m03_code(cn)
        Call Read_m05_code_m31_code(cn)
        Call Read_m15_media(cn)
        Call Read_m30_ndc(cn)
        Call Read_m30_another(cn)
        Call Read_m38_label_prm(cn, SystemVarStruct.m13_m38_code)                               '共通帳票ヘッダー取得
        Call Read_m39_askmarcl_prm(cn, SystemVarStruct.m13_m39_code)                            'アスキーマーク用ラベルパラメータ取得
        ' The *_org fields keep a copy of the rate, tax and calculation values just loaded by
        ' Read_SystemValue.
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax
        SystemVarStruct.m13_tax2_org = SystemVarStruct.m13_tax2
        SystemVarStruct.m13_cal_flg_org = SystemVarStruct.m13_cal_flg
        Finally
        cn.Close()                                              'データベース接続クローズ
        cn.Dispose()                                            'データベース接続解放
        End Try
        'メディア選択コンボボックスセットアップ
        Call SetupSelect_m15_code(i_m15_code)
        'NDC先頭文字選択コンボボックスセットアップ
        Call SetupSelect_m30_NDC(i_m30_ndc)
        '別置記号選択コンボボックスセットアップ
        Call SetupSelect_m30_another(i_m30_another)
        ''書名コンボボックス初期選択
        cb_j23_bname.SelectedIndex = 0
        '検索要素初期化
        Call Setup_srX()
        ' Runs after Setup_srX, so the button tags and label table are ready before InitFin marks
        ' setup as complete.
        Call InitDayTextbox()                                   '日付テキストボックスを初期化
        InitFin = True
    End Sub
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '検索要素テーブル初期化
    Private Sub Setup_srX()
        ' Each button's Tag holds its slot index, which bt_srX_Click reads back. srX_lb maps the
        ' same index to the label that SetParentLabel updates.
        bt_sr1.Tag = 0 : srX_lb(0) = lb_sr1
        bt_sr2.Tag = 1 : srX_lb(1) = lb_sr2
        bt_sr3.Tag = 2 : srX_lb(2) = lb_sr3
        bt_sr4.Tag = 3 : srX_lb(3) = lb_sr4
        bt_sr5.Tag = 4 : srX_lb(4) = lb_sr5
        bt_sr6.Tag = 5 : srX_lb(5) = lb_sr6
        bt_sr7.Tag = 6 : srX_lb(6) = lb_sr7

        Dim i As Integer
        ' Every slot starts with an empty name. make_search_sql treats an empty name as an unused
        ' slot.
        For i = 0 To srX_max
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0
        Next
    End Sub

    '各検索要素"設定"ボタンクリック処理(srX=0~6)
    Private Sub bt_srX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A new dialog is created on each click and disposed once its result has been read.
        Dim srch As New JboxV5R2_Select_1_srch()
        Dim bt As Button = sender

        ' The Tag was set in Setup_srX, so Init1 must have run before any element button is
        ' clicked.
        Dim n As Integer = bt.Tag

        '検索要素設定
        Me.Enabled = False

        ' Hands the dialog the slot's label and its current settings, so it can open with the
        ' existing choice.
        srch.SelectElem(srX_lb(n), srX_name(n), srX_fld(n), srX_sty1(n), srX_prm1(n), srX_prm2(n), srX_prm3(n))
        srch.ShowDialog()

        'もしOKボタンなら検索形式１の対応する要素を更新
        If srch.mode_flg = 1 Then Call SetParentLabel(n, srch)
        ' Together with the mode_flg = 1 check above, only results 1 and 3 are copied back. Any
        ' other result leaves the slot unchanged.
        If srch.mode_flg = 3 Then Call SetParentLabel(n, srch)
        srch.Dispose()

        Me.Enabled = True
    End Sub
    '子画面の選択内容を親画面の検索対象に反映
    Public Sub SetParentLabel(ByVal i As Integer, ByVal Elem1SearchWin As JboxV5R2_Select_1_srch)
        Dim s As String = ""
        Dim ss() As String
        '要素選択されている場合
        If Elem1SearchWin.RbSelectN >= 0 Then
            ' Copies the element picked by radio index RbSelectN into slot i. A negative index
            ' instead falls through to the Else branch and clears the slot.
            srX_name(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).DName
            srX_fld(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).FName
            srX_sty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Stype
            srX_fty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Ftype
            srX_prm1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm1
            srX_prm2(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm2
            srX_prm3(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3
            ' The numeric code is taken from Prm3 through Cnv_Number_Code. make_search_sql uses
            ' this value for numeric and code element types.
            srX_prm1CD(i) = Cnv_Number_Code(Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3)

            s = srX_name(i) & ":"   '種別表示
            ' Builds the label text from the search type: 1 shows a range, 2 "contains" and 3
            ' "equals". For example, name "著者", type 2 and Prm3 "山" give "著者:含む 「山」". Any other
            ' type shows only "name:".
            Select Case srX_sty1(i)
                Case 1  '範囲指定
                    ss = {s, "範囲 「", srX_prm1(i), "」 ～ 「", srX_prm2(i), "」"}
                    s = String.Concat(ss)
                Case 2  '含む
                    s = s & "含む 「" & srX_prm3(i) & "」"
                Case 3  '一致
                    s = s & "一致 「" & srX_prm3(i) & "」"
            End Select
            srX_lb(i).Text = s
        Else
            '要素選択されていない場合
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0
            ' Resets every field of the slot and shows "未設定" on its label.
            srX_lb(i).Text = "未設定"
        End If
    End Sub
    '
    '蔵書検索ＳＲＣＨのSQL組み立て
    '
    Private Function make_search_sql() As String
        Dim cmd As String
        Dim or1, ord As String
        Dim i As Integer
        Dim flg As Boolean, m As String
        Dim prm1, prm2, prm3 As String

        cmd = ""                '検索コマンドVIEW部
        or1 = ""                '検索条件
        prm1 = "" : prm2 = "" : prm3 = ""  '検索パラメータ
        ord = ""                'ORDER BY句

        ' The WHERE clause starts with the always-true (m30_valid=m30_valid), so every later
        ' condition can begin with AND. Rows where m30_valid is NULL fail that test. The LEFT
        ' JOINs can return one m30_code more than once when a book has several writer or keyword
        ' rows.
        cmd = "SELECT m30_code FROM m30_collection " &
            " JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code " &
            " JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code " &
            " JOIN j23_book3 ON m30_j23_code=j23_book3.j23_code " &
            " JOIN j23_book4 ON m30_j23_code=j23_book4.j23_code " &
            " LEFT JOIN m24_bookwriter ON m30_j23_code=m24_j23_code " &
            " LEFT JOIN m20_keyword ON m30_j23_code=m20_j23_code" &
            " WHERE (m30_valid=m30_valid)"
        '[受入日](From)
        If (TextboxDateGetStrMin(i_s_m30_receiveday) > "1798/12/31") Then or1 = or1 & "AND(m30_receiveday >='" & TextboxDateGetStrMin(i_s_m30_receiveday) & "')"
        '[受入日](End)
        If (TextboxDateGetStrMax(i_e_m30_receiveday) < "2100/01/01") Then or1 = or1 & "AND(m30_receiveday <='" & TextboxDateGetStrMax(i_e_m30_receiveday) & "')"
        '[登録日時](From)
        If (TextboxDateGetStrMin(i_s_m30_instime) > "1798/12/31") Then or1 = or1 & "AND(m30_instime >='" & TextboxDateGetStrMin(i_s_m30_instime) & "')"
        '[最終貸出日](From)
        If (TextboxDateGetStrMin(i_s_m30_lendday) > "1798/12/31") Then or1 = or1 & "AND(m30_lendday >='" & TextboxDateGetStrMin(i_s_m30_lendday) & "')"
        '[紛失処理日](From)
        If (TextboxDateGetStrMin(i_s_m30_lossday) > "1798/12/31") Then or1 = or1 & "AND(m30_lossday >='" & TextboxDateGetStrMin(i_s_m30_lossday) & "')"
        '[最終棚卸日](From)
        If (TextboxDateGetStrMin(i_s_m30_checkday) > "1798/12/31") Then or1 = or1 & "AND(m30_checkday >='" & TextboxDateGetStrMin(i_s_m30_checkday) & "')"
        '[登録日時](End)
        If (TextboxDateGetStrMax(i_e_m30_instime) < "2100/01/01") Then or1 = or1 & "AND(m30_instime <='" & TextboxDateGetStrMax(i_e_m30_instime) & "')"
        '[最終貸出日](End)
        If (TextboxDateGetStrMax(i_e_m30_lendday) < "2100/01/01") Then or1 = or1 & "AND(m30_lendday <='" & TextboxDateGetStrMax(i_e_m30_lendday) & "')"
        '[紛失処理日](End)
        If (TextboxDateGetStrMax(i_e_m30_lossday) < "2100/01/01") Then or1 = or1 & "AND(m30_lossday <='" & TextboxDateGetStrMax(i_e_m30_lossday) & "')"
        '[最終棚卸日](End)
        If (TextboxDateGetStrMax(i_e_m30_checkday) < "2100/01/01") Then or1 = or1 & "AND(m30_checkday <='" & TextboxDateGetStrMax(i_e_m30_checkday) & "')"
        '蔵書番号
        If (i_s_m30_code.Text.Length > 0) Then or1 = or1 & "AND(m30_code>='" & Replace(i_s_m30_code.Text, "'", "''") & "')"    '蔵書番号FROM
        ' Book number bounds are compared as quoted text, with single quotes doubled. Either bound
        ' may be given alone.
        If (i_e_m30_code.Text.Length > 0) Then or1 = or1 & "AND(m30_code<='" & Replace(i_e_m30_code.Text, "'", "''") & "')"    '蔵書番号TO
        '書名(主表題+読み仮名+英字＋内容注記1+内容注記２)
        If (i_j23_bname.Text.Length > 0) Then
            ' CnvSrchKey converts the title to search-key form. If that changes the text, the user
            ' is told and the text box is updated, so it shows what is actually searched.
            Dim s As String = CvIME.CvIMEv1.CnvSrchKey(i_j23_bname.Text)
            If s <> i_j23_bname.Text Then
                MsgBox("「署名・副書名」の検索文字列の文字を内部検索用に変更しました。", , "検索条件")
                i_j23_bname.Text = s
            End If
            ' Doubles single quotes so the value stays inside the SQL string literal.
            s = Replace(s, "'", "''")
            ' Index 0 of cb_j23_bname gives a prefix match (s%), and any other index gives a
            ' substring match (%s%). Both match against eleven title, reading, note and content
            ' key columns joined with OR.
            If cb_j23_bname.SelectedIndex = 0 Then      '書名前方一致
                or1 = or1 & "AND((j23_bnamekey LIKE  '" & s & "%')OR(j23_bnameykey LIKE  '" & s & "%')OR(j23_bnamey2key LIKE  '" & s & "%')" &
                        "OR(j23_rnamekey LIKE  '" & s & "%')OR(j23_rnameykey LIKE  '" & s & "%')" &
                        "OR(j23_fnamekey LIKE  '" & s & "%')OR(j23_fnameykey LIKE  '" & s & "%')" &
                        "OR(j23_nnamekey LIKE  '" & s & "%')OR(j23_nnameykey LIKE  '" & s & "%')" &
                        "OR(j23_cnotekey LIKE  '" & s & "%')OR(j23_cnoteykey LIKE  '" & s & "%') )"

            Else                                        '書名部分一致 
                or1 = or1 & "AND((j23_bnamekey LIKE '%" & s & "%')OR(j23_bnameykey LIKE '%" & s & "%')OR(j23_bnamey2key LIKE '%" & s & "%')" &
                    "OR(j23_rnamekey LIKE '%" & s & "%')OR(j23_rnameykey LIKE '%" & s & "%')" &
                    "OR(j23_fnamekey LIKE '%" & s & "%')OR(j23_fnameykey LIKE '%" & s & "%')" &
                    "OR(j23_nnamekey LIKE '%" & s & "%')OR(j23_nnameykey LIKE '%" & s & "%')" &
                    "OR(j23_cnotekey LIKE '%" & s & "%')OR(j23_cnoteykey LIKE '%" & s & "%') )"

            End If
        End If

        'メディア（選択されている場合）
        If i_m15_code.SelectedIndex > 0 Then                                            'メディア選択されている
            ' Index 0 means no media is chosen. Get_m15_code turns the shown text into a code,
            ' which is written unquoted as a number.
            or1 = or1 & "AND (m30_m15_code=" & Get_m15_code(i_m15_code.Text).ToString & ")"
        End If

        '状態　禁帯フラグ
        If i_m30_stopflg.SelectedIndex = 1 Then or1 = or1 & "AND (m30_stopflg=1)"        '禁帯
        ' The stop flag adds =1 for index 1, =0 for index 2 and nothing for index 0. The NDC and
        ' separate-shelving filters below also skip index 0. The three check boxes work the other
        ' way round: an unchecked box adds an exclusion, for example cb_unknown unchecked adds
        ' m30_unknownflg=0 and cb_remove unchecked requires m30_remove<0.
        If i_m30_stopflg.SelectedIndex = 2 Then or1 = or1 & "AND (m30_stopflg=0)"        '禁帯以外

        'ＮＤＣ
        If i_m30_ndc.SelectedIndex > 0 Then or1 = or1 & "AND (m30_ndc LIKE '" & Get_m07_code(i_m30_ndc.Text) & "%')"    'ＮＤＣ

        '別置記号
        If i_m30_another.SelectedIndex > 0 Then or1 = or1 & "AND (m30_another='" & Replace(i_m30_another.Text, "'", "''") & "')"      '別置記号
        '不明本を対象に加える
        If cb_unknown.Checked = False Then or1 = or1 & "AND ( m30_unknownflg=0)"
        '紛失本を対象に加える
        If cb_loss.Checked = False Then or1 = or1 & "AND ( m30_lossflg=0)"
        '除籍本を対象に加える
        If cb_remove.Checked = False Then or1 = or1 & "AND ( m30_remove<0)"
        '入力　検索セット
        For i = 0 To srX_max
            ' flg marks whether usable parameters were built for this slot. The prm variables keep
            ' values from earlier slots, so only a True flg lets them reach the SQL.
            flg = False
            If srX_name(i).Length > 0 Then
                'パラメータセット
                If srX_fty1(i) < 10 Then                                        '文字
                    Select Case srX_fty1(i)
                        Case 1, 2, 3, 4                                             '英数字・ひらがな・カタカナ
                            m = "'"
                            prm1 = m & Replace(srX_prm1(i), "'", "''") & m
                            prm2 = m & Replace(srX_prm2(i), "'", "''") & m
                            prm3 = m & Replace(srX_prm3(i), "'", "''") & m
                            flg = True                                              'パラメータセットOK
                        Case 5
                            m = "'"
                            prm1 = m & Replace(srX_prm1(i), "'", "''") & m
                            prm2 = m & Replace(srX_prm2(i), "'", "''") & m
                            prm3 = m & Replace(srX_prm3(i), "'", "''") & m
                            flg = True                                              'パラメータセットOK
                    End Select
                ElseIf srX_fty1(i) < 20 Then
                    ' Types 10 to 19 (numbers) put srX_prm1CD into all three parameters. A range
                    ' search on such a slot therefore uses the same value for both bounds, e.g. 42
                    ' gives ">=42" and "<=42".
                    prm1 = srX_prm1CD(i).ToString : prm2 = prm1 : prm3 = prm1
                    flg = True                                                      '数値
                ElseIf srX_fty1(i) < 40 Then
                    ' Types 20 to 39 (codes) are handled the same way as numbers. Types 40 and
                    ' above leave flg False, so no condition is added.
                    prm1 = srX_prm1CD(i).ToString : prm2 = prm1 : prm3 = prm1
                    flg = True                                                      'コード
                Else
                End If
                '検索条件SQL作成
                If flg = True Then
                    ' srX_fld is placed into the SQL as a column name, exactly as the element list
                    ' supplied it.
                    Select Case srX_sty1(i)                                 '検索タイプ
                        Case 1
                            ' Range search: fld "X" with prm1 'A' and prm2 'C' gives "AND
                            ' (X>='A')AND(X<='C')".
                            or1 = or1 & "AND (" & srX_fld(i) & ">=" & prm1 & ")" & "AND(" & srX_fld(i) & "<=" & prm2 & ")" '範囲検索
                        Case 2
                            ' Quote characters are removed from prm3 so the value can sit inside
                            ' '%...%'. For example, 'abc' becomes "AND (X LIKE '%abc%')".
                            or1 = or1 & "AND (" & srX_fld(i) & " LIKE '%" & Replace(prm3, "'", "") & "%')" '含む検索
                        Case 3
                            ' Exact match uses prm3, quoted for text types and bare for numeric
                            ' and code types.
                            or1 = or1 & "AND (" & srX_fld(i) & "=" & prm3 & ")"     '一致検索
                    End Select
                End If
            End If
        Next

        ' Results are sorted by receive date, then by registration time.
        ord = " ORDER BY m30_receiveday,m30_instime"

        ' cmd already ends in a WHERE clause, so the AND-prefixed conditions in or1 can be
        ' appended directly, followed by the ORDER BY.
        Return cmd & or1 & ord
    End Function

    '検索要素設定ボタンイベント
    Private Sub bt_sr1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr1.Click
        ' All seven element buttons share bt_srX_Click. The sender's Tag tells it which slot to
        ' edit.
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr2.Click
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr3.Click
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr4.Click
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr5.Click
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr6.Click
        Call bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr7.Click
        Call bt_srX_Click(sender, e)
    End Sub


    '条件初期化
    Private Sub clear_input_cond()
        ' Returns every input to its starting state. Date boxes are emptied with Clear rather than
        ' being refilled with "1799/01/01".
        i_s_m30_code.Text = "" : i_e_m30_code.Text = ""
        i_j23_bname.Text = "" : cb_j23_bname.SelectedIndex = 0
        i_s_m30_receiveday.Clear() : i_e_m30_receiveday.Clear()
        i_s_m30_instime.Clear() : i_e_m30_instime.Clear()
        i_s_m30_lendday.Clear() : i_e_m30_lendday.Clear()
        i_s_m30_lossday.Clear() : i_e_m30_lossday.Clear()
        i_s_m30_checkday.Clear() : i_e_m30_checkday.Clear()
        i_m15_code.SelectedIndex = 0
        i_m30_stopflg.SelectedIndex = 0
        i_m30_ndc.SelectedIndex = 0
        i_m30_another.SelectedIndex = 0
        ' After a clear, unknown and lost books are included again by default, while removed books
        ' are excluded.
        cb_unknown.Checked = True
        cb_loss.Checked = True
        cb_remove.Checked = False
        '検索要素クリア
        Dim i As Integer
        For i = 0 To srX_max
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0
            ' Slots 7 to 9 have no label, so the Nothing check skips them.
            If srX_lb(i) IsNot Nothing Then srX_lb(i).Text = "未設定"
        Next
    End Sub
    '検索条件クリアボタン処理
    Private Sub bt_clear_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clear_s.Click
        ' Clears only the input conditions. The selection list is cleared by bt_clearList instead.
        Call clear_input_cond()
    End Sub
    '選択条件に追加する
    Private Sub bt_tuika_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_s.Click
        ' i_sql is filled before i_cmd is set to "ADD", so the query is already in place when the
        ' command value changes.
        i_sql.Text = make_search_sql()
        i_cmd.Text = "ADD"
    End Sub

    '選択リストから削除
    Private Sub bt_sakujyo_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sakujyo_s.Click
        ' Builds the same query as the add button, but sends "DEL", so the books it matches are
        ' removed from the selection list.
        i_sql.Text = make_search_sql()
        i_cmd.Text = "DEL"
    End Sub
    '選択リストをクリアする
    Private Sub bt_clearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clearList.Click
        ' Clearing the list needs no query, so i_sql is emptied and only "CLR" is sent.
        i_sql.Text = ""
        i_cmd.Text = "CLR"
    End Sub
End Class
