' Lets the user pick one search field from a fixed catalogue of book and holding columns and enter
' a condition for it, in a dialog form. A caller first calls SelectElem with the current field,
' search type and parameters, then shows the form, and after it closes reads mode_flg and the
' public D fields or calls SelectElemRes. On Load one radio button is built per catalogue entry.
' Checking a button goes through ElemSelectChage, whose Ftype range picks one of three inputs:
' free text boxes, a code list read from the database, or a fixed 0/1 list. The set, cancel and
' delete buttons each record a result code and close the form.
Imports JboxV5R2_Lib.SystemConst
Imports System.Data.SqlClient
Imports System.text.RegularExpressions

Public Class Sys300_06_Search_1_elem
    Inherits System.Windows.Forms.Form

    Public DispLabel As Label
    Public DName As String
    Public DFld As String
    ''' <summary>
    ''' Search type: 1 or 2 from the Rb_srch00 radio buttons, forced to 3 when a code-list or flag
    ''' field is set, and 0 after delete; SelectElemRes hands it back.
    ''' </summary>
    Public Stype As Integer
    Public Ftype As Integer
    Public DPrm1 As String
    ''' <summary>
    ''' Numeric code of the chosen list or flag item, taken either from lc_code or from the item's
    ''' first character; reset to 0 whenever the selected field changes.
    ''' </summary>
    Public DPrm1CD As Integer
    Public DPrm2 As String
    ''' <summary>
    ''' On entry also the combo text to preselect for code and flag fields; on set it holds the
    ''' third text box or the chosen combo line.
    ''' </summary>
    Public DPrm3 As String
    ''' <summary>
    ''' Parallel arrays filled by ElemSelectSetupCodeList; index i matches item i of cb_sr1_1, which
    ''' is how bt_set_Click maps SelectedIndex back to a code.
    ''' </summary>
    Private lc_code() As Integer
    Private lc_name() As String

    ''' <summary>
    ''' Display name, column name and Ftype per field; the Ftype range picks the input style: below
    ''' 10 free text (1 alphanumeric, 2 text, 3 katakana, 4 digits with separators, 5 number), 10 to
    ''' 19 a database code list, 20 to 49 a fixed 0/1 choice. Each entry's index is also its radio
    ''' button's Tag.
    ''' </summary>
    Dim ElemList() As Elem1 = { _
      New Elem1("ＩＳＢＮ", "m23_isbn", 1), _
      New Elem1("書名", "m23_bname", 2), _
      New Elem1("第２書名ヨミ", "m23_bnamey2", 3), _
      New Elem1("副書名", "m23_fname", 2), _
      New Elem1("双書名", "m23_nname", 2), _
      New Elem1("下位の双書名", "m23_nname2", 2), _
      New Elem1("内容注記", "m23_cnote", 2), _
      New Elem1("個人件名標目", "m23_keyword", 2), _
      New Elem1("原書名", "m23_onamey", 2), _
      New Elem1("一般注記", "m23_note", 2), _
      New Elem1("出版社", "m23_pname", 2), _
      New Elem1("発売者", "m23_sname", 2), _
      New Elem1("出版年月日", "m23_pdate", 4), _
      New Elem1("巻次", "m23_volume", 2), _
      New Elem1("定価", "m23_price", 5), _
      New Elem1("蔵書名", "m23_rname", 2), _
      New Elem1("実ページ数", "m23_rpage", 5), _
      New Elem1("著者", "m24_m25_name", 2), _
      New Elem1("著者", "m27_wname", 2), _
      New Elem1("キーワード", "m20_name", 2), _
      New Elem1("ＫＳＮＯ", "m30_m23_code", 1), _
      New Elem1("所蔵フラグ", "m30_ownflg", 21), _
      New Elem1("非公開フラグ", "m30_closeflg", 22), _
      New Elem1("備品フラグ", "m30_furnishingsflg", 23), _
      New Elem1("受入先", "m30_m04_code", 16), _
      New Elem1("寄贈者", "m30_m37_code", 17), _
      New Elem1("場所コード", "m30_m05_code", 11), _
      New Elem1("配架場所コード", "m30_m31_code", 12), _
      New Elem1("NDC分類", "m30_ndc", 1), _
      New Elem1("購入価格", "m30_price", 5), _
      New Elem1("備品番号", "m30_furnishings", 2), _
      New Elem1("出版年月日", "m30_pdate", 4), _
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
      New Elem1("除籍フラグ", "m30_remove", 31), _
      New Elem1("除籍事由コード", "m30_remove", 15), _
      New Elem1("除籍年月日", "m30_removeday", 4), _
      New Elem1("(展示)場所コード", "m30_exhibit_m05_cd", 13), _
      New Elem1("(展示)展示場所コード", "m30_exhibit_m31_cd", 14), _
      New Elem1("最終点検日", "m30_checkday", 4)}

    Dim ElemRadio() As RadioButton
    ''' <summary>
    ''' Index preselected by SelectElem and checked when the radio buttons are built; -1 leaves none
    ''' checked.
    ''' </summary>
    Dim RbSelectN1 As Integer = -1
    ''' <summary>
    ''' Index of the field currently selected; stays -1 until a radio button is checked, which
    ''' bt_set_Click treats as nothing to set.
    ''' </summary>
    Dim RbSelectN As Integer = -1
    ''' <summary>
    ''' Search type passed to SelectElem; decides which Rb_srch00 button is checked each time a
    ''' free-text field is selected.
    ''' </summary>
    Dim RbSelectS As Integer = -1
    ''' <summary>
    ''' Radio button grid: 18 rows per column, columns 180 pixels wide.
    ''' </summary>
    Dim SelectLineNN As Integer = 18
    Dim SelectLineWX As Integer = 180
    ''' <summary>
    ''' Result read by the caller after Close: 1 set, 2 cancel, 3 delete; since 2 is the default,
    ''' closing the form any other way also reads as cancel.
    ''' </summary>
    Public mode_flg As Integer = 2

    Public Structure Elem1
        Public Name As String
        Public Fname As String
        Public Ftype As Integer
        Public Sub New(ByVal w_Name As String, ByVal w_Fname As String, ByVal w_Ftype As Integer)
            Name = w_Name
            Fname = w_Fname
            Ftype = w_Ftype
        End Sub
    End Structure

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ' 検索項目設定 
    Public Sub SelectElem(ByRef DspLabel As System.Windows.Forms.Label, ByVal w_DName As String, ByVal w_DFld As String, _
                            ByVal w_Stype As Integer, ByVal w_DPrm1 As String, ByVal w_DPrm2 As String, ByVal w_DPrm3 As String)
        Dim i As Integer
        ' The loop never stops early, so when two entries share a column the later one wins:
        ' m30_remove matches indices 44 and 45 and resolves to 45, the removal-reason code list.
        For i = 0 To ElemList.Length - 1
            If ElemList(i).Fname = w_DFld Then
                RbSelectN1 = i
            End If
        Next i
        ' This must run before the form loads, because SelectElemSetup reads RbSelectN1 while
        ' building the buttons.
        DispLabel = DspLabel
        DName = w_DName
        DFld = w_DFld
        Stype = w_Stype
        RbSelectS = w_Stype
        DPrm1 = w_DPrm1
        DPrm2 = w_DPrm2
        DPrm3 = w_DPrm3
    End Sub

    Public Sub SelectElemRes(ByRef ElemName As String, ByRef Dtype As Integer, ByRef Stype As Integer)
        ' Reads the current selection, so a field must have been chosen first; Dtype receives the
        ' entry's Ftype.
        ElemName = ElemList(RbSelectN).Fname
        Dtype = ElemList(RbSelectN).Ftype
        Stype = Me.Stype
    End Sub

    ''' <summary>
    ''' Shared handler for every generated radio button; Tag carries the catalogue index. The inputs
    ''' are cleared on every event, so switching fields never carries an old value over.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim wRd As RadioButton = CType(sender, RadioButton)
        Call Me.ElemSelectChage(wRd.Tag)
        Me.i_srch_tx1.Text = ""
        Me.DPrm1CD = 0
        Me.i_srch_tx2.Text = ""
        Me.i_srch_tx3.Text = ""
    End Sub

    ''' <summary>
    ''' Each search type shows its own panel; Panel002 is moved onto Panel001's spot so both occupy
    ''' the same place.
    ''' </summary>
    Private Sub Rb_srch00_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_1.CheckedChanged
        If Me.Rb_srch00_1.Checked = True Then
            Me.Panel001.Visible = True
            Me.Panel002.Visible = False
            Me.Stype = 1
        End If
    End Sub

    Private Sub Rb_srch00_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rb_srch00_2.CheckedChanged
        If Me.Rb_srch00_2.Checked = True Then
            Me.Panel002.Location = Me.Panel001.Location
            Me.Panel001.Visible = False
            Me.Panel002.Visible = True
            Me.Stype = 2
        End If
    End Sub

    Private Sub ElemSelectChage(ByVal SelN As Integer)
        ' A repeated call with the current index returns here, so the panels and combos are not
        ' rebuilt.
        If RbSelectN = SelN Then Exit Sub
        RbSelectN = SelN
        Me.i_ElemName.Text = ElemList(RbSelectN).Name
        ' Free-text fields: restore the search-type button from RbSelectS and set the IME per
        ' Ftype, so Japanese input is on only for text and katakana.
        If ElemList(RbSelectN).Ftype < 10 Then
            Me.Panel00.Visible = True
            Me.Panel10.Visible = False
            Me.Panel20.Visible = False
            If RbSelectS = 1 Then Rb_srch00_1.Checked = True Else Rb_srch00_2.Checked = True
            Select Case ElemList(RbSelectN).Ftype
                Case 1 '英数
                    Me.i_srch_tx1.ImeMode = ImeMode.Off
                    Me.i_srch_tx2.ImeMode = ImeMode.Off
                    Me.i_srch_tx3.ImeMode = ImeMode.Off
                Case 2 '文字
                    Me.i_srch_tx1.ImeMode = ImeMode.On
                    Me.i_srch_tx2.ImeMode = ImeMode.On
                    Me.i_srch_tx3.ImeMode = ImeMode.On
                Case 3 'カタカナ
                    Me.i_srch_tx1.ImeMode = ImeMode.Katakana
                    Me.i_srch_tx2.ImeMode = ImeMode.Katakana
                    Me.i_srch_tx3.ImeMode = ImeMode.Katakana
                Case 4
                    Me.i_srch_tx1.ImeMode = ImeMode.Off
                    Me.i_srch_tx2.ImeMode = ImeMode.Off
                    Me.i_srch_tx3.ImeMode = ImeMode.Off
                Case 5
                    Me.i_srch_tx1.ImeMode = ImeMode.Off
                    Me.i_srch_tx2.ImeMode = ImeMode.Off
                    Me.i_srch_tx3.ImeMode = ImeMode.Off
            End Select
        ElseIf ElemList(RbSelectN).Ftype < 20 Then
            ' Code-list fields: Panel10 takes Panel00's place, and DPrm3 from the caller is
            ' offered as the initial combo text.
            Me.Panel10.Location = Me.Panel00.Location
            Me.Panel00.Visible = False
            Me.Panel10.Visible = True
            Me.Panel20.Visible = False
            Me.i_srch_tx1.ImeMode = ImeMode.Off
            Me.i_srch_tx2.ImeMode = ImeMode.Off
            Me.i_srch_tx3.ImeMode = ImeMode.Off
            ' コードリストから選択の場合
            Call Me.ElemSelectSetupCodeList(ElemList(RbSelectN).Ftype, Me.DPrm3)     'コードリスト設定
        ElseIf ElemList(RbSelectN).Ftype < 50 Then
            ' Ftype 20 to 49 gets the 0/1 panel; Ftype 50 or above matches no branch and leaves
            ' the panels as they were.
            Me.Panel20.Location = Me.Panel00.Location
            Me.Panel00.Visible = False
            Me.Panel10.Visible = False
            Me.Panel20.Visible = True
            Me.i_srch_tx1.ImeMode = ImeMode.Off
            Me.i_srch_tx2.ImeMode = ImeMode.Off
            Me.i_srch_tx3.ImeMode = ImeMode.Off
            ' 「１／０」属性の場合
            Call Me.ElemSelectSetupCode_YN(ElemList(RbSelectN).Ftype, Me.DPrm3)       '１／０選択入力設定
        End If
    End Sub

    ' 検索項目コード選択値設定
    Private Sub ElemSelectSetupCode_YN(ByVal CodeType As Integer, ByVal SelectName As String)
        ' Rebuilds the fixed choices for the flag type; each item starts with its numeric code and
        ' a colon, which the first-character parse relies on. An unknown type leaves the combo
        ' empty.
        Me.cb_sr2_1.Items.Clear()
        Select Case CodeType
            Case 21
                Me.cb_sr2_1.Items.Add("0:自館")
                Me.cb_sr2_1.Items.Add("1:他館")
            Case 22
                Me.cb_sr2_1.Items.Add("0:検索対象")
                Me.cb_sr2_1.Items.Add("1:検索対象外")
            Case 23
                Me.cb_sr2_1.Items.Add("0:消耗品")
                Me.cb_sr2_1.Items.Add("1:備品")
            Case 24
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:点検中")
            Case 25
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:修理中")
            Case 26
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:展示中")
            Case 27
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:返却されなかった")
                Me.cb_sr2_1.Items.Add("2:点検で見つからなかった（不明）")
            Case 28
                Me.cb_sr2_1.Items.Add("0:有効")
                Me.cb_sr2_1.Items.Add("1:無効")
            Case 29
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:新着中")
            Case 30
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:禁帯出")
            Case 31
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:除籍")
            Case 32
                Me.cb_sr2_1.Items.Add("0:通常")
                Me.cb_sr2_1.Items.Add("1:紛失")
            Case Else
                Exit Sub
        End Select
        ' 初期値設定・選択
        If SelectName.Length > 0 Then
            ' The caller's text is shown as is and its first character becomes the code, e.g.
            ' '2:...' gives DPrm1CD 2; without it the first item, code 0, is selected.
            Me.cb_sr2_1.Text = SelectName
            Me.DPrm1CD = CInt(Mid(SelectName, 1, 1))
        Else
            Me.cb_sr2_1.SelectedIndex = 0
            Me.DPrm1CD = 0
        End If
    End Sub

    ' 検索項目コードリストからの選択設定
    Private Sub ElemSelectSetupCodeList(ByVal CodeType As Integer, ByVal SelectName As String)
        Dim wsqlCom As SqlCommand
        Dim max_m31_cat As Integer
        Dim wsql, wsqlcnt As String
        wsql = ""
        wsqlcnt = ""
        cb_sr1_1.Items.Clear()
        ' このタイプコード用の支援を設定
        Select Case CodeType
            ' Types 11 and 13 share the location table, and 12 and 14 the bookshelf table; any
            ' other type exits with the combo just cleared.
            Case 11
                wsqlcnt = "SELECT count(m05_code) FROM m05_location "
                wsql = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 12
                wsqlcnt = "SELECT count(m31_code) FROM m31_bookshelf"
                wsql = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 13
                wsqlcnt = "SELECT count(m05_code) FROM m05_location "
                wsql = "SELECT m05_code,m05_name FROM m05_location  ORDER BY m05_code"
            Case 14
                wsqlcnt = "SELECT count(m31_code) FROM m31_bookshelf"
                wsql = "SELECT m31_code,m31_name FROM m31_bookshelf ORDER BY m31_code"
            Case 15
                wsqlcnt = "SELECT count(m06_code) FROM m06_cause    "
                wsql = "SELECT m06_code,m06_name FROM m06_cause     ORDER BY m06_code"
            Case 16
                wsqlcnt = "SELECT count(m04_code) FROM m04_receive  "
                wsql = "SELECT m04_code,m04_name FROM m04_receive   ORDER BY m04_code"
            Case 17
                wsqlcnt = "SELECT count(m37_code) FROM m37_present  "
                wsql = "SELECT m37_code,m37_name FROM m37_present   ORDER BY m37_code"
            Case Else
                Exit Sub
        End Select
        ' The count query sizes lc_code and lc_name first, then the ordered list query fills them;
        ' rows past the counted number are read but skipped.
        If wsqlcnt.Length > 0 Then
            Dim cn As SqlConnection
            cn = New SqlConnection(DB_Sql_Cons)
            cn.Open()
            wsqlCom = New SqlCommand(wsqlcnt, cn)
            Dim myReader As SqlDataReader = wsqlCom.ExecuteReader
            If myReader.Read = True Then
                ' The count is read as a 32-bit value, while the codes below are read with
                ' GetSqlInt16 and so come back as 16-bit values.
                max_m31_cat = myReader.GetSqlInt32(0).Value
            Else
                max_m31_cat = 0
            End If
            myReader.Close() '' 閉じる
            wsqlCom.Dispose() ''Dispose
            ReDim lc_code(max_m31_cat)
            ReDim lc_name(max_m31_cat)
            wsqlCom = New SqlCommand(wsql, cn)
            myReader = wsqlCom.ExecuteReader
            Dim i As Integer = 0
            While myReader.Read = True
                If i < max_m31_cat Then
                    lc_code(i) = myReader.GetSqlInt16(0).Value
                    lc_name(i) = myReader.GetSqlString(1).Value
                    ' Items take the form code:name, so code 3 with name X shows as '3:X'.
                    cb_sr1_1.Items.Add(lc_code(i).ToString & ":" & lc_name(i))
                    i = i + 1
                End If
            End While
            cn.Close()
            cn.Dispose()
        End If
        ' 初期値設定
        If SelectName.Length > 0 Then
            ' DPrm1CD comes from the first character here, whereas bt_set_Click later takes the
            ' code from lc_code by item index.
            Me.cb_sr1_1.Text = SelectName
            Me.DPrm1CD = CInt(Mid(SelectName, 1, 1))
        Else
            Me.cb_sr1_1.SelectedIndex = 0
            Me.DPrm1CD = 0
        End If
    End Sub

    ' 検索項目の属性による入力文字変換処理
    Private Function ConvInputText(ByRef InputLabel As TextBox) As Boolean
        ' 検索項目の属性による変換
        Select Case ElemList(RbSelectN).Ftype
            ' Types 10 and above are left untouched. Type 1 narrows full-width text and keeps only
            ' digits, ASCII letters, '-', '+' and '/', so 'ＡＢ－１２' becomes 'AB-12'; type 4 keeps
            ' digits, '-', space, ':' and '/', so '１２：３０' becomes '12:30'; type 5 keeps digits and
            ' '-', so '1,500' becomes '1500'; types 2 and 3 widen to full-width.
            Case 1 ' 英数
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9A-Za-z\-\+\/]", "")
            Case 2 ' 文字
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 3 ' カタカナ
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 4
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-\ \:\/]", "")
            Case 5
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-]", "")
        End Select
    End Function

    ''' <summary>
    ''' Each edit runs the normalization at once; reapplying it to text already cleaned gives the
    ''' same string, so the nested TextChanged ends there.
    ''' </summary>
    Private Sub i_srch_tx1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_srch_tx1.TextChanged
        Me.ConvInputText(Me.i_srch_tx1)
    End Sub

    Private Sub i_srch_tx2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_srch_tx2.TextChanged
        Me.ConvInputText(Me.i_srch_tx2)
    End Sub

    Private Sub i_srch_tx3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_srch_tx3.TextChanged
        Me.ConvInputText(Me.i_srch_tx3)
    End Sub


    Private Sub SelectElemSetup()
        Dim i, w_col, w_line As Integer
        ' Builds one radio button per catalogue entry in columns of 18: index 20 lands in column
        ' 1, row 2, at (196, 64), and 50 entries fill three columns.
        ReDim ElemRadio(ElemList.Length)
        For i = 0 To ElemList.Length - 1
            w_line = i Mod SelectLineNN
            w_col = i \ SelectLineNN
            ElemRadio(i) = New RadioButton
            ElemRadio(i).Location = New Point(16 + SelectLineWX * w_col, 16 + 24 * w_line)
            ElemRadio(i).Size = New Size(SelectLineWX, 24)
            ElemRadio(i).TabIndex = i
            ElemRadio(i).Tag = i
            ElemRadio(i).Text = ElemList(i).Name
            Me.GroupBox1.Controls.Add(ElemRadio(i))
            AddHandler ElemRadio(i).CheckedChanged, AddressOf RadioButton_CheckedChanged
            ' Checking the preselected button raises CheckedChanged, which sets up the input
            ' panels for that field.
            If i = RbSelectN1 Then ElemRadio(i).Checked = True

        Next i
    End Sub

    Private Sub Sys300_06_Search_1_elem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The buttons are built here, after SelectElem has had its chance to set the preselection.
        Call Me.SelectElemSetup()
    End Sub

    Private Sub bt_set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_set.Click
        ' With no field selected the button does nothing and the form stays open.
        If Me.RbSelectN < 0 Then Exit Sub
        Me.mode_flg = 1
        'ローカル変数に格納し終了
        Me.DName = Me.ElemList(Me.RbSelectN).Name
        Me.DFld = Me.ElemList(Me.RbSelectN).Fname
        Me.Ftype = Me.ElemList(Me.RbSelectN).Ftype
        ' Free-text fields keep the Stype chosen with the Rb_srch00 buttons and pass the three
        ' boxes as entered.
        If Me.ElemList(Me.RbSelectN).Ftype < 10 Then
            Me.DPrm1 = Me.i_srch_tx1.Text
            Me.DPrm2 = Me.i_srch_tx2.Text
            Me.DPrm3 = Me.i_srch_tx3.Text
        ElseIf Me.ElemList(Me.RbSelectN).Ftype < 20 Then
            ' Code-list fields force Stype 3 and take the code by item index from lc_code; the
            ' combo line goes to DPrm3, the same parameter SelectElem accepts as the preselected
            ' text.
            Me.Stype = 3
            Me.DPrm1 = ""
            Me.DPrm2 = ""
            Me.DPrm3 = Me.cb_sr1_1.Text
            If Me.cb_sr1_1.SelectedIndex >= 0 Then
                Me.DPrm1CD = Me.lc_code(Me.cb_sr1_1.SelectedIndex)
            Else
                Me.DPrm1CD = 0
            End If
        ElseIf Me.ElemList(Me.RbSelectN).Ftype < 50 Then
            ' Flag fields take the code from the first character of the combo text, e.g. '1:...'
            ' gives 1.
            Me.Stype = 3
            Me.DPrm1 = ""
            Me.DPrm2 = ""
            Me.DPrm3 = Me.cb_sr2_1.Text
            Me.DPrm1CD = CInt(Mid(Me.cb_sr2_1.Text, 1, 1))
        End If
        Me.Close()
    End Sub

    Private Sub bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_can.Click
        ' All D fields are left as they were; the caller tells cancel apart by mode_flg 2.
        Me.mode_flg = 2
        Me.Close()
    End Sub

    Private Sub bt_del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_del.Click
        ' Clears every result field and marks delete with mode_flg 3, so the caller receives an
        ' empty condition.
        Me.mode_flg = 3
        'ローカル変数に格納し終了
        Me.DName = ""
        Me.DFld = ""
        Me.Stype = 0
        Me.Ftype = 0
        Me.DPrm1 = ""
        Me.DPrm2 = ""
        Me.DPrm3 = ""
        Me.DPrm1CD = 0
        Me.Close()
    End Sub

End Class
