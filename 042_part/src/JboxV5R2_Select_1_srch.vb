' Implements a dialog where the user picks one search field from a fixed list and enters a
' condition for it: a range or "contains" text, a code from a table, or a fixed flag value. Each
' field's entered values persist in its ElemList entry, so switching fields and back restores
' them. A caller may preselect a field with SelectElem before showing the form. Load then builds
' one radio button per ElemList entry. On close the caller reads mode_flg, RbSelectN, and
' SelectElemRes or the ElemList entry to learn what was chosen.
Imports System.Data.SqlClient

''' <summary>
''' Each entry pairs a display name with a field name and an Ftype, and list order sets radio button
''' order and index. The Ftype picks the input panel, the IME mode and the text clean-up. Two
''' entries share the display name 出版年月日 but differ in field name.
''' </summary>
Public Class JboxV5R2_Select_1_srch
    ' 選択リスト
    Public ElemList() As Elem1 = { _
            New Elem1("ＩＳＢＮ", "m30_isbn_inp", 1) _
            , New Elem1("書名", "j23_bname", 2) _
            , New Elem1("第２書名ヨミ", "j23_bnamey2", 3) _
            , New Elem1("副書名", "j23_fname", 2) _
            , New Elem1("双書名", "j23_nname", 2) _
            , New Elem1("下位の双書名", "j23_nname2", 2) _
            , New Elem1("内容注記", "j23_cnote", 2) _
            , New Elem1("個人件名標目", "j23_keyword", 2) _
            , New Elem1("原書名", "j23_onamey", 2) _
            , New Elem1("一般注記", "j23_note", 2) _
            , New Elem1("出版社", "j23_pname", 2) _
            , New Elem1("発売者", "j23_sname", 2) _
            , New Elem1("出版年月日", "j23_pdate", 4) _
            , New Elem1("巻次", "j23_volume", 2) _
            , New Elem1("定価", "j23_price", 5) _
            , New Elem1("蔵書名", "j23_rname", 2) _
            , New Elem1("実ページ数", "j23_rpage", 5) _
            , New Elem1("著者", "m24_m25_name", 2) _
            , New Elem1("キーワード", "m20_name", 2) _
            , New Elem1("ＫＳＮＯ", "m30_j23_ksno_code", 1) _
            , New Elem1("所蔵フラグ", "m30_ownflg", 21) _
            , New Elem1("非公開フラグ", "m30_closeflg", 22) _
            , New Elem1("備品フラグ", "m30_furnishingsflg", 23) _
            , New Elem1("財源", "m30_m03_code", 18) _
            , New Elem1("受入先", "m30_m04_code", 16) _
            , New Elem1("寄贈者", "m30_m37_code", 17) _
            , New Elem1("場所コード", "m30_m05_code", 11) _
            , New Elem1("配架場所コード", "m30_m31_code", 12) _
            , New Elem1("NDC分類", "m30_ndc", 1) _
            , New Elem1("購入価格", "m30_price", 5) _
            , New Elem1("備品番号", "m30_furnishings", 2) _
            , New Elem1("出版年月日", "m30_pdate", 4) _
            , New Elem1("版表示", "m30_version", 2) _
            , New Elem1("巻記号", "m30_volmarc", 2) _
            , New Elem1("備考", "m30_info", 2) _
            , New Elem1("新着中フラグ", "m30_newbook", 29) _
            , New Elem1("禁帯出フラグ", "m30_stopflg", 30) _
            , New Elem1("点検フラグ", "m30_checkflg", 24) _
            , New Elem1("修理フラグ", "m30_repairflg", 25) _
            , New Elem1("展示フラグ", "m30_exhibitionflg", 26) _
            , New Elem1("不明フラグ", "m30_unknownflg", 27) _
            , New Elem1("紛失フラグ", "m30_lossflg", 32) _
            , New Elem1("有効フラグ", "m30_valid", 28) _
            , New Elem1("最終不明年月日", "m30_unknownday", 4) _
            , New Elem1("除籍事由コード", "m30_remove", 15) _
            , New Elem1("除籍年月日", "m30_removeday", 4) _
            , New Elem1("(展示)場所コード", "m30_exhibit_m05_cd", 13) _
            , New Elem1("(展示)展示場所コード", "m30_exhibit_m31_cd", 14) _
            , New Elem1("最終点検日", "m30_checkday", 4) _
            }
    ''' <summary>
    ''' Per-field state: the constructor fixes the names and types, while Stype and Prm1 to Prm3
    ''' change as the user edits and are copied back because ElemList holds structures.
    ''' </summary>
    Public Structure Elem1
        Public DName As String
        Public FName As String
        Public Ftype As Int32
        Public Dtype As Int32
        Public Stype As Int32
        Public Prm1 As String
        Public Prm2 As String
        Public Prm3 As String
        Public Sub New(ByVal w_Name As String, ByVal w_Fname As String, ByVal w_Ftype As Int32)
            DName = w_Name
            FName = w_Fname
            Ftype = w_Ftype
            ' Dtype groups Ftype into input kinds: below 10 gives 1 (free text), 10 to 19 gives 2
            ' (table code list), 20 to 49 gives 3 (fixed flag list), otherwise 0. For example,
            ' Ftype 12 gives Dtype 2, and Ftype 21 gives 3.
            Dtype = 0
            If Ftype < 50 Then Dtype = 3
            If (Ftype < 20) Then Dtype = 2
            If (Ftype < 10) Then Dtype = 1
            Stype = 0
            Prm1 = ""
            Prm2 = ""
            Prm3 = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Index into ElemList of the current field, where -1 means none. SelectElem, the radio handler
    ''' and bt_del change it, and most methods index ElemList with it.
    ''' </summary>
    Public RbSelectN As Integer = -1
    ' 項目選択用ラジオボタン
    Private ElemRadio() As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' With 18 rows per column, entry 20 lands in row 2 of column 1, at point (16 + 180, 16 + 48) =
    ''' (196, 64).
    ''' </summary>
    Private SelectLineNN As Integer = 18    ' 画面選択項目数
    Private SelectLineWX As Integer = 180   ' 画面選択項目幅
    Public DispLabel As Windows.Forms.Label
    ''' <summary>
    ''' Parallel arrays filled by ElemSelectSetupCodeList_name: slot i holds the code and name shown
    ''' as combo item i.
    ''' </summary>
    Private lc_code() As Integer
    Private lc_name() As String
    ''' <summary>
    ''' Normalises a text box in place according to the current field's Ftype before it is stored.
    ''' Ftypes of 10 and above match no case, and their text is left unchanged.
    ''' </summary>
    Private Function ConvInputText(ByRef InputLabel As System.Windows.Forms.TextBox) As Boolean
        '  入力文字変換
        Select Case ElemList(RbSelectN).Ftype
            Case 1
                ' ISBN
                ' 半角、英数字変換 
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, vbNarrow), "[^0-9A-Za-z\-\+\/]", "")
            Case 2
                ' 文字列
                ' 全角変換
                InputLabel.Text = StrConv(InputLabel.Text, vbWide)
            Case 3
                ' かな
                ' 全角変換
                InputLabel.Text = StrConv(InputLabel.Text, vbWide)
            Case 4
                ' 日付
                ' 半角変換
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, vbNarrow), "[^0-9\-\ \:\/]", "")
            Case 5
                ' 数値
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, vbNarrow), "[^0-9\-]", "")
        End Select
    End Function
    ' 選択項目初期処理
    Private Sub SelectElemSetup()
        Dim ix As Integer
        Dim iy As Integer
        Dim iz As Integer
        ' Buttons are created for indexes 0 to ElemList.Length - 1 only.
        ReDim ElemRadio(ElemList.Length)
        For ix = 0 To ElemList.Length - 1
            iy = ix Mod SelectLineNN
            iz = ix \ SelectLineNN
            ElemRadio(ix) = New System.Windows.Forms.RadioButton
            ElemRadio(ix).Location = New System.Drawing.Point(16 + SelectLineWX * iz, 16 + 24 * iy)
            ElemRadio(ix).Size = New System.Drawing.Size(SelectLineWX, 24)
            ElemRadio(ix).TabIndex = ix
            ElemRadio(ix).Tag = ix
            ElemRadio(ix).Text = ElemList(ix).DName
            GroupBox1.Controls.Add(ElemRadio(ix))
            ' The handler is attached before the preselected button is checked. That check raises
            ' CheckedChanged, but its Tag equals RbSelectN, so the handler does nothing.
            AddHandler ElemRadio(ix).CheckedChanged, AddressOf RadioButton_CheckedChanged
            If ix = RbSelectN Then ElemRadio(ix).Checked = True
        Next
    End Sub
    Private Sub myBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SelectElemSetup()
    End Sub

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ' 選択処理
    Public Sub SelectElem(ByRef DspLabel As Windows.Forms.Label _
                    , ByVal w_DName As String _
                    , ByVal w_DFld As String _
                    , ByVal w_Stype As Int32 _
                    , ByVal w_DPrm1 As String _
                    , ByVal w_DPrm2 As String _
                    , ByVal w_DPrm3 As String _
                    )
        ' 項目選択へ飛ぶ
        Dim ix As Integer
        ' A linear search over every entry. If no field name matches, RbSelectN stays -1 and only
        ' DispLabel is updated below.
        RbSelectN = -1
        For ix = 0 To ElemList.Length - 1
            If ElemList(ix).FName = w_DFld Then
                RbSelectN = ix
            End If
        Next
        DispLabel = DspLabel
        If RbSelectN >= 0 Then
            ElemList(RbSelectN).Stype = w_Stype
            ElemList(RbSelectN).Prm1 = w_DPrm1
            ElemList(RbSelectN).Prm2 = w_DPrm2
            ElemList(RbSelectN).Prm3 = w_DPrm3
            ' Only free-text fields seed the text boxes here. For code and flag fields, Prm3
            ' reaches the combo as the preselected text through ElemSelectChage.
            If ElemList(RbSelectN).Ftype < 10 Then
                i_srch_tx1.Text = ElemList(RbSelectN).Prm1
                i_srch_tx2.Text = ElemList(RbSelectN).Prm2
                i_srch_tx3.Text = ElemList(RbSelectN).Prm3
            End If
            Call ElemSelectChage()
        End If
    End Sub
    ''' <summary>
    ''' Reads the current entry, so RbSelectN must be 0 or more, which is not the case after bt_del.
    ''' The Dtype out-parameter receives the Ftype, not the Dtype field.
    ''' </summary>
    Public Sub SelectElemRes( _
                    ByRef ElemName As String _
                    , ByRef Dtype As Int32 _
                    , ByRef Stype As Int32 _
                    )
        ' 項目選択へ飛ぶ
        ElemName = ElemList(RbSelectN).FName
        Dtype = ElemList(RbSelectN).Ftype
        Stype = ElemList(RbSelectN).Stype
    End Sub
    '  チェックされた要素　を表示する
    Public mode_flg As Integer = 2
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'チェックボックスからradioボタンcontrolへダウンキャストする
        Dim radio As System.Windows.Forms.RadioButton = _
        DirectCast(sender, System.Windows.Forms.RadioButton)

        'チェックされていなければ、表示しない(チェックされたラジオボタン以外のイベントをはじく）
        If Not CType(radio.Tag, Int32) = RbSelectN Then
            ' The outgoing field's inputs must be saved before RbSelectN changes, because the save
            ' indexes ElemList by it. Code and flag fields keep their combo text in Prm3 instead
            ' of the third text box.
            If Not RbSelectN < 0 Then
                ElemList(RbSelectN).Prm1 = i_srch_tx1.Text
                ElemList(RbSelectN).Prm2 = i_srch_tx2.Text
                ElemList(RbSelectN).Prm3 = i_srch_tx3.Text
                If ElemList(RbSelectN).Dtype = 2 Then
                    ElemList(RbSelectN).Prm3 = cb_sr1_1.Text
                End If
                If ElemList(RbSelectN).Dtype = 3 Then
                    ElemList(RbSelectN).Prm3 = cb_sr2_1.Text
                End If
            End If


            ' After the switch, the incoming field's saved values are put back into the text boxes
            ' and combos, so returning to a field restores what was typed.
            RbSelectN = CType(radio.Tag, Int32)
            Call ElemSelectChage()

            i_srch_tx1.Text = ElemList(RbSelectN).Prm1
            i_srch_tx2.Text = ElemList(RbSelectN).Prm2
            i_srch_tx3.Text = ElemList(RbSelectN).Prm3
            If ElemList(RbSelectN).Dtype = 2 Then
                ElemSelectSetupCodeList_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            End If
            If ElemList(RbSelectN).Dtype = 3 Then
                ElemSelectSetupCode_YN_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            End If
        End If
    End Sub

    ' 項目選択
    Private Sub Rb_srch00_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_1.CheckedChanged
        ' 範囲検索
        If Rb_srch00_1.Checked Then
            Panel001.Visible = True
            Panel002.Visible = False
            ' Stype 1 marks a range search for the current field. Checking this radio while
            ' RbSelectN is -1 would index outside ElemList.
            ElemList(RbSelectN).Stype = 1
        End If
    End Sub

    Private Sub Rb_srch00_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_2.CheckedChanged
        ' 含む検索
        If Rb_srch00_2.Checked Then
            ' Panel002 is moved onto Panel001's position so that both modes show their inputs in
            ' the same place.
            Panel002.Location = Panel001.Location
            Panel001.Visible = False
            Panel002.Visible = True
            ElemList(RbSelectN).Stype = 2
        End If
    End Sub

    ' 項目選択
    Private Sub ElemSelectChage()
        ' Shows the panel for the current field's Dtype: Panel10 for table codes, Panel20 for
        ' flags, and Panel00 with range or contains text otherwise. It also sets the IME mode for
        ' all three text boxes.
        i_ElemName.Text = ElemList(RbSelectN).DName
        If ElemList(RbSelectN).Dtype = 2 Then
            ' コードリスト選択
            Panel10.Location = Panel00.Location
            Panel00.Visible = False
            Panel10.Visible = True
            Panel20.Visible = False
            i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
            i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
            i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
            ElemSelectSetupCodeList_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
        Else
            ' YN
            If ElemList(RbSelectN).Dtype = 3 Then
                Panel20.Location = Panel00.Location
                Panel00.Visible = False
                Panel10.Visible = False
                Panel20.Visible = True
                i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                ElemSelectSetupCode_YN_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            Else
                Panel00.Visible = True
                Panel10.Visible = False
                Panel20.Visible = False
                ' Any Stype other than 1, including the initial 0, opens as contains search. Stype is
                ' set here too: an already checked radio raises no CheckedChanged.
                If ElemList(RbSelectN).Stype = 1 Then
                    Rb_srch00_1.Checked = True
                Else
                    Rb_srch00_2.Checked = True
                    ElemList(RbSelectN).Stype = 2
                End If
                ' Ftype 2 turns the IME on for Japanese text and Ftype 3 requests katakana. ISBN,
                ' date and number fields turn it off to match the half-width filtering in
                ' ConvInputText.
                Select Case ElemList(RbSelectN).Ftype
                    Case 1
                        ' ISBN
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                    Case 2
                        ' 文字列
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.[On]
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.[On]
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.[On]

                    Case 3
                        ' かな
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Katakana
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Katakana
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Katakana
                    Case 4
                        ' 日付
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                    Case 5
                        ' 数値
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                End Select
            End If
        End If
    End Sub
    ' コードリストセットアップ2
    Private Sub ElemSelectSetupCode_YN_name(ByVal CodeType As Int32, ByVal SelectName As String)
        ' コードリストへ飛ぶ

        ' 選択コードセット
        cb_sr2_1.Items.Clear()
        ' Flag lists are fixed in code, with items written as value:label. Ftypes outside this set
        ' exit before the combo is given a value or Prm3 is touched, which leaves the combo empty.
        Select Case CodeType
            Case 21
                cb_sr2_1.Items.Add("0:自館")
                cb_sr2_1.Items.Add("1:他館")
            Case 22
                cb_sr2_1.Items.Add("0:検索対象")
                cb_sr2_1.Items.Add("1:検索対象外")
            Case 23
                cb_sr2_1.Items.Add("0:消耗品")
                cb_sr2_1.Items.Add("1:備品")
            Case 24
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:点検中")
            Case 25
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:修理中")
            Case 26
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:展示中")
            Case 27
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:返却されなかった")
                cb_sr2_1.Items.Add("2:点検で見つからなかった（不明）")
            Case 28
                cb_sr2_1.Items.Add("0:有効")
                cb_sr2_1.Items.Add("1:無効")
            Case 29
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:新着中")
            Case 30
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:禁帯出")
            Case 32
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:紛失")
            Case Else
                Exit Sub
        End Select
        ' A saved value such as 1:他館 is restored as the combo text. Otherwise the first item,
        ' value 0, is chosen.
        If SelectName.Length > 0 Then
            cb_sr2_1.Text = SelectName
        Else
            cb_sr2_1.SelectedIndex = 0
        End If
        ' The combo text is written back so that Prm3 always holds the shown value, even when the
        ' first item was picked by default.
        ElemList(RbSelectN).Prm3 = cb_sr2_1.Text
    End Sub
    ' コードリストセットアップ1
    Private Sub ElemSelectSetupCodeList_name(ByVal CodeType As Int32, ByVal SelectName As String)
        ' コードリストへ飛ぶ
        Dim SelectSQL As String = ""
        Dim SelectSQL_KEKKA As String = ""
        '
        Dim Cm As Data.SqlClient.SqlCommand
        Dim w_NNmax As Integer
        Dim Cn As Data.SqlClient.SqlConnection
        '
        Dim ix_code As Integer
        Dim Rd As SqlDataReader
        ' 選択コードテーブル読込み
        cb_sr1_1.Items.Clear()
        ' Each code type maps to a count query and a data query on one table. Types 11 and 13, and
        ' likewise 12 and 14, read the same tables.
        Select Case CodeType
            Case 11
                '場所コード
                SelectSQL = "SELECT count(m05_code) FROM m05_location "
                SelectSQL_KEKKA = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 12
                '配架場所コード
                SelectSQL = "SELECT count(m31_code) FROM m31_bookshelf"
                SelectSQL_KEKKA = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 13
                '(展示)場所コード
                SelectSQL = "SELECT count(m05_code) FROM m05_location "
                SelectSQL_KEKKA = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 14
                '(展示)配架場所コード
                SelectSQL = "SELECT count(m31_code) FROM m31_bookshelf"
                SelectSQL_KEKKA = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 15
                '除籍事由
                SelectSQL = "SELECT count(m06_code) FROM m06_cause    "
                SelectSQL_KEKKA = "SELECT m06_code,m06_name FROM m06_cause     ORDER BY m06_code"
            Case 16
                '受入先
                SelectSQL = "SELECT count(m04_code) FROM m04_receive  "
                SelectSQL_KEKKA = "SELECT m04_code,m04_name FROM m04_receive   ORDER BY m04_code"
            Case 17
                '寄贈者
                SelectSQL = "SELECT count(m37_code) FROM m37_present  "
                SelectSQL_KEKKA = "SELECT m37_code,m37_name FROM m37_present   ORDER BY m37_code"
            Case 18
                '財源
                SelectSQL = "SELECT count(m03_code) FROM m03_resource "
                SelectSQL_KEKKA = "SELECT m03_code,m03_name FROM m03_resource  ORDER BY m03_code"
            Case Else
                Exit Sub
        End Select
        If SelectSQL.Length > 0 Then
            'SQL-SERVER接続文字列、DB接続オープン
            Cn = New Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Cn.Open()
            'コマンド処理
            Cm = New Data.SqlClient.SqlCommand(SelectSQL, Cn)
            Rd = Cm.ExecuteReader()
            If Rd.Read Then
                ' The row count from the first query sizes the arrays, and an empty result gives
                ' 0.
                w_NNmax = Rd.GetSqlInt32(0).Value
            Else
                w_NNmax = 0
            End If
            Rd.Close()
            Cm.Dispose()
            ' ReDim takes an upper bound, so a count of 4 yields slots 0 to 4, one more than the
            ' count.
            ReDim lc_code(w_NNmax)
            ReDim lc_name(w_NNmax)
            '
            ix_code = 0
            ' Type 15 gets an extra first entry with code -1, shown as -1:通常. The limit is raised
            ' by one to use the spare slot, so with a count of 4 the sentinel takes slot 0 and
            ' rows take slots 1 to 4.
            If CodeType = 15 Then
                w_NNmax = w_NNmax + 1
                lc_code(ix_code) = -1
                lc_name(ix_code) = "通常"
                ix_code = ix_code + 1
            End If
            ' True only when the type 15 sentinel was added, so that it becomes the first combo
            ' item.
            If ix_code > 0 Then
                cb_sr1_1.Items.Add(lc_code(ix_code - 1).ToString & ":" & lc_name(ix_code - 1))
            End If
            '
            Cm = New Data.SqlClient.SqlCommand(SelectSQL_KEKKA, Cn)
            Rd = Cm.ExecuteReader()
            Do While Rd.Read
                ' Rows beyond the limit set by the count are read but not stored, which keeps the
                ' indexes inside the arrays. The code column is read as a 16-bit integer.
                If ix_code < w_NNmax Then
                    lc_code(ix_code) = Rd.GetSqlInt16(0).Value
                    lc_name(ix_code) = Rd.GetSqlString(1).Value
                    cb_sr1_1.Items.Add(lc_code(ix_code).ToString & ":" & lc_name(ix_code))
                    ix_code = ix_code + 1
                End If
            Loop
            Cn.Close()
            Cn.Dispose()
        End If
        '
        ' 選択コードセット
        If SelectName.Length > 0 Then
            cb_sr1_1.Text = SelectName
        ElseIf cb_sr1_1.Items.Count > 0 Then
            cb_sr1_1.SelectedIndex = 0
        End If
        ElemList(RbSelectN).Prm3 = cb_sr1_1.Text
    End Sub
    ''' <summary>
    ''' Does nothing when no field is selected. Otherwise it cleans up the three text boxes, stores
    ''' them in the current entry and closes the form with mode_flg 1.
    ''' </summary>
    Private Sub bt_set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_set.Click
        ' 設定ボタン
        If RbSelectN < 0 Then Exit Sub
        '　入力文字変換 
        mode_flg = 1
        ConvInputText(i_srch_tx1)
        ConvInputText(i_srch_tx2)
        ConvInputText(i_srch_tx3)

        ElemList(RbSelectN).Prm1 = i_srch_tx1.Text
        ElemList(RbSelectN).Prm2 = i_srch_tx2.Text
        ElemList(RbSelectN).Prm3 = i_srch_tx3.Text
        '
        If ElemList(RbSelectN).Dtype = 2 Then
            ' Stype 3 marks a code or flag match. Prm3 is then taken from the visible combo,
            ' replacing the third text box value stored just above.
            ElemList(RbSelectN).Stype = 3
            ElemList(RbSelectN).Prm3 = cb_sr1_1.Text
        End If
        If ElemList(RbSelectN).Dtype = 3 Then
            ElemList(RbSelectN).Stype = 3
            ElemList(RbSelectN).Prm3 = cb_sr2_1.Text
        End If
        Me.Close()
    End Sub

    Private Sub bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_can.Click
        ' 中止ボタン
        mode_flg = 2
        ' Values saved into ElemList by earlier field switches remain, and only mode_flg tells the
        ' caller to disregard them.
        Me.Close()
    End Sub

    Private Sub bt_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del.Click
        mode_flg = 3
        ' Clearing the index leaves no current field, so the caller must not call SelectElemRes
        ' after a delete.
        RbSelectN = -1
        Me.Close()
    End Sub

End Class
