Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' 蔵書1点編集。[301] の最近の登録一覧と [308] の一括変更一覧から、行をクリックして開く。
''' 1冊 (m30_collection) とその書誌 (j23_book1..6) を EditBook_vars に読み、入力を EditBook_Checkj23 /
''' EditBook_Checkm30 で検査してから書き戻す。著者・キーワード・内容・ISBN は 041 の各ダイアログで編集する。
''' 呼び出し元の上に同じ大きさで重ね、閉じるときは自分を破棄し、更新後は RedrawFlag に "Go" を書く。
''' </summary>
Public Class EditBook_main
    Inherits System.Windows.Forms.UserControl

    ' 編集項目：{EditBook_vars の変数名, 見出し}。検査は Checkj23_xxx / Checkm30_xxx (xxx は変数名の後半)。
    Private Shared ReadOnly j23_items(,) As String = { _
        {"j23_rname", "蔵書名"}, {"j23_rnamey", "蔵書名ヨミ"}, {"j23_bname", "書名"}, {"j23_bnamey", "書名ヨミ"}, _
        {"j23_bnamey2", "書名ヨミ候補"}, {"j23_nname", "双書名"}, {"j23_nnamey", "双書名ヨミ"}, {"j23_nname2", "下位の双書名"}, _
        {"j23_nnamey2", "下位の双書名ヨミ"}, {"j23_nname3", "下位の双書番号"}, {"j23_nnamey3", "下位の双書番号ヨミ"}, _
        {"j23_cnote", "内容注記"}, {"j23_cnotey", "内容注記ヨミ"}, {"j23_onamey", "原書名"}, {"j23_note", "一般注記"}, _
        {"j23_pname", "出版社"}, {"j23_pnamey", "出版社ヨミ"}, {"j23_sname", "発売者"}, {"j23_snamey", "発売者ヨミ"}, _
        {"j23_pdate", "出版年"}, {"j23_ndc", "ＮＤＣ分類(書誌)"}, {"j23_page", "ページ数"}, {"j23_volume", "巻次"}, _
        {"j23_size", "大きさ"}, {"j23_version", "版表示"}, {"j23_price", "定価"}}
    ''' <summary>
    ''' Each name here must match a static field of EditBook_vars exactly, because VarField finds
    ''' fields by name. The "m30_" prefix sends CheckItem to EditBook_Checkm30, and the part after
    ''' the first four characters completes the method name.
    ''' </summary>
    Private Shared ReadOnly m30_items(,) As String = { _
        {"m30_another", "別置記号"}, {"m30_ndc", "ＮＤＣ分類"}, {"m30_writermarc", "著者記号"}, _
        {"m30_libmarc", "図書記号"}, {"m30_volmarc", "巻記号"}, {"m30_info", "備考"}}

    ''' <summary>
    ''' This is the caller's text box, which may be Nothing. A successful update writes "Go" into
    ''' it.
    ''' </summary>
    Private w_RedrawFlag As TextBox
    ''' <summary>
    ''' Maps each EditBook_vars field name from the two tables to its text box. DispData and
    ''' bt_Update_Click both walk this map, so adding a table row adds a field that is shown,
    ''' checked and saved.
    ''' </summary>
    Private i_item As New Dictionary(Of String, TextBox)
    ''' <summary>
    ''' Set when the writer dialog changed the author text. It gates the author rewrite and
    ''' writer-mark rebuild in bt_Update_Click, and is cleared after a successful update.
    ''' </summary>
    Private WriterMod As Boolean = False
    Private l_msg As New Label

    Public WithEvents i_rname As TextBox
    Friend WithEvents i_m30_code As TextBox
    Friend WithEvents i_isbn As TextBox
    Friend WithEvents i_m24_m25_name_all As TextBox
    Friend WithEvents i_m24_m25_namey_all As TextBox
    Friend WithEvents bt_Update As Button
    Friend WithEvents bt_Close As Button
    Friend WithEvents bt_Writer As Button
    Friend WithEvents bt_Keyword As Button
    Friend WithEvents bt_Item As Button
    Friend WithEvents bt_ISBN As Button

    ''' <summary>
    ''' in_size is the caller's size and the location is 0,0, so this control covers the caller.
    ''' MakeInputArea must run before DispData because DispData fills the boxes it creates.
    ''' </summary>
    Public Sub New(ByVal in_m30_code As String, ByVal RedrawFlag As TextBox, ByVal in_size As Size)
        MyBase.New()
        w_RedrawFlag = RedrawFlag
        Me.Location = New Point(0, 0)
        Me.Size = in_size
        Me.BackColor = Color.FromArgb(255, 255, 224)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        MakeInputArea()

        ' Kept for the reread after an update, for Update_m30's WHERE clause and for the ISBN
        ' dialog.
        cur_m30_code = in_m30_code
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        JboxV5R2_Lib.Read_m36_writerdiv(SQL_Con)
        Read_BookData_m30_code(SQL_Con, in_m30_code)
        SQL_Con.Close()
        SQL_Con.Dispose()
        DispData()
    End Sub

    '*****************************************************
    '　入力域の作成（2列：左は書誌、右は所蔵と著者）
    '*****************************************************
    Private Sub MakeInputArea()
        Dim t As New Label
        t.Text = "蔵書1点編集"
        t.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        t.Location = New Point(8, 6)
        t.AutoSize = True
        Me.Controls.Add(t)

        ' Left column. MakeRow advances y by 23 through ByRef: the code row plus 26 title rows end
        ' at y = 36 + 27 * 23 = 657.
        Dim x As Integer = 8, y As Integer = 36
        i_m30_code = MakeRow("蔵書番号", x, y, True)
        For n As Integer = 0 To j23_items.GetLength(0) - 1
            i_item(j23_items(n, 0)) = MakeRow(j23_items(n, 1), x, y, False)
            ' Box names are "i_" plus the field name, for example "i_j23_pdate".
            i_item(j23_items(n, 0)).Name = "i_" & j23_items(n, 0)
        Next
        i_rname = i_item("j23_rname")

        ' Right column. The ISBN row, 6 holding rows and 2 author rows take y from 36 to 36 + 9 *
        ' 23 = 243.
        x = 500 : y = 36
        i_isbn = MakeRow("ＩＳＢＮ", x, y, True)
        For n As Integer = 0 To m30_items.GetLength(0) - 1
            i_item(m30_items(n, 0)) = MakeRow(m30_items(n, 1), x, y, False)
            i_item(m30_items(n, 0)).Name = "i_" & m30_items(n, 0)
        Next
        i_m24_m25_name_all = MakeRow("著者", x, y, True)
        i_m24_m25_namey_all = MakeRow("著者ヨミ", x, y, True)
        i_m24_m25_name_all.Name = "i_m24_m25_name_all"
        i_isbn.Name = "i_isbn"

        y = y + 8
        ' MakeButton advances x by 118 through ByRef, which puts these four buttons at x 500, 618,
        ' 736 and 854.
        bt_ISBN = MakeButton("ＩＳＢＮ", x, y)
        bt_Writer = MakeButton("著者", x, y)
        bt_Keyword = MakeButton("キーワード", x, y)
        bt_Item = MakeButton("内容", x, y)
        ' x is reset because MakeButton left it past the fourth button. The update and close
        ' buttons go 40 below, and the message label another 40 below them.
        x = 500 : y = y + 40
        bt_Update = MakeButton("F1 更新", x, y)
        bt_Close = MakeButton("F12 戻る", x, y)
        l_msg.Location = New Point(500, y + 40)
        l_msg.AutoSize = True
        l_msg.ForeColor = Color.Blue
        Me.Controls.Add(l_msg)
    End Sub

    ''' <summary>
    ''' Returns the box and moves y down 23 so the next call stacks beneath it. The label is 130
    ''' wide and the box starts at x + 132.
    ''' </summary>
    Private Function MakeRow(ByVal title As String, ByVal x As Integer, ByRef y As Integer, ByVal ro As Boolean) As TextBox
        Dim l As New Label
        l.Text = title
        l.Location = New Point(x, y + 3)
        l.Size = New Size(130, 18)
        Me.Controls.Add(l)
        Dim tb As New TextBox
        tb.Location = New Point(x + 132, y)
        tb.Size = New Size(340, 20)
        tb.ReadOnly = ro
        Me.Controls.Add(tb)
        y = y + 23
        Return tb
    End Function

    Private Function MakeButton(ByVal title As String, ByRef x As Integer, ByVal y As Integer) As Button
        Dim b As New Button
        b.Text = title
        b.Location = New Point(x, y)
        b.Size = New Size(110, 32)
        Me.Controls.Add(b)
        x = x + 118
        Return b
    End Function

    '*****************************************************
    '　EditBook_vars の変数と検査関数（名前で引く）
    '*****************************************************
    Private Shared Function VarField(ByVal name As String) As FieldInfo
        ' Public and non-public static fields are both found, so a table name only needs a static
        ' field of that name.
        Return GetType(EditBook_vars).GetField(name, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
    End Function

    ''' <summary>
    ''' Runs Checkj23_xxx or Checkm30_xxx on the text. True: the text passed, and holds the
    ''' normalised form the check gives back.
    ''' </summary>
    Friend Shared Function CheckItem(ByVal name As String, ByRef text As String, ByVal mf As Boolean) As Boolean
        ' For example, "j23_pdate" becomes Checkj23_pdate on EditBook_Checkj23. IgnoreCase lets
        ' the method name differ in case from the table name.
        Dim m As MethodInfo
        If name.StartsWith("j23_") Then
            m = GetType(EditBook_Checkj23).GetMethod("Checkj23_" & name.Substring(4), BindingFlags.Static Or BindingFlags.Public Or BindingFlags.IgnoreCase)
        Else
            m = GetType(EditBook_Checkm30).GetMethod("Checkm30_" & name.Substring(4), BindingFlags.Static Or BindingFlags.Public Or BindingFlags.IgnoreCase)
        End If
        ' A Nothing text goes in as "". Invoke copies ByRef results back into args, which is how
        ' args(0) returns the check's normalised text.
        Dim args() As Object = {If(text, ""), mf}
        If Not CBool(m.Invoke(Nothing, args)) Then Return False
        text = CStr(args(0))
        Return True
    End Function

    Private Sub DispData()
        i_m30_code.Text = m30_code
        For Each kv As KeyValuePair(Of String, TextBox) In i_item
            ' Each box shows its EditBook_vars field through CStr of the value found by name.
            kv.Value.Text = CStr(VarField(kv.Key).GetValue(Nothing))
        Next
        Disp_isbn()
        i_m24_m25_name_all.Text = m24_m25_name_all
        i_m24_m25_namey_all.Text = m24_m25_namey_all
        ' When this setting is on, the box is read-only because bt_Update_Click rebuilds the
        ' writer mark from the first author's reading.
        If ConfigVar.remake_m30_writermarc Then i_item("m30_writermarc").ReadOnly = True
        ModData = False
    End Sub

    Private Sub Disp_isbn()
        ' The 13-digit ISBN is preferred; the 10-digit one is shown only when the 13-digit one is
        ' empty.
        i_isbn.Text = j23_isbn13
        If i_isbn.Text.Length = 0 Then i_isbn.Text = j23_isbn10
    End Sub

    '*****************************************************
    '　更新：全項目を検査し、通れば書誌・著者・所蔵を書き戻す
    '*****************************************************
    Private Sub bt_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Update.Click
        l_msg.Text = ""
        ' With no linked title code (0 or less), nothing is checked or saved.
        If m30_j23_code <= 0 Then Exit Sub
        ' The writer mark is rebuilt before the checks, so the rebuilt value passes through
        ' Checkm30 like a typed one.
        If WriterMod And ConfigVar.remake_m30_writermarc Then
            Dim wm As String = ""
            Sys300_01_lib1.SearchIMarcData_ConvWritermarc(wm, m24_m25_namey1)
            i_item("m30_writermarc").Text = wm
        End If

        ' The checks run in two passes: every box is checked first and only then written to
        ' EditBook_vars, so one failure leaves all fields unchanged and puts the focus on the
        ' failing box.
        Dim ok As New Dictionary(Of String, String)
        For Each kv As KeyValuePair(Of String, TextBox) In i_item
            Dim s As String = kv.Value.Text
            If Not CheckItem(kv.Key, s, True) Then
                kv.Value.Focus()
                Exit Sub
            End If
            ok(kv.Key) = s
        Next
        For Each kv As KeyValuePair(Of String, String) In ok
            VarField(kv.Key).SetValue(Nothing, kv.Value)
        Next

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        ' Update_j23 must fill Sys300_Work before Update_j23_book reads it. The title, authors and
        ' holding are then saved, and the reread reloads EditBook_vars so DispData shows the
        ' stored values.
        Update_j23()
        Sys300_DB_Lib.Update_j23_book(SQL_Con, j23_code)
        If WriterMod Then Update_m24(SQL_Con)
        Update_m30(SQL_Con)
        Read_BookData_m30_code(SQL_Con, cur_m30_code)
        SQL_Con.Close()
        SQL_Con.Dispose()

        DispData()
        WriterMod = False
        ' Writes "Go" only after every write and the reread; Nothing means no caller asked for a
        ' redraw.
        If Not IsNothing(w_RedrawFlag) Then w_RedrawFlag.Text = "Go"
        l_msg.Text = "更新しました。"
    End Sub

    ''' <summary>
    ''' Copies the title into Sys300_Work, where Sys300_DB_Lib.Update_j23_book reads it, with the
    ''' search keys made the way Sys300_01 makes them.
    ''' </summary>
    Private Sub Update_j23()
        ' Fields that are not on this screen, such as ksno_code, fname, keyword, m15_code and
        ' MARC_ndc, pass through with the values read at load.
        Sys300_Work.db_j23_ksno_code = j23_ksno_code
        Sys300_Work.db_j23_code_local = j23_code_local
        Sys300_Work.db_j23_isbn10 = j23_isbn10
        Sys300_Work.db_j23_isbn13 = j23_isbn13
        Sys300_Work.db_j23_bname = j23_bname
        Sys300_Work.db_j23_bnamey = j23_bnamey
        Sys300_Work.db_j23_bnamey2 = j23_bnamey2
        Sys300_Work.db_j23_rname = j23_rname
        Sys300_Work.db_j23_rnamey = j23_rnamey
        Sys300_Work.db_j23_fname = j23_fname
        Sys300_Work.db_j23_fnamey = j23_fnamey
        Sys300_Work.db_j23_nname = j23_nname
        Sys300_Work.db_j23_nnamey = j23_nnamey
        Sys300_Work.db_j23_nname2 = j23_nname2
        Sys300_Work.db_j23_nnamey2 = j23_nnamey2
        Sys300_Work.db_j23_nname3 = j23_nname3
        Sys300_Work.db_j23_nnamey3 = j23_nnamey3
        Sys300_Work.db_j23_cnote = j23_cnote
        Sys300_Work.db_j23_cnotey = j23_cnotey
        Sys300_Work.db_j23_keyword = j23_keyword
        Sys300_Work.db_j23_keywordy = j23_keywordy
        Sys300_Work.db_j23_onamey = j23_onamey
        Sys300_Work.db_j23_note = j23_note
        Sys300_Work.db_j23_pname = j23_pname
        Sys300_Work.db_j23_pnamey = j23_pnamey
        Sys300_Work.db_j23_sname = j23_sname
        Sys300_Work.db_j23_snamey = j23_snamey
        Sys300_Work.db_j23_pdate = j23_pdate
        Sys300_Work.db_j23_m15_code = j23_m15_code.ToString
        Sys300_Work.db_j23_page = j23_page
        Sys300_Work.db_j23_size = j23_size
        Sys300_Work.db_j23_volume = j23_volume
        Sys300_Work.db_j23_version = j23_version
        Sys300_Work.db_j23_ndc = j23_ndc
        Sys300_Work.db_j23_MARC_ndc = j23_MARC_ndc
        Sys300_Work.db_j23_price = j23_price

        ' The search keys are rebuilt from the new text, so they match what was just edited.
        Sys300_Work.db_j23_bnamekey = CvIMEv1.CnvSrchKey(j23_bname)
        Sys300_Work.db_j23_bnameykey = CvIMEv1.CnvSrchKey(j23_bnamey)
        Sys300_Work.db_j23_bnamey2key = CvIMEv1.CnvSrchKey(j23_bnamey2)
        Sys300_Work.db_j23_rnamekey = CvIMEv1.CnvSrchKey(j23_rname)
        Sys300_Work.db_j23_rnameykey = CvIMEv1.CnvSrchKey(j23_rnamey)
        Sys300_Work.db_j23_fnamekey = CvIMEv1.CnvSrchKey(j23_fname)
        Sys300_Work.db_j23_fnameykey = CvIMEv1.CnvSrchKey(j23_fnamey)
        Sys300_Work.db_j23_nnamekey = CvIMEv1.CnvSrchKey(j23_nname)
        Sys300_Work.db_j23_nnameykey = CvIMEv1.CnvSrchKey(j23_nnamey)
        Sys300_Work.db_j23_nname2key = CvIMEv1.CnvSrchKey(j23_nname2)
        Sys300_Work.db_j23_nnamey2key = CvIMEv1.CnvSrchKey(j23_nnamey2)
        Sys300_Work.db_j23_cnotekey = CvIMEv1.CnvSrchKey(j23_cnote)
        Sys300_Work.db_j23_cnoteykey = CvIMEv1.CnvSrchKey(j23_cnotey)
        Sys300_Work.db_j23_keywordkey = CvIMEv1.CnvSrchKey(j23_keyword)
        Sys300_Work.db_j23_keywordykey = CvIMEv1.CnvSrchKey(j23_keywordy)
        Sys300_Work.db_j23_notekey = CvIMEv1.CnvSrchKey(j23_note)
        Sys300_Work.db_j23_nname3key = CvIMEv1.CnvSrchKey(j23_nname3)
        Sys300_Work.db_j23_nnamey3key = CvIMEv1.CnvSrchKey(j23_nnamey3)
        Sys300_Work.db_j23_onameykey = CvIMEv1.CnvSrchKey(j23_onamey)
        Sys300_Work.db_j23_pnamekey = CvIMEv1.CnvSrchKey(j23_pname)
        Sys300_Work.db_j23_pnameykey = CvIMEv1.CnvSrchKey(j23_pnamey)
        Sys300_Work.db_j23_snamekey = CvIMEv1.CnvSrchKey(j23_sname)
        Sys300_Work.db_j23_snameykey = CvIMEv1.CnvSrchKey(j23_snamey)
        ' Both the year and pymd come from the half-width form of the publication date, and rpage
        ' comes from the page count.
        Sys300_Work.db_j23_year = CvIMEv1.StrToHankaku2(j23_pdate)
        Sys300_Work.db_j23_pymd = CvIMEv1.StrToHankaku2(j23_pdate)
        Sys300_Work.db_j23_rpage = CvIMEv1.StrToHankaku2(j23_page)
    End Sub

    ''' <summary>
    ''' Authors 1 to 5 as the writer dialog left them; the role name goes back to its m36 code.
    ''' </summary>
    Private Sub Update_m24(ByRef SQL_Con As SqlConnection)
        Dim nm() As String = {m24_m25_name1, m24_m25_name2, m24_m25_name3, m24_m25_name4, m24_m25_name5}
        Dim ny() As String = {m24_m25_namey1, m24_m25_namey2, m24_m25_namey3, m24_m25_namey4, m24_m25_namey5}
        ' Role names go back to their codes through code_m36_writerdiv, using the m36 table read
        ' in the constructor.
        Dim cd() As Integer = {code_m36_writerdiv(m24_m36_name1), code_m36_writerdiv(m24_m36_name2), code_m36_writerdiv(m24_m36_name3), _
                               code_m36_writerdiv(m24_m36_name4), code_m36_writerdiv(m24_m36_name5)}
        For i As Integer = 0 To 4
            ' An empty name slot gets -1 whatever its role; for example, an empty name3 sets cd(2)
            ' to -1.
            If nm(i).Length = 0 Then cd(i) = -1
        Next
        JboxV5R2_Lib2.Update_m24_bookwriter(SQL_Con, j23_code, nm, ny, cd)
    End Sub

    Private Sub Update_m30(ByRef SQL_Con As SqlConnection)
        ' The receive date is formatted as yyyy/MM/dd for the label and ask-mark strings built
        ' below.
        Dim rday As String = m30_receiveday.ToString("yyyy/MM/dd")
        ' m30_syncflg is set to 2 rather than incremented, and m30_ndc1 stores the first character
        ' of the NDC.
        Dim sql As String = "UPDATE m30_collection SET m30_syncflg=2,m30_another=@another,m30_ndc=@ndc,m30_ndc1=@ndc1" _
            & ",m30_writermarc=@writermarc,m30_libmarc=@libmarc,m30_volmarc=@volmarc,m30_info=@info" _
            & ",m30_label_str=@label_str,m30_askmarc_str=@askmarc_str WHERE m30_code=@m30_code"
        ' Label and ask-mark settings for this system's codes are read on this connection before
        ' make_label_str and make_askmarc_str are called.
        JboxV5R2_Lib.Read_m38_label_prm(SQL_Con, SystemVarStruct.m13_m38_code)
        JboxV5R2_Lib.Read_m39_askmarcl_prm(SQL_Con, SystemVarStruct.m13_m39_code)
        Dim cmd As New SqlCommand(sql, SQL_Con)
        cmd.Parameters.AddWithValue("@another", m30_another)
        cmd.Parameters.AddWithValue("@ndc", m30_ndc)
        ' For example, "913" gives "9"; an empty NDC gives "".
        cmd.Parameters.AddWithValue("@ndc1", Strings.Left(m30_ndc, 1))
        cmd.Parameters.AddWithValue("@writermarc", m30_writermarc)
        cmd.Parameters.AddWithValue("@libmarc", m30_libmarc)
        cmd.Parameters.AddWithValue("@volmarc", m30_volmarc)
        cmd.Parameters.AddWithValue("@info", m30_info)
        cmd.Parameters.AddWithValue("@label_str", JboxV5R2_Lib.make_label_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, rday))
        cmd.Parameters.AddWithValue("@askmarc_str", JboxV5R2_Lib.make_askmarc_str(m30_another, m30_ndc, m30_writermarc, m30_libmarc, m30_volmarc, rday))
        cmd.Parameters.AddWithValue("@m30_code", cur_m30_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    '*****************************************************
    '　サブダイアログ
    '*****************************************************
    Private Sub bt_Writer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Writer.Click
        ' The dialog edits the three boxes directly. The author boxes are then compared with the
        ' stored names to decide whether the authors changed.
        Dim w As New EditBook_Writer(j23_code, i_m24_m25_name_all, i_m24_m25_namey_all, i_item("m30_writermarc"))
        w.ShowDialog()
        w.Dispose()
        ' Or keeps WriterMod true once set, so a second visit that changes nothing does not clear
        ' it before an update.
        WriterMod = WriterMod Or (i_m24_m25_name_all.Text <> m24_m25_name_all) Or (i_m24_m25_namey_all.Text <> m24_m25_namey_all)
    End Sub

    Private Sub bt_Keyword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Keyword.Click
        ' Nothing on this screen is reread after the keyword dialog.
        Dim w As New EditBook_Keyword(j23_code)
        w.ShowDialog()
        w.Dispose()
    End Sub

    Private Sub bt_Item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Item.Click
        Dim w As New EditBook_Item(j23_code)
        w.ShowDialog()
        w.Dispose()
        ' SearchIMarcData_ConvItem runs for this title on a fresh connection after the content
        ' dialog closes.
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        SearchIMarcData_ConvItem(SQL_Con, j23_code)
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' The ISBN dialog only picks the value; it is written to the title (j23_isbn10/13) at the
    ''' next update.
    ''' </summary>
    Private Sub bt_ISBN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ISBN.Click
        Dim w As New EditBook_m23_ISBN(cur_m30_code)
        w.ShowDialog()
        ' isbn_mod wins over isbn_del. When neither is set, both ISBN values stay unchanged.
        If w.isbn_mod Then
            j23_isbn10 = w.isbn10_new
            j23_isbn13 = w.isbn13_new
        ElseIf w.isbn_del Then
            j23_isbn10 = ""
            j23_isbn13 = ""
        End If
        w.Dispose()
        Disp_isbn()
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        ' Disposing the control removes it from the caller, which uncovers the screen below.
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F1 and F12 go through PerformClick so they follow the same paths as the buttons; other
        ' keys go to the base handling.
        Select Case keyData
            Case Keys.F1
                bt_Update.PerformClick()
                Return True
            Case Keys.F12
                bt_Close.PerformClick()
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
