''***********************************************************************************
''　機能：図書情報詳細表示
''
''  修正履歴
''
''  v3.7.0.0    2010.04.16  2010.04新バージョン作成. for.net対応
''***********************************************************************************

Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

''' <summary>
''' Builds and fills a panel showing one book's bibliographic details and, beneath it, a fixed grid
''' of holdings rows. The three-argument constructor stores the record keys and calls Init2. Init2
''' first lays out caption and value label pairs in PanelBookData, then builds the holdings grid
''' below that panel, and only then queries SQL Server to fill them. BookData holds captions at even
''' indices and values at odd indices, and BookDalaLine gives each value label's line count for
''' CvIMEv1.SetLabel. ZousyoDataDisp opens and closes its own connection, while ZousyoCountDisp uses
''' one the caller supplies.
''' </summary>
Public Class BookDetail

    ''' <summary>
    ''' Record keys given to the three-argument constructor and passed to both display calls in
    ''' Init2; a j23_code above zero takes precedence over m23_code when the book is looked up.
    ''' </summary>
    Private m23_code As String = ""
    Private j23_code As Integer = 0
    Private status_v As Integer = 0

    ''' <summary>
    ''' Built by New_AddDalaPanel: each even index is a caption and the next odd index its value
    ''' label, so 1 is the title value, 3 the authors, 15 the content items, 19 the ISBN and 21 the
    ''' ksno code.
    ''' </summary>
    Friend BookData() As Label   '書誌情報ラベル
    ''' <summary>
    ''' Indexed like BookData's value labels; holds the number of text lines each value label was
    ''' sized for, which is handed to CvIMEv1.SetLabel.
    ''' </summary>
    Private BookDalaLine() As Integer                       '表示行数
    Private BookDataWidth As Integer                        '書誌情報ラベル幅


    ''' <summary>
    ''' Number of data rows in the holdings grid, not counting header row 0.
    ''' </summary>
    Const ZousyoDispMax As Integer = 16
    ''' <summary>
    ''' Column widths in pixels; the -1 entry marks the column that New_AddZousyoPanel stretches to
    ''' fill the panel. Because the array is Shared, the computed width replaces the -1 for every
    ''' later instance too.
    ''' </summary>
    Private Shared ZousyoLabelW() As Integer = {80, 80, -1, 150, 100, 80, 80}
    ''' <summary>
    ''' Header texts, with cell alignments on the next line, share column numbers with ZousyoLabelW,
    ''' so all three arrays must keep the same length and order.
    ''' </summary>
    Private Shared ZousyoLabelT() As String = {"状態", "蔵書番号", "排架場所", "場所", "請求記号", "貸出日", "返却予定日"}
    Private Shared ZousyoLabelP() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter}
    Private Shared Zousyo_m30_code As Integer = 1
    ''' <summary>
    ''' Holdings grid indexed (row, column); row 0 is the header, rows 1 to ZousyoDispMax are data.
    ''' </summary>
    Private ZousyoLabel(,) As Label                         '蔵書情報ラベル
    ''' <summary>
    ''' One hidden overlay label per data row, placed over column 0 and styled from
    ''' lb_new_backcolor.
    ''' </summary>
    Private ZousyoLabelSt() As Label                        '蔵書情報ステータスラベル

    ''' <summary>
    ''' Set once Init2 has built both panels and filled them.
    ''' </summary>
    Private InitFin As Boolean = False
    ''**********************************************************************************
    ''　機能：詳細情報表示
    ''***********************************************************************************
    Friend Sub ZousyoDataDisp(ByVal i_m23_code As String, ByVal i_j23_code As Integer)
        ' Clears and refills the bibliographic value labels for one book. A j23_code above zero
        ' selects the record directly; otherwise m23_code is matched against j23_ksno_code, and
        ' only rows with j23_ksno_code_sub = 0 are read. The j23_code found in that row drives the
        ' author and content-item queries, so when no row matches both are skipped and the labels
        ' stay blank. Needs the label arrays built by New_AddDalaPanel.
        Dim J23_Sql_Com As SqlCommand
        Dim J23_Sql_Dr As SqlDataReader
        Dim J23_j23_code As Integer
        Dim J23_cmd As String
        Dim J23_isbn_st As String
        Dim J23_isbn_Sqlstring As SqlTypes.SqlString
        Dim J24_array_buf(0 To 5) As String
        Dim J27_str As String
        Dim i As Integer
        Dim Stmp As String      '蔵書情報内部処理用

        Dim SQL_Con As SqlConnection
        ' Opens its own connection from DB_Sql_Cons, which is closed at the end of the method.
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        '■著書情報表示
        'ラベルクリア
        BookData(1).Text = ""
        ' Only odd indices are value labels; 11, 13 and 17 are cleared here but this method does
        ' not fill them.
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

        If i_j23_code > 0 Then

            J23_cmd = "SELECT j23_ksno_code,j23_bname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13,j23_code" +
                        " FROM j23_book1" +
                        " WHERE j23_code=" + i_j23_code.ToString + " AND j23_ksno_code_sub=0"
        Else
            J23_cmd = "SELECT j23_ksno_code,j23_bname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13,j23_code" +
                        " FROM j23_book1" +
                        " WHERE j23_ksno_code=@ksno_code AND j23_ksno_code_sub=0"
        End If

        J23_Sql_Com = New SqlCommand(J23_cmd, SQL_Con)
        If i_j23_code <= 0 Then
            ' The ksno code is sent as a parameter, and a Nothing m23_code is sent as an empty
            ' string.
            J23_Sql_Com.Parameters.AddWithValue("@ksno_code", If(i_m23_code, ""))
        End If
        J23_Sql_Dr = J23_Sql_Com.ExecuteReader

        If J23_Sql_Dr.Read Then
            ' Column 7 is j23_code, kept even when the lookup used the ksno code, so the follow-up
            ' queries use the numeric key.
            J23_j23_code = J23_Sql_Dr.GetSqlInt32(7).Value
            J23_isbn_Sqlstring = J23_Sql_Dr.GetSqlString(5)
            J23_isbn_st = J23_isbn_Sqlstring.ToString
            ' When the ISBN-10 text is longer than five characters, both forms are shown on one
            ' line; otherwise only the ISBN-13 column is shown.
            If J23_isbn_st.Length > 5 Then
                J23_isbn_Sqlstring = J23_Sql_Dr.GetSqlString(6)
                J23_isbn_st = "ISBN10桁：" + J23_isbn_st + "  ISBN13桁：" + J23_isbn_Sqlstring.ToString
            Else
                J23_isbn_Sqlstring = J23_Sql_Dr.GetSqlString(6)
                J23_isbn_st = J23_isbn_Sqlstring.ToString
            End If
            ' SELECT columns map to value labels: 1 title, 2 subtitle, 3 series, 4 content note, 0
            ' ksno code. Each call passes the label's sized line count.
            CvIMEv1.SetLabel(BookData(1), J23_Sql_Dr.GetSqlString(1).ToString, BookDalaLine(1))
            CvIMEv1.SetLabel(BookData(5), J23_Sql_Dr.GetSqlString(2).ToString, BookDalaLine(5))
            CvIMEv1.SetLabel(BookData(7), J23_Sql_Dr.GetSqlString(3).ToString, BookDalaLine(7))
            CvIMEv1.SetLabel(BookData(9), J23_Sql_Dr.GetSqlString(4).ToString, BookDalaLine(9))
            CvIMEv1.SetLabel(BookData(19), J23_isbn_st, BookDalaLine(19))
            CvIMEv1.SetLabel(BookData(21), J23_Sql_Dr.GetSqlString(0).ToString, BookDalaLine(21))
        Else
            J23_j23_code = 0
        End If
        J23_Sql_Dr.Close()
        J23_Sql_Com.Dispose()

        '著者表示
        If J23_j23_code > 0 Then
            J23_cmd = "SELECT m24_bookwriter.m24_m25_name,m36_writerdiv.m36_name" +
                        " FROM m24_bookwriter" +
                        " INNER JOIN m36_writerdiv ON m24_bookwriter.m24_m36_code = m36_writerdiv.m36_code" +
                        " WHERE m24_bookwriter.m24_j23_code=" + J23_j23_code.ToString +
                        " ORDER BY m24_bookwriter.m24_line"
            J23_Sql_Com = New SqlCommand(J23_cmd, SQL_Con)
            J23_Sql_Dr = J23_Sql_Com.ExecuteReader

            ' Appends '||name(division)' for each author in m24_line order. For example, rows (A,
            ' 著) and (B, empty) give '||A(著)||B()'; the Replace turns this into '||A(著)||B' and
            ' the Substring into 'A(著)||B'.
            Stmp = ""
            While J23_Sql_Dr.Read
                J24_array_buf(0) = Stmp
                J24_array_buf(1) = "||"
                J24_array_buf(2) = J23_Sql_Dr.GetSqlString(0).ToString
                J24_array_buf(3) = "("
                J24_array_buf(4) = J23_Sql_Dr.GetSqlString(1).ToString
                J24_array_buf(5) = ")"
                Stmp = String.Concat(J24_array_buf)
            End While
            J23_Sql_Dr.Close()
            J23_Sql_Com.Dispose()
            ' Removes every empty parentheses pair, which occurs for authors with an empty
            ' division name.
            Stmp = Stmp.Replace("()", "")
            ' Drops the leading separator; with no authors Stmp stays empty and the label is
            ' blanked.
            If Stmp.Length > 2 Then
                Stmp = Stmp.Substring(2)
            End If
            CvIMEv1.SetLabel(BookData(3), Stmp, BookDalaLine(3))
        End If

        '構成雑誌
        If J23_j23_code > 0 Then
            J23_cmd = "SELECT m27_bname,m27_line" +
                        " FROM m27_item" +
                         " WHERE m27_j23_code=" + J23_j23_code.ToString +
                        " ORDER BY m27_line"
            J23_Sql_Com = New SqlCommand(J23_cmd, SQL_Con)
            J23_Sql_Dr = J23_Sql_Com.ExecuteReader
            ' The content-items label is sized for five lines, so at most five names are kept,
            ' each first cut to the label's width by CvIMEv1.CutLabel, while i keeps counting
            ' every row.
            i = 0
            For i = 0 To 4
                J24_array_buf(i) = ""
            Next

            i = 0
            While J23_Sql_Dr.Read
                J27_str = CvIMEv1.CutLabel(BookData(15), J23_Sql_Dr.GetSqlString(0).ToString)
                If i < 5 Then
                    J24_array_buf(i) = J27_str
                End If
                i += 1

            End While
            J23_Sql_Dr.Close()
            J27_str = ""
            ' With five rows or fewer, all five slots are joined and unused ones become blank
            ' lines. With more than five, four names are followed by a ':' line, so seven rows
            ' give four names plus ':'.
            If i <= 5 Then
                For i = 0 To 4
                    J27_str = J27_str + J24_array_buf(i) + vbNewLine
                Next
            Else

                For i = 0 To 3
                    J27_str = J27_str + J24_array_buf(i) + vbNewLine
                Next
                J27_str = J27_str + "          :" + vbNewLine
            End If
            BookData(15).Text = J27_str
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    ''' <summary>
    ''' Shows the for-lend, lent and reserved counts from j23_book5 for one j23_code over a
    ''' connection the caller has already opened; this method neither opens nor closes it.
    ''' </summary>
    Friend Sub ZousyoCountDisp(ByRef SQL_Con As SqlConnection, ByVal i_j23_code As Integer)
        Dim J23_Sql_Com As SqlCommand
        Dim J23_Sql_Dr As SqlDataReader
        Dim J23_cmd As String
        Dim J23_Srchflg As String

        ' The login user's Srchflg(1) picks the column set: suffix 1 when it is 0, suffix 2
        ' otherwise, e.g. j23_bk_n_lend1 versus j23_bk_n_lend2.
        If SystemVarStruct.LoginUserFlag.Srchflg(1) = 0 Then
            J23_Srchflg = "1"
        Else
            J23_Srchflg = "2"
        End If

        J23_cmd = "SELECT j23_bk_n_forlend" + J23_Srchflg +
                    ",j23_bk_n_lend" + J23_Srchflg +
                    ",j23_bk_n_reserve" + J23_Srchflg +
                    " FROM j23_book5" +
                    " WHERE j23_code=" + i_j23_code.ToString
        J23_Sql_Com = New SqlCommand(J23_cmd, SQL_Con)
        J23_Sql_Dr = J23_Sql_Com.ExecuteReader

        If J23_Sql_Dr.Read Then
            ' Counts are read as 16-bit integers; when no row exists each count shows '-'.
            j23_bk_n_forlend.Text = J23_Sql_Dr.GetSqlInt16(0).ToString
            j23_bk_n_lend.Text = J23_Sql_Dr.GetSqlInt16(1).ToString
            j23_bk_n_reserve.Text = J23_Sql_Dr.GetSqlInt16(2).ToString
        Else
            j23_bk_n_forlend.Text = "-"
            j23_bk_n_lend.Text = "-"
            j23_bk_n_reserve.Text = "-"
        End If
        J23_Sql_Dr.Close()
        J23_Sql_Com.Dispose()

    End Sub

    ''**************************************************************************
    ''　備考：Ver3.6から
    ''***************************************************************************
    Private Sub New_AddDalaPanel()   'Ver3.6
        ' Creates a caption label and a value label for each entry of J23_disp, stacks the pairs
        ' down PanelBookData, resizes the panel to fit and records each value label's line count
        ' in BookDalaLine. ZousyoDataDisp relies on the index pairing built here.
        Dim J23_disp As String()
        Dim J23_disp_line As Integer
        Dim J23_x As Integer
        Dim J23_height As Integer
        Dim tmp_width As Integer
        Dim i As Integer
        Dim j As Integer
        Dim lable_h As Integer
        Dim lable_w As Integer
        Dim lable_p As Integer
        Dim bc As Color

        '表示名,行数で指定
        J23_disp = {"資料名", "1",
                      "著者名", "1",
                      "副書名", "1",
                      "シリーズ名", "1",
                      "内容注記", "2",
                      "出版社名", "1",
                      "出版年", "1",
                      "内容細目", "5",
                      "ページ等・大きさ", "1",
                      "ＩＳＢＮ", "1",
                      "ＫＳＮＯ", "1"}

        ' ttlDef is a template label: its width is the caption width and its height the
        ' single-line height.
        lable_w = ttlDef.Width      '書誌情報ラベル幅
        J23_height = ttlDef.Height
        ' Value labels take the panel width left after the caption, less five pixels of spacing.
        tmp_width = PanelBookData.Width - 1 - lable_w - 2 - 2
        lable_p = 2
        J23_x = lable_p + lable_w + 1
        j = 2
        bc = Color.FromArgb(223, 217, 203)
        ' J23_disp holds 22 strings in name and line-count pairs, so the arrays get indices 0 to
        ' 22, with captions on even and values on odd indices up to 21.
        ReDim BookData(J23_disp.Length)   'Ver3.6
        ReDim BookDalaLine(J23_disp.Length)   'Ver3.6

        i = 0
        While (i <= J23_disp.Length - 1)
            J23_disp_line = CInt(J23_disp(i + 1))

            ' Height grows with the line count: with a 20-pixel template, one line gives 20 and
            ' the five-line content items give 4 + 16 × 5 = 84.
            lable_h = 4 + (J23_height - 4) * J23_disp_line

            BookData(i) = New Label
            BookData(i).Name = "BDT" + i.ToString
            BookData(i).TabIndex = 100 + i
            BookData(i).Size = New System.Drawing.Size(lable_w, lable_h)
            BookData(i).Location = New System.Drawing.Point(lable_p, j)
            BookData(i).TextAlign = ContentAlignment.MiddleLeft
            BookData(i).BackColor = bc  'Ver3.6
            BookData(i).Text = J23_disp(i)
            PanelBookData.Controls.Add(BookData(i))

            BookDalaLine(i + 1) = J23_disp_line

            BookData(i + 1) = New Label         'Ver3.6
            BookData(i + 1).Name = "BDV" + i.ToString    'Ver3.6
            BookData(i + 1).TabIndex = 101 + i
            BookData(i + 1).Size = New System.Drawing.Size(tmp_width, lable_h)
            BookData(i + 1).Location = New System.Drawing.Point(J23_x, j)
            BookData(i + 1).TextAlign = ContentAlignment.MiddleLeft
            BookData(i + 1).BackColor = bc  'Ver3.6
            ' Placeholder text that ZousyoDataDisp clears before filling.
            BookData(i + 1).Text = "dummy"
            PanelBookData.Controls.Add(BookData(i + 1))

            ' The next pair starts one pixel below this one; the final j sets the panel height.
            j = j + lable_h + 1
            i += 2
        End While

        PanelBookData.Size = New System.Drawing.Size(PanelBookData.Width, j + 1)

    End Sub

    ''' <summary>
    ''' Lays out the holdings grid. It fixes the stretch column's width, then places the title, the
    ''' status label and the grid panel directly beneath PanelBookData, so it must run after
    ''' New_AddDalaPanel has sized that panel. It then creates a header row, ZousyoDispMax data rows
    ''' and their hidden overlay labels.
    ''' </summary>
    Private Sub New_AddZousyoPanel()     'Ver3.6
        Dim i As Integer
        Dim j As Integer
        Dim disp_line As Integer
        Dim lable_h As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim unmanage_x As Integer
        Dim Xmove As Integer
        Dim bc(2) As Color
        Dim bfc(2) As Color
        Dim byc As Color
        Dim bnc As Color

        ReDim ZousyoLabel(ZousyoDispMax + 2, ZousyoLabelW.Length)   'Ver3.6
        ReDim ZousyoLabelSt(ZousyoDispMax + 2)   'Ver3.6

        byc = Color.Silver
        bnc = Color.Black
        bc(0) = Color.FromArgb(255, 255, 192)
        bc(1) = Color.FromArgb(255, 224, 192)
        bfc(0) = Color.Black
        bfc(1) = Color.Black

        unmanage_x = -1
        Xmove = 1
        ' Sums the fixed widths plus one-pixel gaps, starting from 1: with the given widths that
        ' is 1 + 6 + 570 = 577, so an 800-pixel panel gives the stretch column 800 - 577 - 1 =
        ' 222.
        For i = 0 To ZousyoLabelW.Length - 1
            If ZousyoLabelW(i) > 0 Then
                Xmove = Xmove + 1 + ZousyoLabelW(i)
            Else
                unmanage_x = i
            End If
        Next
        If unmanage_x >= 0 Then ZousyoLabelW(unmanage_x) = PanelZousyoList.Width - Xmove - 1

        lbl_zousyo_title.Location = New System.Drawing.Point(PanelBookData.Location.X, PanelBookData.Location.Y + PanelBookData.Height)
        l_status2.Location = New System.Drawing.Point(lbl_zousyo_title.Location.X + lbl_zousyo_title.Width, lbl_zousyo_title.Location.Y)
        PanelZousyoList.Location = New System.Drawing.Point(lbl_zousyo_title.Location.X, lbl_zousyo_title.Location.Y + lbl_zousyo_title.Height)

        lable_h = zousyoDef.Height
        x1 = 0                              'ラベル開始座標計算用X座標
        y1 = 0                              'ラベル開始座標計算用Y座標
        j = y1 + 1                          'ラベル開始座標Y
        Xmove = x1 + 1                      'ラベル開始座標X

        For i = 0 To ZousyoLabelW.Length - 1
            ZousyoLabel(0, i) = New Label
            ZousyoLabel(0, i).Tag = 10000 + i 'TAG 1桁目"1"はタイトル　10の位~で列No 1の位が0なので列番号はi
            ZousyoLabel(0, i).Location = New System.Drawing.Point(Xmove, j)
            ZousyoLabel(0, i).Size = New System.Drawing.Size(ZousyoLabelW(i), lable_h)
            ZousyoLabel(0, i).BackColor = byc
            ZousyoLabel(0, i).ForeColor = bnc
            ZousyoLabel(0, i).Font = zousyoDef.Font
            ZousyoLabel(0, i).TextAlign = ContentAlignment.MiddleCenter
            ZousyoLabel(0, i).Text = ZousyoLabelT(i)
            PanelZousyoList.Controls.Add(ZousyoLabel(0, i))

            Xmove = Xmove + 1 + ZousyoLabelW(i)
        Next

        For disp_line = 1 To ZousyoDispMax
            Xmove = x1 + 1
            j = j + 1 + lable_h
            For i = 0 To ZousyoLabelW.Length - 1
                ZousyoLabel(disp_line, i) = New Label
                ' For example, row 3, column 2 is tagged 10302, and header column 4 is tagged
                ' 10004.
                ZousyoLabel(disp_line, i).Tag = 10000 + disp_line * 100 + i 'TAG 中身は行No 10の位~で行 1の位は列番号 0が割り振られている
                ZousyoLabel(disp_line, i).Location = New System.Drawing.Point(Xmove, j)
                ZousyoLabel(disp_line, i).Size = New System.Drawing.Size(ZousyoLabelW(i), lable_h)
                ' Rows alternate background: odd rows use bc(1) and even rows bc(0).
                ZousyoLabel(disp_line, i).BackColor = bc(disp_line Mod 2)
                ZousyoLabel(disp_line, i).ForeColor = bfc(disp_line Mod 2)
                ZousyoLabel(disp_line, i).Font = zousyoDef.Font
                ZousyoLabel(disp_line, i).TextAlign = ZousyoLabelP(i)
                ZousyoLabel(disp_line, i).Text = ""
                PanelZousyoList.Controls.Add(ZousyoLabel(disp_line, i))

                Xmove = Xmove + 1 + ZousyoLabelW(i)
            Next

            ' Each row's overlay copies lb_new_backcolor's look and sits hidden over the row's
            ' first cell; BringToFront keeps it above the grid labels when it is shown.
            ZousyoLabelSt(disp_line) = New Label
            ZousyoLabelSt(disp_line).Location = ZousyoLabel(disp_line, 0).Location
            ZousyoLabelSt(disp_line).Size = lb_new_backcolor.Size
            ZousyoLabelSt(disp_line).BackColor = lb_new_backcolor.BackColor
            ZousyoLabelSt(disp_line).ForeColor = lb_new_backcolor.ForeColor
            ZousyoLabelSt(disp_line).Font = lb_new_backcolor.Font
            ZousyoLabelSt(disp_line).TextAlign = lb_new_backcolor.TextAlign
            ZousyoLabelSt(disp_line).Text = lb_new_backcolor.Text
            ZousyoLabelSt(disp_line).Visible = False
            PanelZousyoList.Controls.Add(ZousyoLabelSt(disp_line))
            ZousyoLabelSt(disp_line).BringToFront()


        Next

        ' j is the top of the last data row, so the height covers that row plus a one-pixel
        ' border.
        PanelZousyoList.Size = New System.Drawing.Size(PanelZousyoList.Width, j + 1 + lable_h)

        ' lend_status sits right-aligned just above the grid panel.
        lend_status.Location = New System.Drawing.Point(PanelZousyoList.Location.X + PanelZousyoList.Width - lend_status.Width, PanelZousyoList.Location.Y - lend_status.Height)
    End Sub

    ''***************************************************************************
    ''　機能：初期設定
    ''　備考：パラメータ取得後に行う
    ''***************************************************************************
    Private Sub Init2()
        ' Layout must come before the display calls because ZousyoDataDisp writes into BookData
        ' and BookDalaLine, which are created here. The data panel is built first because the
        ' holdings grid is positioned from its final height.
        New_AddDalaPanel()     'Ver3.6
        New_AddZousyoPanel()    'Ver3.6

        ZousyoDataDisp(m23_code, j23_code)
        ZousyoListDisp(m23_code, j23_code)

        InitFin = True
    End Sub

    ''' <summary>
    ''' Stores the record keys and status before Init2 runs, since Init2 reads these fields at once.
    ''' </summary>
    Public Sub New(ByVal in_m23_code As String, ByVal in_j23_code As Integer, ByVal in_status_v As Integer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m23_code = in_m23_code
        j23_code = in_j23_code
        status_v = in_status_v

        Init2()

    End Sub

    ''' <summary>
    ''' Designer constructor: it leaves BookData and the holdings grid unbuilt and does not call
    ''' Init2.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class
