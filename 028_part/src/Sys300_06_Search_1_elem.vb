' Dialog that lets the user pick one of 48 searchable book and holding fields and enter search
' criteria for it, then hands the choice back through public fields. A caller can preselect a
' field with SelectElem before the form is shown. Load builds one radio button per list entry, and
' switching radios saves the old entry's inputs into ElemList and restores the new entry's.
' ElemSelectChage shows one of three input panels by the entry's Dtype and fills a combo either
' from fixed flag values or from master tables in SQL Server. The set, cancel and delete buttons
' record 1, 2 or 3 in mode_flg before closing, and the caller then reads mode_flg, RbSelectN and
' ElemList or SelectElemRes.
Imports System.Data.SqlClient

Partial Public Class Sys300_06_Search_1_elem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One searchable field: DName is the caption shown on its radio and label, FName is the key
    ''' that SelectElem matches and SelectElemRes returns, and Prm1 to Prm3 hold the values entered
    ''' for it.
    ''' </summary>
    Public Structure Elem1
        Dim DName As String
        Dim FName As String
        ''' <summary>
        ''' Ftype below 10 is free text with per-kind normalisation, 11 to 18 is a code picked from
        ''' a master table, and 21 to 32 is a fixed flag value.
        ''' </summary>
        Dim Ftype As Integer
        Dim Dtype As Integer
        ''' <summary>
        ''' Stype is 0 until set, becomes 1 or 2 from the match-type radios, and becomes 3 when
        ''' bt_set_Click stores a code or flag choice.
        ''' </summary>
        Dim Stype As Integer
        Dim Prm1 As String
        Dim Prm2 As String
        Dim Prm3 As String
        ''ftype:1:IＳＢＮ  2;女 4;日付 5;数値
        Public Sub New(ByVal w_Name As String, ByVal w_Fname As String, ByVal w_Ftype As Integer)
            DName = w_Name
            FName = w_Fname
            Ftype = w_Ftype
            Dtype = 0 '0:地 1:コード 2;ｽｲｯﾁ
            ' The three tests run from the widest bound to the narrowest, so the smallest matching
            ' bound wins: Ftype 5 ends as 1, 12 as 2, 27 as 3, and 50 or more keeps 0.
            If Ftype < 50 Then Dtype = 3
            If Ftype < 20 Then Dtype = 2
            If Ftype < 10 Then Dtype = 1
            Stype = 0  '1:左合致　2;中間一致
            Prm1 = ""
            Prm2 = ""
            Prm3 = ""
        End Sub
    End Structure

    ''４８個のエレメントを保存
    Public RbSelectN As Integer = -1
    ''' <summary>
    ''' Instance field, so each form starts from these defaults, and entries keep their Stype and
    ''' Prm values only for this form's life. Radio Tag values and RbSelectN index this array, and
    ''' RbSelectN = -1 means no entry is chosen.
    ''' </summary>
    Public ElemList() As Elem1 = New Elem1() { _
        New Elem1("ＩＳＢＮ", "m30_isbn_inp", 1), _
        New Elem1("書名", "j23_bname", 2), _
        New Elem1("第２書名ヨミ", "j23_bnamey2", 3), _
        New Elem1("副書名", "j23_fname", 2), _
        New Elem1("双書名", "j23_nname", 2), _
        New Elem1("下位の双書名", "j23_nname2", 2), _
        New Elem1("内容注記", "j23_cnote", 2), _
        New Elem1("個人件名標目", "j23_keyword", 2), _
        New Elem1("原書名", "j23_onamey", 2), _
        New Elem1("一般注記", "j23_note", 2), _
        New Elem1("出版社", "j23_pname", 2), _
        New Elem1("発売者", "j23_sname", 2), _
        New Elem1("出版年月日", "j23_pdate", 4), _
        New Elem1("巻次", "j23_volume", 2), _
        New Elem1("定価", "j23_price", 5), _
        New Elem1("蔵書名", "j23_rname", 2), _
        New Elem1("実ページ数", "j23_rpage", 5), _
        New Elem1("著者", "m24_m25_name", 2), _
        New Elem1("キーワード", "m20_name", 2), _
        New Elem1("ＫＳＮＯ", "m30_j23_ksno_code", 1), _
        New Elem1("所蔵フラグ", "m30_ownflg", 21), _
        New Elem1("非公開フラグ", "m30_closeflg", 22), _
        New Elem1("備品フラグ", "m30_furnishingsflg", 23), _
        New Elem1("財源", "m30_m03_code", 18), _
        New Elem1("受入先", "m30_m04_code", 16), _
        New Elem1("寄贈者", "m30_m37_code", 17), _
        New Elem1("場所コード", "m30_m05_code", 11), _
        New Elem1("配架場所コード", "m30_m31_code", 12), _
        New Elem1("NDC分類", "m30_ndc", 1), _
        New Elem1("購入価格", "m30_price", 5), _
        New Elem1("備品番号", "m30_furnishings", 2), _
        New Elem1("版表示", "m30_version", 2), _
        New Elem1("巻記号", "m30_volmarc", 2), _
        New Elem1("備考", "m30_info", 2), _
        New Elem1("新着中フラグ", "m30_newbook", 29), _
        New Elem1("禁帯出フラグ", "m30_stopflg", 30), _
        New Elem1("点検フラグ", "m30_checkflg", 24), _
        New Elem1("修理フラグ", "m30_repairflg", 25), _
        New Elem1("展示フラグ", "m30_exhibitionflg", 26), _
        New Elem1("不明フラグ", "m30_unknownflg", 27), _
        New Elem1("紛失フラグ", "m30_lossflg", 32), _
        New Elem1("有効フラグ", "m30_valid", 28), _
        New Elem1("最終不明年月日", "m30_unknownday", 4), _
        New Elem1("除籍事由コード", "m30_remove", 15), _
        New Elem1("除籍年月日", "m30_removeday", 4), _
        New Elem1("(展示)場所コード", "m30_exhibit_m05_cd", 13), _
        New Elem1("(展示)展示場所コード", "m30_exhibit_m31_cd", 14), _
        New Elem1("最終点検日", "m30_checkday", 4)}
    ''2-06.11.20 SQLSRV ADD START
    Dim lc_code() As Integer
    ''' <summary>
    ''' lc_code and lc_name are resized on each code-list load to the row count plus one and hold
    ''' the codes listed in cb_sr1_1.
    ''' </summary>
    Dim lc_name() As String
    ''' <summary>
    ''' One radio per ElemList entry, created in SelectElemSetup.
    ''' </summary>
    Dim ElemRadio() As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Radios per column; SelectElemSetup starts a new column after this many.
    ''' </summary>
    Dim SelectLineNN As Integer = 18
    ''' <summary>
    ''' Column width in pixels, also used as the radio width.
    ''' </summary>
    Dim SelectLineWX As Integer = 180
    ''' <summary>
    ''' Result for the caller: 1 for set, 2 for cancel, 3 for delete. Because it starts at 2,
    ''' closing the window any other way reads as cancel.
    ''' </summary>
    Public mode_flg As Integer = 2
    '2-06.11.20 SQLSRV ADD END

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Public DispLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Preselects the entry whose FName equals w_DFld and restores its search type and values. Call
    ''' it before the form is shown, so that SelectElemSetup checks its radio on load. An unknown
    ''' field leaves RbSelectN at -1. Text boxes are filled only for text kinds (Ftype below 10);
    ''' for code and flag kinds, Prm3 reaches the combo through ElemSelectChage.
    ''' </summary>
    Sub SelectElem(ByRef DspLabel As System.Windows.Forms.Label, ByVal w_DName As String, ByVal w_DFld As String, ByVal w_Stype As Integer, ByVal w_DPrm1 As String, ByVal w_DPrm2 As String, ByVal w_DPrm3 As String)
        Dim i As Integer

        RbSelectN = -1
        For i = 0 To ElemList.Length - 1
            ' There is no Exit For, so if two entries shared an FName, the last one would win.
            If ElemList(i).FName = w_DFld Then RbSelectN = i
        Next
        DispLabel = DspLabel
        If RbSelectN >= 0 Then
            ' Array elements are variables, so these assignments change the stored structure in
            ' place.
            ElemList(RbSelectN).Stype = w_Stype
            ElemList(RbSelectN).Prm1 = w_DPrm1
            ElemList(RbSelectN).Prm2 = w_DPrm2
            ElemList(RbSelectN).Prm3 = w_DPrm3
            If ElemList(RbSelectN).Ftype < 10 Then
                i_srch_tx1.Text = ElemList(RbSelectN).Prm1
                i_srch_tx2.Text = ElemList(RbSelectN).Prm2
                i_srch_tx3.Text = ElemList(RbSelectN).Prm3
            End If
            Call ElemSelectChage()
        End If

    End Sub
    ''' <summary>
    ''' Returns the chosen FName and, through the Dtype parameter, the entry's Ftype; Stype is not
    ''' assigned. RbSelectN must be 0 or more, so check mode_flg first: after delete it is -1 and
    ''' the index would raise.
    ''' </summary>
    Sub SelectElemRes(ByRef ElemName As String, ByRef Dtype As Integer, ByRef Stype As Integer)

        ElemName = ElemList(RbSelectN).FName
        Dtype = ElemList(RbSelectN).Ftype

    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SwNo As Integer

        Dim RButton As RadioButton
        RButton = DirectCast(sender, System.Windows.Forms.RadioButton)

        ' Tag holds the list index set in SelectElemSetup. The event fires for the button being
        ' cleared as well as the one being set. When Tag equals RbSelectN the handler does
        ' nothing, which also covers the Checked set during SelectElemSetup.
        SwNo = RButton.Tag
        If SwNo <> RbSelectN Then
            ' Save the outgoing entry's inputs first so that returning to it restores them; for
            ' code and flag kinds, the combo text replaces the third text box.
            If RbSelectN >= 0 Then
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
            RbSelectN = SwNo
            ' ElemSelectChage runs before the text boxes are refilled, so the Prm3 written back by
            ' the combo setup is what reaches i_srch_tx3.
            Call ElemSelectChage()
            i_srch_tx1.Text = ElemList(RbSelectN).Prm1
            i_srch_tx2.Text = ElemList(RbSelectN).Prm2
            i_srch_tx3.Text = ElemList(RbSelectN).Prm3
            If ElemList(RbSelectN).Dtype = 2 Then
                Call ElemSelectSetupCodeList_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            End If
            If ElemList(RbSelectN).Dtype = 3 Then
                Call ElemSelectSetupCode_YN_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Match-type radios for text kinds. Both index ElemList with RbSelectN, so a selected entry
    ''' must exist whenever either of them fires.
    ''' </summary>
    Private Sub Rb_srch00_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_1.CheckedChanged

        If Rb_srch00_1.Checked = True Then
            Panel001.Visible = True
            Panel002.Visible = False
            ElemList(RbSelectN).Stype = 1
        End If

    End Sub

    Private Sub Rb_srch00_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_2.CheckedChanged

        If Rb_srch00_2.Checked = True Then
            ' Panel002 is moved onto Panel001's position so the two panels swap in the same place.
            Panel002.Location = Panel001.Location
            Panel001.Visible = False
            Panel002.Visible = True
            ElemList(RbSelectN).Stype = 2
        End If

    End Sub
    ''' <summary>
    ''' Shows the input panel for the current entry: Panel10 with the master-code combo for Dtype 2,
    ''' Panel20 with the flag combo for Dtype 3, and otherwise Panel00 with the text boxes. Panel10
    ''' and Panel20 are moved onto Panel00's position so that all three panels share one spot.
    ''' </summary>
    Private Sub ElemSelectChage()
        i_ElemName.Text = ElemList(RbSelectN).DName
        If ElemList(RbSelectN).Dtype = 2 Then
            '        コード入力ボタン　必要
            Panel10.Location = Panel00.Location
            Panel00.Visible = False
            Panel10.Visible = True
            Panel20.Visible = False
            i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
            i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
            i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
            Call ElemSelectSetupCodeList_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
        Else
            If ElemList(RbSelectN).Dtype = 3 Then
                '        コード入力ボタン　必要
                Panel20.Location = Panel00.Location
                Panel00.Visible = False
                Panel10.Visible = False
                Panel20.Visible = True
                i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                Call ElemSelectSetupCode_YN_name(ElemList(RbSelectN).Ftype, ElemList(RbSelectN).Prm3)
            Else
                Panel00.Visible = True
                Panel10.Visible = False
                Panel20.Visible = False
                ' Stype 0, the default for a fresh field, takes the contains branch. Stype is set here
                ' too: an already checked radio raises no CheckedChanged.
                If ElemList(RbSelectN).Stype = 1 Then
                    Rb_srch00_1.Checked = True
                Else
                    Rb_srch00_2.Checked = True
                    ElemList(RbSelectN).Stype = 2
                End If
                ' IME per text kind: on for ordinary text, katakana for the reading field, and off
                ' for ISBN, dates and numbers. These match the characters ConvInputText keeps when
                ' the values are set.
                Select Case ElemList(RbSelectN).Ftype
                    Case 1 'IＳＢＮ
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                    Case 2 '文字列
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.On
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.On
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.On
                    Case 3 '全角文字列　かな
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Katakana
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Katakana
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Katakana
                    Case 4 '日付
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                    Case 5 '数値
                        i_srch_tx1.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx2.ImeMode = Windows.Forms.ImeMode.Off
                        i_srch_tx3.ImeMode = Windows.Forms.ImeMode.Off
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills cb_sr2_1 with fixed value:label pairs for flag kinds 21 to 30 and 32; any other code
    ''' returns with the combo empty and Prm3 untouched. A non-empty SelectName is put in as the
    ''' combo text, otherwise the first item is chosen. For example, Ftype 27 with an empty Prm3
    ''' selects 0:通常 out of three items. The result is written back to the current entry's Prm3.
    ''' </summary>
    Private Sub ElemSelectSetupCode_YN_name(ByVal CodeType As Integer, ByVal SelectName As String)

        cb_sr2_1.Items.Clear()
        Select Case CodeType
            Case 21 '所蔵フラグ
                cb_sr2_1.Items.Add("0:自館")
                cb_sr2_1.Items.Add("1:他館")
            Case 22 '非公開フラグ
                cb_sr2_1.Items.Add("0:検索対象")
                cb_sr2_1.Items.Add("1:検索対象外")
            Case 23 '備品フラグ
                cb_sr2_1.Items.Add("0:消耗品")
                cb_sr2_1.Items.Add("1:備品")
            Case 24 '点検フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:点検中")
            Case 25 '修理フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:修理中")
            Case 26 '展示フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:展示中")
            Case 27 '不明フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:返却されなかった")
                cb_sr2_1.Items.Add("2:点検で見つからなかった（不明）")
            Case 28 '有効フラグ
                cb_sr2_1.Items.Add("0:有効")
                cb_sr2_1.Items.Add("1:無効")
            Case 29 '新着中フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:新着中")
            Case 30 '禁帯出
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:禁帯出")
            Case 32 '紛失フラグ
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:紛失")
            Case Else
                Exit Sub
        End Select
        If SelectName.Length > 0 Then
            cb_sr2_1.Text = SelectName
        Else
            cb_sr2_1.SelectedIndex = 0
        End If
        ElemList(RbSelectN).Prm3 = cb_sr2_1.Text
    End Sub

    ''' <summary>
    ''' Fills cb_sr1_1 for code kinds 11 to 18 by reading the master table's row count, sizing
    ''' lc_code and lc_name, and then reading code and name in code order. Kinds 13 and 14 read the
    ''' same tables as 11 and 12. Each call opens and closes its own connection.
    ''' </summary>
    Private Sub ElemSelectSetupCodeList_name(ByVal CodeType As Integer, ByVal SelectName As String)
        ''''''''2-06.11.20 SQLSRV ADD START
        Dim ciCmd As SqlCommand
        Dim i, i_max As Integer
        Dim dr As SqlDataReader
        Dim strSQL As String = ""
        Dim strSQL2 As String = ""

        cb_sr1_1.Items.Clear()
        Select Case CodeType
            Case 11 '場所コード
                strSQL = "SELECT count(m05_code) FROM m05_location "
                strSQL2 = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 12 '配架場所コード
                strSQL = "SELECT count(m31_code) FROM m31_bookshelf"
                strSQL2 = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 13 '(展示)場所コード
                strSQL = "SELECT count(m05_code) FROM m05_location "
                strSQL2 = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 14 '(展示)展示場所コード
                strSQL = "SELECT count(m31_code) FROM m31_bookshelf"
                strSQL2 = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 15 '除籍事由コード
                strSQL = "SELECT count(m06_code) FROM m06_cause    "
                strSQL2 = "SELECT m06_code,m06_name FROM m06_cause     ORDER BY m06_code"
            Case 16 '受入先
                strSQL = "SELECT count(m04_code) FROM m04_receive  "
                strSQL2 = "SELECT m04_code,m04_name FROM m04_receive   ORDER BY m04_code"
            Case 17 '寄贈者
                strSQL = "SELECT count(m37_code) FROM m37_present  "
                strSQL2 = "SELECT m37_code,m37_name FROM m37_present   ORDER BY m37_code"
            Case 18 '財源
                strSQL = "SELECT count(m03_code) FROM m03_resource "
                strSQL2 = "SELECT m03_code,m03_name FROM m03_resource  ORDER BY m03_code"
            Case Else
                Exit Sub
        End Select

        If strSQL.Length > 0 Then
            Dim cdb As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            cdb.Open()

            ciCmd = New SqlCommand(strSQL, cdb)
            ' The count sizes the arrays; if no row comes back, i_max stays 0.
            dr = ciCmd.ExecuteReader
            If dr.Read = True Then
                i_max = dr.GetSqlInt32(0).Value
            Else
                i_max = 0
            End If
            dr.Close()
            ciCmd.Dispose()
            ' ReDim takes the upper bound, so each array gets i_max + 1 slots.
            ReDim lc_code(i_max)
            ReDim lc_name(i_max)
            i = 0

            ' The removal-reason kind (15) gets an extra first entry, -1:通常, and i_max is raised
            ' so that all counted rows still fit. With 5 rows, slot 0 holds -1 and slots 1 to 5
            ' hold the rows, six items in all.
            If CodeType = 15 Then
                i_max += 1
                lc_code(i) = -1
                lc_name(i) = "通常"
                i += 1
            End If

            ' True only after the extra entry above, so only kind 15 lists it first.
            If i > 0 Then cb_sr1_1.Items.Add(lc_code(i - 1).ToString & ":" & lc_name(i - 1))

            ciCmd = New SqlCommand(strSQL2, cdb)
            dr = ciCmd.ExecuteReader
            While dr.Read = True
                ' Rows beyond the counted number are read but skipped, which keeps writes inside
                ' the arrays if the table grew between the two queries.
                If i < i_max Then
                    ' The code column is read as a 16-bit value and the count as a 32-bit value,
                    ' so the column types must match these or the reader raises.
                    lc_code(i) = dr.GetSqlInt16(0).Value
                    lc_name(i) = dr.GetSqlString(1).Value
                    cb_sr1_1.Items.Add(lc_code(i).ToString & ":" & lc_name(i))
                    i += 1
                End If
            End While

            cdb.Close()
            cdb.Dispose()

        End If

        ' Same restore rule as the flag combo. An empty table leaves nothing selected, and Prm3
        ' gets the empty combo text.
        If SelectName.Length > 0 Then
            cb_sr1_1.Text = SelectName
        ElseIf cb_sr1_1.Items.Count > 0 Then
            cb_sr1_1.SelectedIndex = 0
        End If
        ElemList(RbSelectN).Prm3 = cb_sr1_1.Text
        ''''''''2-06.11.20 SQLSRV ADD END
    End Sub

    ''' <summary>
    ''' Normalises a text box in place by the current entry's Ftype before bt_set_Click stores it;
    ''' kinds 10 and above are left as typed. ISBN, date and number inputs are narrowed and then
    ''' stripped to allowed characters, so ISBN input '978 4-10' becomes '9784-10'. String kinds are
    ''' widened.
    ''' </summary>
    Private Function ConvInputText(ByRef InputLabel As TextBox) As Boolean
        Select Case ElemList(RbSelectN).Ftype
            Case 1 'IＳＢＮ
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9A-Za-z\-\+\/]", "")
            Case 2 '文字列
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 3 '全角文字列　かな
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 4 '日付
                ' Dates keep digits, '-', space, ':' and '/'.
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-\ \:\/]", "")
            Case 5 '数値
                ' Numbers keep only digits and '-': '１，２００' narrows to '1,200' and ends as '1200'.
                InputLabel.Text = System.Text.RegularExpressions.Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-]", "")
        End Select

    End Function

    '項目表示部分設定
    Private Sub SelectElemSetup()
        ''2-06.11.15
        Dim i, i_x, i_y As Integer

        ' One slot more than needed; only indexes 0 to Length - 1 get buttons.
        ReDim ElemRadio(ElemList.Length)

        For i = 0 To ElemList.Length - 1
            ' Column-major layout: index 20 gives row 20 Mod 18 = 2 and column 1, so it is placed
            ' at (16 + 180, 16 + 48) = (196, 64).
            i_x = i Mod SelectLineNN
            i_y = i \ SelectLineNN
            ElemRadio(i) = New System.Windows.Forms.RadioButton
            ElemRadio(i).Location = New System.Drawing.Point(16 + SelectLineWX * i_y, 16 + 24 * i_x)
            ElemRadio(i).Size = New System.Drawing.Size(SelectLineWX, 24)
            ElemRadio(i).TabIndex = i
            ElemRadio(i).Tag = i
            ElemRadio(i).Text = ElemList(i).DName
            GroupBox1.Controls.Add(ElemRadio(i))
            ' The handler is attached before Checked is set, so the preselected radio raises it;
            ' with its Tag equal to RbSelectN, it does nothing.
            AddHandler ElemRadio(i).CheckedChanged, AddressOf RadioButton_CheckedChanged
            If i = RbSelectN Then ElemRadio(i).Checked = True
        Next

    End Sub

    Private Sub Sys300_06_Search_1_elem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Radios are built here rather than in New, so a SelectElem call made between construction
        ' and showing decides which radio starts checked.
        Call SelectElemSetup()
    End Sub

    Private Sub bt_set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_set.Click

        ' With nothing chosen, the button does nothing and the form stays open.
        If RbSelectN < 0 Then Exit Sub
        mode_flg = 1
        ' Inputs are normalised before they are copied into the entry.
        Call ConvInputText(i_srch_tx1)
        Call ConvInputText(i_srch_tx2)
        Call ConvInputText(i_srch_tx3)
        ElemList(RbSelectN).Prm1 = i_srch_tx1.Text
        ElemList(RbSelectN).Prm2 = i_srch_tx2.Text
        ElemList(RbSelectN).Prm3 = i_srch_tx3.Text
        ' Code and flag kinds get Stype 3 and take Prm3 from their combo instead of the text box.
        If ElemList(RbSelectN).Dtype = 2 Then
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
        ' Cancel leaves ElemList and RbSelectN as they are, including inputs saved while switching
        ' radios.
        mode_flg = 2
        Me.Close()
    End Sub

    Private Sub bt_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del.Click
        ' Delete clears the selection, but the entries' saved values stay in ElemList.
        mode_flg = 3
        RbSelectN = -1
        Me.Close()
    End Sub
End Class
