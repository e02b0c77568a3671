' Builds a SELECT of m30_code values from the collection table, joined to four j23_book tables
' plus writer and keyword tables, from the criteria entered on this form. It passes that SQL, with
' a command word, to two text boxes owned by the caller. The caller hands over those boxes through
' Set_i_cmd and then calls Init1, which loads master data, fills the drop-downs and resets the
' extra-condition slots. Each slot button opens a JboxV5R2_Select_1_srch dialog, and
' SetParentLabel copies the chosen element into the parallel srX_ arrays that make_search_sql
' later reads along with the fixed controls. The add, delete and clear-list buttons only write SQL
' and "ADD", "DEL" or "CLR", while the clear button resets the inputs without touching the
' caller's boxes.
Imports System.Data.SqlClient

'蔵書番号　複合検索
Public Class JboxV5R2_SelectBook
    '-- wrj_control --
    Private i_cmd As TextBox = Nothing
    ''' <summary>
    ''' Both boxes stay Nothing until Set_i_cmd runs, and the last three button handlers write into
    ''' them, so pressing those buttons earlier throws NullReferenceException.
    ''' </summary>
    Private i_sql As TextBox = Nothing

    '-- InitFinフラグ --
    Private InitFin As Boolean = False

    '----------------------------------------
    '   呼び出し元からの設定
    '----------------------------------------
    Public Sub Set_i_cmd(ByRef icmd As System.Windows.Forms.TextBox, _
                         ByRef isql As System.Windows.Forms.TextBox)
        ' Only the references are kept, so text written later by this form appears directly in the
        ' caller's controls.
        i_cmd = icmd
        i_sql = isql

    End Sub

    '----------------------------------------
    '   初期化時の設定
    '----------------------------------------
    Public Sub Init1()
        Dim Cn As SqlConnection

        '-- ＳＱＬ接続 --
        Cn = New SqlConnection(DB_Sql_Cons)
        ' One connection is opened for every master read below, then closed and disposed before
        ' the drop-downs are set up.
        Cn.Open()
        Read_SystemValue(Cn)             'システム定数の読み込み
        Read_m03_code(Cn)
        Read_m05_code_m31_code(Cn)
        Read_m15_media(Cn)
        Read_m30_ndc(Cn)
        Read_m30_another(Cn)
        Read_m38_label_prm(Cn, m13_m38_code)
        Read_m39_askmarcl_prm(Cn, m13_m39_code)
        ' The values loaded for m13_rate, m13_tax, m13_tax2 and m13_cal_flg are copied right after
        ' the reads, so the loaded values stay available even if the working variables change
        ' later.
        m13_rate_org = m13_rate                  '元の値を保存しておく。
        m13_tax_org = m13_tax
        m13_tax2_org = m13_tax2
        m13_cal_flg_org = m13_cal_flg
        Cn.Close()
        Cn.Dispose()

        '- m15_media --
        SetupSelect_m15_code(i_m15_code)

        '- m30_NDC --
        SetupSelect_m30_NDC(i_m30_ndc)

        '- m30_another --
        SetupSelect_m30_another(i_m30_another)


        ' Index 0 selects prefix matching for the title search in make_search_sql, and any other
        ' index selects substring matching.
        cb_j23_bname.SelectedIndex = 0

        'その他の条件　クリア --
        Setup_srX()

        ' Setup_srX must run before make_search_sql: until then the srX_name elements are Nothing,
        ' and reading their Length would throw.
        InitFin = True
    End Sub

    '============================================================
    '   次に必要な定数
    '============================================================
    Const srX_max = 9

    '検索条件設定フィールド
    Private srX_lb(srX_max) As Label
    ''' <summary>
    ''' These are parallel arrays indexed by slot 0 to srX_max (ten entries): display name, column
    ''' name inserted into the SQL, search style (1 range, 2 contains, 3 equal), field type, from,
    ''' to and value texts, and a numeric code taken from the value text.
    ''' </summary>
    Private srX_name(srX_max) As String
    Private srX_fld(srX_max) As String
    Private srX_sty1(srX_max) As Integer
    Private srX_fty1(srX_max) As Integer
    Private srX_prm1(srX_max) As String
    Private srX_prm1CD(srX_max) As Integer
    Private srX_prm2(srX_max) As String
    Private srX_prm3(srX_max) As String

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '============================================================
    'その他の条件　クリア --
    '
    '[in] 
    '============================================================
    Private Sub Setup_srX()
        Dim i As Integer

        'その他の条件    -----------------------------
        'Labelのセット
        bt_sr1.Tag = 0
        ' Each button's Tag holds its slot index, which bt_srX_Click reads to pick the arrays and
        ' label. Only slots 0 to 6 get a label, so srX_lb(7) to srX_lb(9) stay Nothing.
        srX_lb(0) = lb_sr1
        bt_sr2.Tag = 1
        srX_lb(1) = lb_sr2
        bt_sr3.Tag = 2
        srX_lb(2) = lb_sr3
        bt_sr4.Tag = 3
        srX_lb(3) = lb_sr4
        bt_sr5.Tag = 4
        srX_lb(4) = lb_sr5
        bt_sr6.Tag = 5
        srX_lb(5) = lb_sr6
        bt_sr7.Tag = 6
        srX_lb(6) = lb_sr7

        ' All ten slots are cleared, including the three without a button, so make_search_sql sees
        ' empty names and skips them.
        For i = 0 To 9
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0
        Next i
    End Sub
    '============================================================
    'その他の条件非表示項目    -----------------------------
    '   ユーザー設定ボタンクリック時の動作　（リミット到達）
    '[in]　bt_srX
    '============================================================

    Private Sub bt_srX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bt_srX As System.Windows.Forms.Button
        Dim Elem1SearchWin As JboxV5R2_Select_1_srch
        Dim tag As Integer


        Elem1SearchWin = New JboxV5R2_Select_1_srch
        bt_srX = CType(sender, System.Windows.Forms.Button)
        ' The Tag set in Setup_srX gives the slot index, 0 to 6.
        tag = CInt(bt_srX.Tag)

        ' The form is disabled while the modal dialog is open and re-enabled in Finally, so it
        ' comes back even if the dialog throws; the dialog is disposed there as well.
        Me.Enabled = False
        Try

        Elem1SearchWin.SelectElem(srX_lb(tag), _
                                  srX_name(tag), srX_fld(tag), srX_sty1(tag), _
                                  srX_prm1(tag), srX_prm2(tag), srX_prm3(tag))
        Elem1SearchWin.ShowDialog()

        ' Only mode_flg 1 or 3 copies the dialog's result back; any other value leaves the slot as
        ' it was.
        If Elem1SearchWin.mode_flg = 1 Then
            SetParentLabel(tag, Elem1SearchWin)
        End If
        If Elem1SearchWin.mode_flg = 3 Then
            SetParentLabel(tag, Elem1SearchWin)
        End If

        Finally
            Me.Enabled = True
            Elem1SearchWin.Dispose()
        End Try

    End Sub

    Public Sub SetParentLabel(ByVal i As Integer, ByVal Elem1SearchWin As JboxV5R2_Select_1_srch)
        Dim s As String = ""

        ' RbSelectN is the index of the chosen entry in ElemList, and a negative value clears the
        ' slot and shows 未設定 instead.
        If Elem1SearchWin.RbSelectN >= 0 Then
            srX_name(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).DName
            srX_fld(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).FName
            srX_sty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Stype
            srX_fty1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Ftype
            srX_prm1(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm1
            srX_prm2(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm2
            srX_prm3(i) = Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3
            ' The numeric code comes from Prm3, the single-value text, and is what make_search_sql
            ' uses for field types 10 to 39.
            srX_prm1CD(i) = CvIMEv1.Cnv_Number_Code(Elem1SearchWin.ElemList(Elem1SearchWin.RbSelectN).Prm3)

            ' For a style-1 slot named X with Prm1 "A" and Prm2 "B", the label reads X:範囲 「A」 ～
            ' 「B」. Styles 2 and 3 show only Prm3, and any other style leaves just the name and
            ' colon.
            s = srX_name(i) & ":"
            Select Case srX_sty1(i)
                Case 1
                    s = s & "範囲 「" & srX_prm1(i) & "」 ～ 「" & srX_prm2(i) & "」"
                Case 2
                    s = s & "含む 「" & srX_prm3(i) & "」"
                Case 3
                    s = s & "一致 「" & srX_prm3(i) & "」"
            End Select
            srX_lb(i).Text = s

        Else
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


    '============================================================
    'm30_code の検索のSQL文字列の作成
    '[in]  none
    '[ret] SQL文字列
    '============================================================
    Private Function make_search_sql() As String
        Dim stc As String = ""       'カラム名
        Dim scond As String = ""     'AND XXX
        Dim sord As String = ""      'ORDER BY xxx
        Dim s_prm_from As String
        Dim s_prm_to As String
        Dim s_prm_val As String
        Dim i As Integer
        Dim flg As Boolean

        ' The base WHERE gives every later fragment something to extend with AND, so each fragment
        ' starts with AND and no separator logic is needed.
        stc = "SELECT m30_code " & _
                    "FROM m30_collection " & _
                    " JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code " & _
                    " JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code " & _
                    " JOIN j23_book3 ON m30_j23_code=j23_book3.j23_code " & _
                    " JOIN j23_book4 ON m30_j23_code=j23_book4.j23_code " & _
                    " LEFT JOIN m24_bookwriter ON m30_j23_code=m24_j23_code " & _
                    " LEFT JOIN m20_keyword ON m30_j23_code=m20_j23_code " & _
                    "WHERE (m30_valid=m30_valid)"


        '--日付-------
        If i_s_m30_receiveday.GetDateStrMin > "1798/12/31" Then
            ' The date strings are compared as text. A start date adds a >= clause only when its
            ' string sorts after 1798/12/31, an end date adds a <= clause only when it sorts
            ' before 2100/01/01, and otherwise nothing is added.
            scond = scond & "AND(m30_receiveday >='" & i_s_m30_receiveday.GetDateStrMin & "')"
        End If
        If i_e_m30_receiveday.GetDateStrMax < "2100/01/01" Then
            scond = scond & "AND(m30_receiveday <='" & i_e_m30_receiveday.GetDateStrMax & "')"
        End If

        If i_s_m30_instime.GetDateStrMin > "1798/12/31" Then
            scond = scond & "AND(m30_instime >='" & i_s_m30_instime.GetDateStrMin & "')"
        End If
        If i_s_m30_lendday.GetDateStrMin > "1798/12/31" Then
            scond = scond & "AND(m30_lendday >='" & i_s_m30_lendday.GetDateStrMin & "')"
        End If
        If i_s_m30_lossday.GetDateStrMin > "1798/12/31" Then
            scond = scond & "AND(m30_lossday >='" & i_s_m30_lossday.GetDateStrMin & "')"
        End If
        If i_s_m30_checkday.GetDateStrMin > "1798/12/31" Then
            scond = scond & "AND(m30_checkday >='" & i_s_m30_checkday.GetDateStrMin & "')"
        End If

        If i_e_m30_instime.GetDateStrMax < "2100/01/01" Then
            scond = scond & "AND(m30_instime <='" & i_e_m30_instime.GetDateStrMax & "')"
        End If
        If i_e_m30_lendday.GetDateStrMax < "2100/01/01" Then
            scond = scond & "AND(m30_lendday <='" & i_e_m30_lendday.GetDateStrMax & "')"
        End If
        If i_e_m30_lossday.GetDateStrMax < "2100/01/01" Then
            scond = scond & "AND(m30_lossday <='" & i_e_m30_lossday.GetDateStrMax & "')"
        End If
        If i_e_m30_checkday.GetDateStrMax < "2100/01/01" Then
            scond = scond & "AND(m30_checkday <='" & i_e_m30_checkday.GetDateStrMax & "')"
        End If

        '蔵書番号    m30_code--------------------
        If i_s_m30_code.Text.Length > 0 Then
            ' Quotes are doubled so the text stays one SQL string literal, and the comparison
            ' orders codes by character, not by number.
            scond = scond & "AND(m30_code>='" & Replace(i_s_m30_code.Text, "'", "''") & "')"
        End If
        If i_e_m30_code.Text.Length > 0 Then
            scond = scond & "AND(m30_code<='" & Replace(i_e_m30_code.Text, "'", "''") & "')"
        End If

        '書名・副書名   j23_bname, j23_bnamey,j23_bnamey,  j23_rname, j23_rnamey,  j23_fname, j23_fnamey
        '               j23_nname, j23_nnamey,  j23_cnote, j23_bnamey--------------------
        If i_j23_bname.Text.Length > 0 Then
            ' CnvSrchKey converts the input into the form matched against the key columns. If that
            ' changes the text, the user is told and the box shows the converted value, so the
            ' next search starts from it.
            Dim s_m30_bname As String = CvIMEv1.CnvSrchKey(i_j23_bname.Text)
            If s_m30_bname <> i_j23_bname.Text Then
                MsgBox("「署名・副書名」の検索文字列の文字を内部検索用に変更しました。", MsgBoxStyle.OkOnly, "検索条件")
                i_j23_bname.Text = s_m30_bname
            End If
            s_m30_bname = Replace(s_m30_bname, "'", "''")

            ' Index 0 gives prefix LIKE 'text%' and any other index gives LIKE '%text%'; either
            ' way a row matches if any of the eleven key columns matches.
            If cb_j23_bname.SelectedIndex = 0 Then
                scond = scond & _
                "AND((j23_bnamekey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_bnameykey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_bnamey2key LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_rnamekey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_rnameykey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_fnamekey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_fnameykey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_nnamekey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_nnameykey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_cnotekey LIKE  '" & s_m30_bname & "%')" & _
                   "OR(j23_cnoteykey LIKE  '" & s_m30_bname & "%') )"
            Else
                scond = scond & _
                "AND((j23_bnamekey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_bnameykey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_bnamey2key LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_rnamekey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_rnameykey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_fnamekey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_fnameykey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_nnamekey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_nnameykey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_cnotekey LIKE '%" & s_m30_bname & "%')" & _
                   "OR(j23_cnoteykey LIKE '%" & s_m30_bname & "%') )"
            End If
        End If

        'メディア      m30_m15_code----------------------
        If i_m15_code.SelectedIndex > 0 Then
            ' Index 0 of each drop-down in this section adds no condition. Here the media name is
            ' turned into its code by Get_m15_code and compared as a number.
            scond = scond & "AND (m30_m15_code=" & Get_m15_code(i_m15_code.Text).ToString & ")"
        End If
        '禁帯          m30_stopflg-----------------------------
        If i_m30_stopflg.SelectedIndex = 1 Then
            ' Index 1 keeps only m30_stopflg 1 and index 2 only 0; index 0 adds nothing.
            scond = scond & "AND (m30_stopflg=1)"
        End If
        If i_m30_stopflg.SelectedIndex = 2 Then
            scond = scond & "AND (m30_stopflg=0)"
        End If
        'ＮＤＣ先頭文字 m30_ndc-------------------------
        If i_m30_ndc.SelectedIndex > 0 Then
            ' The NDC entry is matched as a prefix, using the code returned by Get_m07_code.
            scond = scond & "AND (m30_ndc LIKE '" & Get_m07_code(i_m30_ndc.Text) & "%')"
        End If

        '別置記号      m30_another-----------------
        If i_m30_another.SelectedIndex > 0 Then
            scond = scond & "AND (m30_another='" & Replace(i_m30_another.Text, "'", "''") & "')"
        End If

        '不明本        m30_unknownflg---------------------------------
        If cb_unknown.Checked = False Then
            ' A checked box adds no filter, and an unchecked one adds its condition. So
            ' clear_input_cond's defaults keep unknown and lost items but add the m30_remove
            ' condition.
            scond = scond & "AND ( m30_unknownflg=0)"
        End If
        '紛失本        m30_lossflg--------------------------
        If cb_loss.Checked = False Then
            scond = scond & "AND ( m30_lossflg=0)"
        End If
        '除籍本        m30_remove------------------------
        If cb_remove.Checked = False Then
            scond = scond & "AND ( m30_remove<0)"
        End If
        '************************************************************
        '   その他の条件
        '************************************************************
        For i = 0 To srX_max
            ' flg records whether the slot's field type produced operands. Types 1 to 5 quote the
            ' texts, 10 to 39 use the numeric code, and any other type adds nothing.
            flg = False
            If srX_name(i).Length > 0 Then
                If srX_fty1(i) < 10 Then
                    '** 型（文字系）*****************
                    Select Case srX_fty1(i)
                        Case 1, 2, 3, 4
                            s_prm_from = "'" & Replace(srX_prm1(i), "'", "''") & "'"
                            s_prm_to = "'" & Replace(srX_prm2(i), "'", "''") & "'"
                            s_prm_val = "'" & Replace(srX_prm3(i), "'", "''") & "'"
                            flg = True
                        Case 5  ' 検索欄変換
                            s_prm_from = "'" & Replace(srX_prm1(i), "'", "''") & "'"
                            s_prm_to = "'" & Replace(srX_prm2(i), "'", "''") & "'"
                            s_prm_val = "'" & Replace(srX_prm3(i), "'", "''") & "'"
                            flg = True
                    End Select
                ElseIf srX_fty1(i) < 20 Then
                    '** 型（SELECT系）**************
                    s_prm_from = srX_prm1CD(i).ToString
                    ' For types 10 to 39 all three operands are the same number from srX_prm1CD,
                    ' so range style becomes >= n AND <= n and the from and to texts are not used.
                    s_prm_to = s_prm_from
                    s_prm_val = s_prm_from
                    flg = True
                ElseIf srX_fty1(i) < 40 Then
                    s_prm_from = srX_prm1CD(i).ToString
                    s_prm_to = s_prm_from
                    s_prm_val = s_prm_from
                    flg = True
                Else

                End If

                If flg = True Then
                    Select Case srX_sty1(i)
                        Case 1 '範囲
                            ' With field X, style 1 and texts A and B, this adds AND
                            ' (X>='A')AND(X<='B').
                            scond = scond & "AND (" & srX_fld(i) & ">=" & s_prm_from & ")" & _
                                           "AND(" & srX_fld(i) & "<=" & s_prm_to & ")"
                        Case 2 '含む
                            ' Replace strips every quote from the already quoted value, including
                            ' any the user typed, so 'abc' gives X LIKE '%abc%' and a code 12
                            ' gives X LIKE '%12%'.
                            scond = scond & "AND (" & srX_fld(i) & " LIKE '%" & _
                                                      Replace(s_prm_val, "'", "") & "%')"
                        Case 3 '一致
                            ' Style 3 gives X='abc' for text and X=12 for codes; a slot with any
                            ' other style adds nothing.
                            scond = scond & "AND (" & srX_fld(i) & "=" & s_prm_val & ")"
                    End Select
                End If
            End If
        Next i

        '***************************************
        'order by 
        '***************************************
        sord = " ORDER BY m30_receiveday,m30_instime"

        '****************************************
        'SQL文　完成
        '****************************************
        Return stc & scond & sord

    End Function


    '============================================================
    '   その他の条件 --------------
    '============================================================
    Private Sub bt_sr1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr1.Click
        ' All seven slot buttons share bt_srX_Click, which tells them apart by Tag.
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr2.Click
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr3.Click
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr4.Click
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr5.Click
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr6.Click
        bt_srX_Click(sender, e)
    End Sub
    Private Sub bt_sr7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sr7.Click
        bt_srX_Click(sender, e)
    End Sub

    '============================================================
    '   検索条件クリア　共通処理 　------------------
    '============================================================
    Private Sub clear_input_cond()


        ' Every fixed input goes back to its no-filter state, except the checkboxes, which return
        ' to unknown and lost included and the remove condition applied.
        i_s_m30_code.Text = ""
        i_e_m30_code.Text = ""
        i_j23_bname.Text = ""
        cb_j23_bname.SelectedIndex = 0

        i_s_m30_receiveday.clear()       'datetime
        i_e_m30_receiveday.clear()
        i_s_m30_instime.clear()
        i_e_m30_instime.clear()
        i_s_m30_lendday.clear()
        i_e_m30_lendday.clear()
        i_s_m30_lossday.clear()
        i_e_m30_lossday.clear()
        i_s_m30_checkday.clear()
        i_e_m30_checkday.clear()


        i_m15_code.SelectedIndex = 0    'm15_code
        i_m30_stopflg.SelectedIndex = 0 'm30_stopflg
        i_m30_ndc.SelectedIndex = 0      'm30_ndc
        i_m30_another.SelectedIndex = 0 'm30_another

        cb_unknown.Checked = True '不明本        m30_unknownflg
        cb_loss.Checked = True '紛失本          m30_lossflg
        cb_remove.Checked = False '除籍本         m30_removeday

        'srX_ --
        Dim i As Integer
        For i = 0 To 9
            srX_name(i) = ""
            srX_fld(i) = ""
            srX_sty1(i) = 0
            srX_fty1(i) = 0
            srX_prm1(i) = ""
            srX_prm2(i) = ""
            srX_prm3(i) = ""
            srX_prm1CD(i) = 0
            ' Labels exist only for slots 0 to 6, and for none before Setup_srX has run, so this
            ' check keeps the loop from throwing.
            If srX_lb(i) IsNot Nothing Then
                srX_lb(i).Text = "未設定"
            End If
        Next i

    End Sub

    Private Sub bt_clear_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clear_s.Click
        ' Only this form's inputs are reset; the caller's SQL and command boxes keep their text.
        clear_input_cond()
    End Sub
    Private Sub bt_tuika_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_s.Click
        ' The SQL is written before the command word, so when i_cmd changes, i_sql already holds
        ' the query built from the current inputs, including any title text converted during the
        ' build.
        i_sql.Text = make_search_sql()
        i_cmd.Text = "ADD"
    End Sub
    Private Sub bt_sakyjyo_s_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sakyjyo_s.Click
        i_sql.Text = make_search_sql()
        ' The query is the same as the add button's; only the command word differs.
        i_cmd.Text = "DEL"
    End Sub

    Private Sub bt_clearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clearList.Click
        ' The SQL box is emptied and CLR sent without building a query, so the form's inputs and
        ' slots are untouched.
        i_sql.Text = ""
        i_cmd.Text = "CLR"
    End Sub
End Class
