' Shows one title's bibliographic record and its list of copies, built from SQL Server queries.
' The constructor first builds two label grids in code: New_AddDalaPanel makes heading/value label
' pairs for the record, and New_addZousyoPanel makes a copy list placed directly beneath that
' panel. Opac100BookSetKSNO then opens one connection and passes it to ZousyoDataDisp and
' ZousyoListDisp, which calls ZousyoCountDisp before filling the rows. Clicking a copy row loads
' that copy's shelf image and, for a copy on loan, its borrower. The reserve menu hands the stored
' title code and the count labels to Sys200_01.
Option Strict Off
Imports CvIMEv1.CvIME
Imports System.Data.SqlClient
Imports System.Math
Imports JboxV5R2_Lib.JboxV5R2_Lib
Imports System.IO
Imports JboxV5R2_DBIO

Public Class Sys100_Books

    ''' <summary>
    ''' Set by ZousyoDataDisp to the title code it was last given, even when no record is found; the
    ''' reserve menu passes it to Sys200_01.
    ''' </summary>
    Dim j23_code_val As Integer
    ''' <summary>
    ''' Stays -1 unless the first constructor sets it; lb_book_Click uses it for the m18 counter
    ''' lookup, and the reserve menu passes it on.
    ''' </summary>
    Dim Cur_m18_code As Integer = -1

    '初期値設定
    Friend BookData() As Label
    ''' <summary>
    ''' BookData holds headings at even indices and values at the odd index after each heading;
    ''' BookDalaLine is indexed by that odd value index and holds the row's line count from
    ''' New_AddDalaPanel.
    ''' </summary>
    Dim BookDalaLine() As Integer
    Dim BookDataWidth As Integer

    '蔵書一覧変数
    Const ZousyoDispMax As Integer = 16
    ''' <summary>
    ''' Row 0 is the header and rows 1 to ZousyoDispMax hold copies; the column index follows
    ''' ZousyoLabelW.
    ''' </summary>
    Dim ZousyoLabel(,) As Label
    ''' <summary>
    ''' One "new book" badge per data row, laid over column 0 and shown only when m30_newbook is
    ''' nonzero.
    ''' </summary>
    Dim ZousyoLabelSt() As Label
    ''' <summary>
    ''' A -1 marks the one column that New_addZousyoPanel stretches to fill the panel. Because the
    ''' array is Shared, the computed width replaces the -1 for all later instances, which then keep
    ''' that width. ZousyoLabelT and ZousyoLabelP are indexed in parallel and must keep the same
    ''' length.
    ''' </summary>
    Shared ZousyoLabelW() As Integer = {90, 80, -1, 125, 125, 80, 80}
    Shared ZousyoLabelT() As String = {"状態", "蔵書番号", "場所", "排架場所", "請求記号", "貸出日", "返却予定日"}
    Shared ZousyoLabelP() As ContentAlignment = {ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleCenter}
    Shared Zousyo_m30_code As Integer = 1

    ''' <summary>
    ''' 画面構成
    ''' </summary>
    ''' <remarks></remarks>
    Sub Opac100BookSetKSNO(ByVal j23_code As Integer)

        ' This one connection serves both display calls, so the record and the copy list are read
        ' through the same open connection.
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()


        ' Runs before the list so that j23_code_val is set and the record labels are filled first.
        ZousyoDataDisp(SQL_Con, j23_code)


        ZousyoListDisp(SQL_Con, j23_code)

        SQL_Con.Close()

    End Sub

    ''' <summary>
    ''' 書誌データ表示
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="j23_code"></param>
    ''' <remarks></remarks>
    Sub ZousyoDataDisp(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer)


        Dim SQL_Str As String
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_DR As SqlClient.SqlDataReader

        Dim WrkStr01 As String, WrkStr02 As String, WrkStr03 As String


        Dim i23_cnote_code As String = ""

        Dim nname(5) As String

        ' Kept for Sys100BookMenu05_Click, which reserves this title.
        j23_code_val = j23_code

        ' Value labels are cleared first so that a title with no matching rows leaves blanks
        ' rather than the previous title's text. The contents label at index 15 is rebuilt
        ' separately below.
        BookData(1).Text = "" '書名
        BookData(3).Text = "" '著者
        BookData(5).Text = "" '副書名
        BookData(7).Text = "" 'ｼﾘｰｽﾞ名
        BookData(9).Text = "" '注記
        BookData(11).Text = "" '出版社(人)
        BookData(13).Text = "" '出版年
        BookData(15).Text = "" '内容
        BookData(17).Text = "" 'ページ等・大きさ
        BookData(19).Text = "" 'ISBN
        BookData(21).Text = "" 'KSNOコード


        '１）書誌データの取得
        SQL_Str = "SELECT j23_ksno_code,j23_bname,j23_fname,j23_nname,j23_cnote,j23_isbn10,j23_isbn13" _
                & " FROM j23_book1" _
                & " WHERE j23_code='" & j23_code.ToString & "'" _
                & " AND j23_ksno_code_sub=0"
        ' Only the row whose j23_ksno_code_sub is 0 is read. The code is joined into the SQL text,
        ' not passed as a parameter.
        SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader

        ' When no row is found, the local j23_code is set to 0, and every later block checks
        ' j23_code > 0, so all other queries are skipped.
        If SQL_DR.Read Then
            Dim WrkStr27 As String
            WrkStr27 = SQL_DR.GetSqlString(5).ToString
            ' The ISBN10 value is shown beside ISBN13 only when it is longer than 5 characters. A
            ' 10-character ISBN10 gives "ISBN10桁：<isbn10>  ISBN13桁：<isbn13>", while a blank one
            ' shows only the ISBN13 value.
            If WrkStr27.Length > 5 Then
                WrkStr27 = ("ISBN10桁：" & WrkStr27 & "  ISBN13桁：" & SQL_DR.GetSqlString(6).ToString)
            Else
                WrkStr27 = SQL_DR.GetSqlString(6).ToString
            End If
            '一覧ラベル名
            SetLabel(BookData(1), SQL_DR.GetSqlString(1).ToString, BookDalaLine(1)) '書名
            ' Each value goes through SetLabel with the line count recorded for its row in
            ' BookDalaLine.
            SetLabel(BookData(5), SQL_DR.GetSqlString(2).ToString, BookDalaLine(5)) '副書名
            SetLabel(BookData(7), SQL_DR.GetSqlString(3).ToString, BookDalaLine(7)) 'シリーズ名
            SetLabel(BookData(9), SQL_DR.GetSqlString(4).ToString, BookDalaLine(9)) '内容注記
            SetLabel(BookData(19), WrkStr27, BookDalaLine(19)) 'ISBN
            SetLabel(BookData(21), SQL_DR.GetSqlString(0).ToString, BookDalaLine(21)) 'KSNOコード
        Else
            j23_code = 0
        End If
        SQL_DR.Close()

        ' Publisher, date, page count and size come from j23_book2 for the same code. If this row
        ' is missing, those labels stay blank.
        If j23_code > 0 Then
            SQL_Str = "SELECT j23_pname,j23_pdate,j23_page,j23_size" _
                    & " FROM j23_book2" _
                    & " WHERE j23_code=" & j23_code.ToString
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
            SQL_DR = SQL_Cmd.ExecuteReader
            If SQL_DR.Read Then
                ' Each part gets three leading spaces, and Trim then removes the leading ones.
                ' Page "200p" with size "21cm" gives "ページ：200p   大きさ：21cm", and size alone gives
                ' "大きさ：21cm".
                WrkStr03 = ""

                WrkStr01 = SQL_DR.GetSqlString(2).ToString
                If WrkStr01.Length > 0 Then
                    WrkStr03 = WrkStr03 & "   ページ：" & WrkStr01
                End If

                WrkStr02 = SQL_DR.GetSqlString(3).ToString
                If WrkStr02.Length > 0 Then
                    WrkStr03 = WrkStr03 & "   大きさ：" & WrkStr02
                End If

                WrkStr03 = WrkStr03.Trim

                SetLabel(BookData(11), SQL_DR.GetSqlString(0).ToString, BookDalaLine(11)) '出版社(人)
                SetLabel(BookData(13), SQL_DR.GetSqlString(1).ToString, BookDalaLine(13)) '出版年
                SetLabel(BookData(17), WrkStr03, BookDalaLine(17)) 'ページ等・大きさ

            End If
            SQL_DR.Close()
        End If

        '２）著者名データの取得
        If j23_code > 0 Then
            ' Authors are read in m24_line order, each joined to its role name from m36_writerdiv.
            SQL_Str = "SELECT m24_bookwriter.m24_m25_name,m36_writerdiv.m36_name" _
                    & " FROM m24_bookwriter" _
                    & " INNER JOIN m36_writerdiv" _
                    & " ON m24_bookwriter.m24_m36_code = m36_writerdiv.m36_code" _
                    & " WHERE m24_bookwriter.m24_j23_code=" & j23_code.ToString _
                    & " ORDER BY m24_bookwriter.m24_line"
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
            SQL_DR = SQL_Cmd.ExecuteReader

            i23_cnote_code = ""
            ' Each row appends "||name(role)" to the running string, so the output keeps the row
            ' order.
            While SQL_DR.Read
                nname(0) = i23_cnote_code
                nname(1) = "||"
                nname(2) = SQL_DR.GetSqlString(0).ToString
                nname(3) = "("
                nname(4) = SQL_DR.GetSqlString(1).ToString
                nname(5) = ")"
                i23_cnote_code = String.Concat(nname)
            End While

            SQL_DR.Close()
            ' Empty roles leave "()", which is removed here, and Substring(2) drops the leading
            ' "||". Rows A/著 and B/empty become "||A(著)||B()", then "A(著)||B". The length check
            ' leaves an empty string alone when there are no authors.
            i23_cnote_code = i23_cnote_code.Replace("()", "")
            If i23_cnote_code.Length > 2 Then
                i23_cnote_code = i23_cnote_code.Substring(2)
            End If

            '一覧ラベル名
            SetLabel(BookData(3), i23_cnote_code, BookDalaLine(3)) '著者名
        End If

        '３）内容明細データの取得
        If j23_code > 0 Then
            ' Contents items are read in m27_line order and fill the five-line contents row.
            SQL_Str = "SELECT m27_bname,m27_line" _
                    & " FROM m27_item" _
                    & " WHERE m27_j23_code=" & j23_code.ToString _
                    & " ORDER BY m27_line"
            SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
            SQL_DR = SQL_Cmd.ExecuteReader

            Dim nName5(4) As String
            Dim Cnt As Integer = 0

            Dim WrkStr04 As String

            ' All five slots start empty, so a title with fewer items still produces five lines.
            For Cnt = 0 To 4
                nName5(Cnt) = ""
            Next

            Cnt = 0
            ' Only the first five items (after CutLabel) are kept, but Cnt counts every row so
            ' that the overflow case can be detected below.
            While SQL_DR.Read

                '一覧ラベル名
                WrkStr04 = CutLabel(BookData(15), SQL_DR.GetSqlString(0).ToString) '内容

                If Cnt < 5 Then
                    nName5(Cnt) = WrkStr04
                End If
                Cnt = Cnt + 1

            End While
            SQL_DR.Close()

            '一覧ラベル名
            WrkStr04 = ""
            ' With 5 items or fewer, all five slots are written, and unused slots become blank
            ' lines. With 7 items, the first four are shown followed by a "          :" line.
            ' Either way, the label holds five lines, matching the "5" given for this row in
            ' New_AddDalaPanel.
            If Cnt <= 5 Then
                For Cnt = 0 To 4
                    WrkStr04 = WrkStr04 & nName5(Cnt) & vbCr & vbLf
                Next
            Else
                For Cnt = 0 To 3
                    WrkStr04 = WrkStr04 & nName5(Cnt) & vbCr & vbLf
                Next
                WrkStr04 = WrkStr04 & "          :" & vbCr & vbLf
            End If
            ' Set directly instead of through SetLabel, because the text is already split into
            ' lines.
            BookData(15).Text = WrkStr04

        End If

    End Sub


    '==========================================================================
    '蔵書冊数取得
    '==========================================================================
    Sub ZousyoCountDisp(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer)

        Dim j30_cnt_forlend As Integer
        Dim j30_cnt_lend As Integer

        Dim SQL_Str As String
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_DR As SqlClient.SqlDataReader

        Dim Srchkey As String

        '１）図書蔵書データの取得
        BooKLendCount(SQL_Con, j23_code)

        ' Srchflg(1) chooses which set of count columns is read: suffix 1 when it is 0, otherwise
        ' suffix 2. For example, the query reads j23_bk_n_forlend1 or j23_bk_n_forlend2.
        If LoginUserFlag.Srchflg(1) = 0 Then
            Srchkey = "1"
        Else
            Srchkey = "2"
        End If

        SQL_Str = "SELECT j23_bk_n_forlend" & Srchkey & ",j23_bk_n_lend" & Srchkey & ",j23_bk_n_reserve" & Srchkey _
                & " FROM j23_book5" _
                & " WHERE j23_code=" & j23_code.ToString
        SQL_Cmd = New SqlClient.SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader

        ' When no count row exists, all three count labels show "-".
        If (SQL_DR.Read = True) Then
            j30_cnt_forlend = SQL_DR.GetSqlInt16(0).Value
            j30_cnt_lend = SQL_DR.GetSqlInt16(1).Value
            j23_bk_n_forlend.Text = SQL_DR.GetSqlInt16(0).ToString '貸出可能冊数
            j23_bk_n_lend.Text = SQL_DR.GetSqlInt16(1).ToString '貸出中冊数
            j23_bk_n_reserve.Text = SQL_DR.GetSqlInt16(2).ToString '予約冊数
        Else
            j30_cnt_forlend = 0
            j30_cnt_lend = 0
            j23_bk_n_forlend.Text = "-" '貸出可能冊数
            j23_bk_n_lend.Text = "-" '貸出中冊数
            j23_bk_n_reserve.Text = "-" '予約冊数
        End If
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' Padding with three spaces makes Right always return three characters, even for a short
        ' status. The reserve menu is enabled when the status passed to the constructor ends in
        ' "貸出中".
        If Microsoft.VisualBasic.Right("   " & lb_status.Text, 3) = "貸出中" Then
            Sys100BookMenu05.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' 蔵書一覧表示: shows the counts (ZousyoCountDisp), then the title's copies, withdrawn ones
    ''' left out, one per row up to ZousyoDispMax: status, copy code, location, shelf, call number,
    ''' and for a copy on loan its lend and due dates. "新" marks a new book.
    ''' </summary>
    Sub ZousyoListDisp(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer)
        ' The form's status label must already be set before this runs, because ZousyoCountDisp
        ' reads lb_status.
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_DR As SqlClient.SqlDataReader
        Dim st As Label
        Dim s As String
        Dim I As Integer
        Dim J As Integer

        ' Counts are shown first, then the grid is rebuilt.
        ZousyoCountDisp(SQL_Con, j23_code)

        ' Every row is cleared before filling, so rows beyond the current title's copies stay
        ' empty. Column 0 takes back column 1's row colour because the status colour is painted
        ' onto column 0 only.
        For I = 1 To ZousyoDispMax
            For J = 0 To ZousyoLabelW.Length - 1
                ZousyoLabel(I, J).Text = ""
            Next
            ZousyoLabel(I, 0).BackColor = ZousyoLabel(I, 1).BackColor
            ZousyoLabelSt(I).Visible = False
        Next

        ' Copies must have m30_valid = 0 and m30_remove < 0. The LEFT JOIN to d01_lend keeps only
        ' open loans (d01_valid = 0 and d01_d02_code < 1), so the lend columns are NULL for copies
        ' that are not on loan. The code is passed as a parameter.
        SQL_Cmd = New SqlClient.SqlCommand("SELECT m30_code,m05_name,m31_name,m30_askmarc_str,m30_lendingflg,m30_stopflg," & _
                                           "m30_lossflg,m30_unknownflg,m30_newbook,d01_lendflg,d01_lendday,d01_planday" & _
                                           " FROM m30_collection" & _
                                           " LEFT JOIN m05_location ON m05_code=m30_m05_code" & _
                                           " LEFT JOIN m31_bookshelf ON m31_m05_code=m30_m05_code AND m31_code=m30_m31_code" & _
                                           " LEFT JOIN d01_lend ON d01_m30_code=m30_code AND d01_valid=0 AND d01_d02_code<1" & _
                                           " WHERE m30_j23_code=@j23_code AND m30_valid=0 AND m30_remove<0" & _
                                           " ORDER BY m30_code", SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@j23_code", j23_code)
        SQL_DR = SQL_Cmd.ExecuteReader
        I = 0
        ' Reading stops after ZousyoDispMax rows, so any further copies are not listed.
        Do While I < ZousyoDispMax AndAlso SQL_DR.Read
            I = I + 1
            s = ""
            ' The first matching case wins: loss, then unknown, then lending flag 1 (LendStop when
            ' the open loan has d01_lendflg = 1, otherwise Lend), then lending flag 2, then the
            ' stop flag, and finally available. The text and colour come from the zdf_ template
            ' labels. The last two cases use fixed strings, which lb_book_MouseMove checks for.
            If CInt(SQL_DR("m30_lossflg")) <> 0 Then
                st = zdf_Loss
            ElseIf CInt(SQL_DR("m30_unknownflg")) <> 0 Then
                st = zdf_Unknown
            ElseIf CInt(SQL_DR("m30_lendingflg")) = 1 Then
                st = If(Not IsDBNull(SQL_DR("d01_lendflg")) AndAlso CInt(SQL_DR("d01_lendflg")) = 1, zdf_LendStop, zdf_Lend)
            ElseIf CInt(SQL_DR("m30_lendingflg")) = 2 Then
                st = zdf_Keep
            ElseIf CInt(SQL_DR("m30_stopflg")) = 1 Then
                st = zdf_Stop : s = "禁帯出"
            Else
                st = zdf_Normal : s = "貸出可能"
            End If
            ZousyoLabel(I, 0).Text = If(s.Length > 0, s, st.Text)
            ZousyoLabel(I, 0).BackColor = st.BackColor
            ZousyoLabel(I, 1).Text = SQL_DR("m30_code").ToString
            ZousyoLabel(I, 2).Text = SQL_DR("m05_name").ToString
            ZousyoLabel(I, 3).Text = SQL_DR("m31_name").ToString
            ZousyoLabel(I, 4).Text = SQL_DR("m30_askmarc_str").ToString
            ' Dates appear only when an open loan row was joined, and the planned date is read
            ' from that same row.
            If Not IsDBNull(SQL_DR("d01_lendday")) Then
                ZousyoLabel(I, 5).Text = MakeDispDateMin(CDate(SQL_DR("d01_lendday")))
                ZousyoLabel(I, 6).Text = MakeDispDateMin(CDate(SQL_DR("d01_planday")))
            End If
            ' The badge shows only for copies flagged as new, and it sits on top of the status
            ' cell.
            ZousyoLabelSt(I).Visible = (CInt(SQL_DR("m30_newbook")) <> 0)
        Loop
        SQL_DR.Close()
        SQL_Cmd.Dispose()

    End Sub

    Private Sub New_AddDalaPanel()
        Dim _I As Integer
        Dim H_No As Integer
        ' Each heading is followed by its row height in text lines. There are 11 pairs, so 22
        ' labels are created.
        Dim paramsH() As String = {"資料名", "1", _
                                   "著者名", "1", _
                                   "副書名", "1", _
                                   "シリーズ名", "1", _
                                   "内容注記", "2", _
                                   "出版社名", "1", _
                                   "出版年", "1", _
                                   "内容細目", "5", _
                                   "ページ等・大きさ", "1", _
                                   "ＩＳＢＮ", "1", _
                                   "ＫＳＮＯ", "1"}

        Dim DS_V1W As Integer = ttlDef.Width '項目の幅
        Dim DS_V1H As Integer = ttlDef.Height '改行幅
        ' The value column takes the panel width minus the heading column and small margins.
        Dim DS_V2W As Integer = PanelBookData.Width - 1 - DS_V1W - 2 - 2 '項目の幅
        Dim DS_X1 As Integer = 2 '開始Ｘ位置
        Dim DS_X2 As Integer = DS_X1 + DS_V1W + 1 '開始Ｘ位置
        Dim DS_Y As Integer = 2    '開始Ｙ位置
        Dim J_line As Integer
        Dim DS_BC As Color = Color.FromArgb(223, 217, 203)

        ' Sized from paramsH, so the headings and values occupy indices 0 to 21.
        BookData = New Label((paramsH.Length)) {}
        BookDalaLine = New Integer((paramsH.Length)) {}

        For _I = 0 To paramsH.Length - 1 Step 2
            ' Relies on Option Strict Off to turn the line-count string into an Integer.
            J_line = paramsH(_I + 1)
            ' Height is 4 plus (line height - 4) per line. If ttlDef were 20 pixels high, a 5-line
            ' row would be 4 + 16 × 5 = 84.
            H_No = 4 + (DS_V1H - 4) * J_line

            BookData(_I) = New Label()
            BookData(_I).Name = "BDT" & _I.ToString
            BookData(_I).TabIndex = 100 + _I
            BookData(_I).Size = New Size(DS_V1W, H_No)
            BookData(_I).Location = New Point(DS_X1, DS_Y)
            BookData(_I).TextAlign = ContentAlignment.MiddleLeft
            BookData(_I).BackColor = DS_BC
            BookData(_I).Text = paramsH(_I)
            PanelBookData.Controls.Add(BookData(_I))

            ' Stored at the value label's index, which is the index ZousyoDataDisp passes to
            ' SetLabel.
            BookDalaLine(_I + 1) = J_line

            BookData(_I + 1) = New Label()
            ' The value label's name uses the heading's index, so the pair "BDT8"/"BDV8" belongs
            ' to one row.
            BookData(_I + 1).Name = "BDV" & _I.ToString
            BookData(_I + 1).TabIndex = 101 + _I
            BookData(_I + 1).Size = New Size(DS_V2W, H_No)
            BookData(_I + 1).Location = New Point(DS_X2, DS_Y)
            BookData(_I + 1).TextAlign = ContentAlignment.MiddleLeft
            BookData(_I + 1).BackColor = DS_BC
            BookData(_I + 1).Text = "dummy"
            PanelBookData.Controls.Add(BookData(_I + 1))
            ' The next row starts one pixel below this one, whatever its height.
            DS_Y += H_No + 1
        Next

        ' The panel is fitted to its rows. New_addZousyoPanel places the copy list under this
        ' height, so this method must run first.
        PanelBookData.Size = New Size(PanelBookData.Width, DS_Y + 1)


    End Sub
    '---------------------------------------------------------------------------------
    '蔵書一覧パネルにラベル設定
    '---------------------------------------------------------------------------------
    Private Sub New_addZousyoPanel()
        Dim I As Integer
        Dim J As Integer
        Dim zdf_Bcolor(2) As Color
        Dim zdf_Fcolor(2) As Color
        ' Sized with spare rows and columns beyond those that are filled.
        ReDim ZousyoLabel(ZousyoDispMax + 2, ZousyoLabelW.Length)
        ReDim ZousyoLabelSt(ZousyoDispMax + 2)

        Dim DS_V_H As Integer 'このパネルの１行の高さ
        Dim DS_V_X As Integer
        Dim DS_BC As Color = Color.Silver
        Dim DS_FC As Color = Color.Black
        zdf_Bcolor(0) = Color.FromArgb(255, 255, 192) '通常　タイトル部
        zdf_Bcolor(1) = Color.FromArgb(255, 224, 192) '通常　奇数行
        zdf_Fcolor(0) = Color.Black '通常　タイトル部
        zdf_Fcolor(1) = Color.Black '通常　奇数行

        Dim LW_i As Integer = -1
        Dim LW_j As Integer

        DS_V_X = 1

        ' Adds up the fixed widths plus a 1-pixel gap before each column, and remembers the column
        ' marked -1. With the default widths, this gives 1 + 580 + 6 = 587.
        For LW_j = 0 To ZousyoLabelW.Length - 1
            If ZousyoLabelW(LW_j) > 0 Then
                DS_V_X = DS_V_X + 1 + ZousyoLabelW(LW_j)
            Else
                LW_i = LW_j
            End If
        Next

        ' The flexible column gets the leftover width. For an 800-pixel panel, that is 800 - 587 -
        ' 1 = 212.
        If LW_i >= 0 Then
            ZousyoLabelW(LW_i) = PanelZousyoList.Width - DS_V_X - 1
        End If


        ' The title and the list are stacked directly under PanelBookData, using the height set by
        ' New_AddDalaPanel.
        lbl_zousyo_title.Location = New Point(PanelBookData.Location.X, PanelBookData.Location.Y + PanelBookData.Height)
        PanelZousyoList.Location = New Point(lbl_zousyo_title.Location.X, lbl_zousyo_title.Location.Y + lbl_zousyo_title.Height)

        DS_V_H = zousyoDef.Height

        Dim DS_Y As Integer = 0
        Dim DS_X As Integer = 0
        'タイトル
        DS_Y = DS_Y + 1
        DS_V_X = DS_X + 1
        For J = 0 To ZousyoLabelW.Length - 1
            ZousyoLabel(0, J) = New Label()
            ' Header tags are 10000 + column. Data rows use 10000 + row × 100 + column, so the
            ' handlers recover the row by subtracting 10000 and dividing by 100.
            ZousyoLabel(0, J).Tag = 10000 + J
            ZousyoLabel(0, J).Location = New Point(DS_V_X, DS_Y)
            ZousyoLabel(0, J).Size = New Size(ZousyoLabelW(J), DS_V_H)
            ZousyoLabel(0, J).BackColor = DS_BC
            ZousyoLabel(0, J).ForeColor = DS_FC
            ZousyoLabel(0, J).Font = zousyoDef.Font
            ZousyoLabel(0, J).TextAlign = ContentAlignment.MiddleCenter
            ZousyoLabel(0, J).Text = ZousyoLabelT(J)
            PanelZousyoList.Controls.Add(ZousyoLabel(0, J))
            DS_V_X = DS_V_X + 1 + ZousyoLabelW(J)

        Next

        ' Each data row sits one pixel below the previous one.
        For I = 1 To ZousyoDispMax
            DS_V_X = DS_X + 1
            DS_Y = DS_Y + 1 + DS_V_H
            For J = 0 To ZousyoLabelW.Length - 1
                ZousyoLabel(I, J) = New Label()
                ZousyoLabel(I, J).Tag = 10000 + (I * 100) + J
                ZousyoLabel(I, J).Location = New Point(DS_V_X, DS_Y)
                ZousyoLabel(I, J).Size = New Size(ZousyoLabelW(J), DS_V_H)
                ' Rows alternate colours by I Mod 2: odd rows use index 1 and even rows use index
                ' 0.
                ZousyoLabel(I, J).BackColor = zdf_Bcolor(I Mod 2)
                ZousyoLabel(I, J).ForeColor = zdf_Fcolor(I Mod 2)
                ZousyoLabel(I, J).Font = zousyoDef.Font
                ZousyoLabel(I, J).TextAlign = ZousyoLabelP(J)
                ZousyoLabel(I, J).Text = ""
                PanelZousyoList.Controls.Add(ZousyoLabel(I, J))
                ' Only data rows get handlers, so the tag decoding never sees a header label.
                AddHandler ZousyoLabel(I, J).Click, AddressOf lb_book_Click
                AddHandler ZousyoLabel(I, J).MouseMove, AddressOf lb_book_MouseMove
                AddHandler ZousyoLabel(I, J).MouseLeave, AddressOf lb_book_MouseLeave

                DS_V_X = DS_V_X + 1 + ZousyoLabelW(J)
            Next

            '新
            ZousyoLabelSt(I) = New Label()
            ' The badge takes column 0's position and is brought to the front so it covers the
            ' status cell.
            ZousyoLabelSt(I).Location = ZousyoLabel(I, 0).Location
            ZousyoLabelSt(I).Size = lb_new_backcolor.Size
            ZousyoLabelSt(I).BackColor = lb_new_backcolor.BackColor
            ZousyoLabelSt(I).ForeColor = lb_new_backcolor.ForeColor
            ZousyoLabelSt(I).Font = lb_new_backcolor.Font
            ZousyoLabelSt(I).TextAlign = lb_new_backcolor.TextAlign
            ZousyoLabelSt(I).Text = lb_new_backcolor.Text
            ZousyoLabelSt(I).Visible = False
            PanelZousyoList.Controls.Add(ZousyoLabelSt(I))
            ZousyoLabelSt(I).BringToFront()

        Next

        ' The height covers the header and all ZousyoDispMax rows.
        PanelZousyoList.Size = New Size(PanelZousyoList.Width, DS_Y + 1 + DS_V_H)

        ' The loan status label sits just above the list's top-right corner.
        lend_status.Location = New Point(PanelZousyoList.Location.X + PanelZousyoList.Width - lend_status.Width, _
                                         PanelZousyoList.Location.Y - lend_status.Height)

    End Sub

    '////////////////////////////////////////////////////////////////////////////
    ' 一覧のマウス制御
    '----------------------------------------------------------------------------

    Private Sub lb_book_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim TgtObj As Label
        Dim TgtNo As Integer

        ' 変数定義
        TgtObj = CType(sender, Label)

        ' Option Strict Off lets the Tag convert to Integer. Tag 10304 becomes 304, and 304 \ 100
        ' gives row 3.
        TgtNo = TgtObj.Tag
        If TgtNo > 10000 Then TgtNo = TgtNo - 10000
        TgtNo = TgtNo \ 100

        ' The hand cursor shows only over rows marked "貸出可能" or "禁帯出". Otherwise the cursor is
        ' left unchanged until MouseLeave resets it.
        If TgtNo >= 0 AndAlso _
        ZousyoLabel(TgtNo, 0).Text = "貸出可能" Then
            Cursor = Cursors.Hand
        End If

        If TgtNo >= 0 AndAlso _
        ZousyoLabel(TgtNo, 0).Text = "禁帯出" Then
            Cursor = Cursors.Hand
        End If

    End Sub

    Private Sub lb_book_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Default
    End Sub

    Private Sub lb_book_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim TgtObj As Label
        Dim TgtNo As Integer

        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Dim SQL_DR As SqlClient.SqlDataReader

        Dim jname As String
        Dim kname As String
        Dim IMG As String = ""
        Dim imagefile As System.Drawing.Image = Nothing

        Dim imgread As String
        Dim nLine As Integer = 0

        ' 変数定義
        TgtObj = CType(sender, Label)

        ' The row number is decoded from the Tag the same way as in lb_book_MouseMove.
        TgtNo = TgtObj.Tag
        If TgtNo > 10000 Then TgtNo = TgtNo - 10000
        TgtNo = TgtNo \ 100
        If TgtNo >= 0 Then
            l_LendUser.Text = "" '①-2.貸出中ユーザー情報


            SQL_Con.Open()

            ' Finds the shelf image path and location names for the copy whose code is shown in
            ' column 1 of the clicked row.
            imgread = "SELECT m31_image,m05_code,m05_name,m31_code,m31_name" _
            & " FROM m31_bookshelf" _
            & " JOIN m30_collection ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code" _
            & " JOIN m05_location ON m31_m05_code=m05_code" _
            & " WHERE m30_code=@m30_code"

            SQL_Cmd = New SqlClient.SqlCommand(imgread, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m30_code", ZousyoLabel(TgtNo, 1).Text)
            SQL_DR = SQL_Cmd.ExecuteReader
            ' When no row is found, IMG stays empty, and the image step below shows the "no image"
            ' message.
            If SQL_DR.Read = True Then
                IMG = SQL_DR.GetSqlString(0).Value
                jname = SQL_DR.GetSqlString(2).Value
                kname = SQL_DR.GetSqlString(4).Value
            End If
            SQL_DR.Close()
            SQL_Cmd.Dispose()


            ' The borrower is looked up only when this m18 counter, read for Cur_m18_code, is
            ' above 0.
            nLine = Read_m18_authoperate_int16(SQL_Con, Cur_m18_code, "m18_counter31")

            If nLine > 0 Then
                '貸出中や一時貸出中用----------------------------
                If (ZousyoLabel(TgtNo, 0).Text = "貸出中" Or ZousyoLabel(TgtNo, 0).Text = "一時貸出") Then
                    '貸出中ユーザー取得用

                    Read_m01_grade(SQL_Con)
                    Read_m02_class(SQL_Con)

                    ' Finds users with an open loan (d01_d02_code <= 0) for this copy. Only the
                    ' first row read is displayed.
                    imgread = "SELECT m22_code , m22_m01_code , m22_m02_code , m22_number , m22_name" _
                            & " FROM m22_user" _
                            & " WHERE m22_code IN (" _
                                & " SELECT d01_m22_code" _
                                & " FROM d01_lend" _
                                & " WHERE d01_d02_code<= 0" _
                                & " AND d01_m30_code=@m30_code" _
                            & " )"

                    SQL_Cmd = New SqlClient.SqlCommand(imgread, SQL_Con)
                    SQL_Cmd.Parameters.AddWithValue("@m30_code", ZousyoLabel(TgtNo, 1).Text)
                    SQL_DR = SQL_Cmd.ExecuteReader
                    If SQL_DR.Read = True Then
                        l_LendUser.Text = "貸出中：" & Get_ClassNameNumber(SQL_DR.GetSqlInt16(1).Value, SQL_DR.GetSqlInt16(2).Value, SQL_DR.GetSqlInt16(3).Value) & vbCrLf & _
                        SQL_DR.GetSqlString(0).Value & "：" & SQL_DR.GetSqlString(4).Value
                    End If
                    SQL_DR.Close()
                    SQL_Cmd.Dispose()
                End If
            End If

            ' The connection is closed before the image work, which needs no database access.
            SQL_Con.Close()
            SQL_Con.Dispose()



            ' The previous image is disposed only after the panel has been given its new image or
            ' Nothing.
            Dim oldImage As System.Drawing.Image = pnl_LocationImage.BackgroundImage
            If IMG.Length > 0 AndAlso File.Exists(IMG) Then
                Try
                    lb_LocationMsg1.Visible = False
                    lb_LocationMsg2.Visible = False
                    lb_LocationMsg3.Visible = False
                    ' The file is read into memory first so that the Image does not keep the file
                    ' open. The thumbnail is sized to the panel, and the full image is then
                    ' disposed.
                    imagefile = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(IMG)))

                    pnl_LocationImage.BackgroundImage = imagefile.GetThumbnailImage(pnl_LocationImage.Width, pnl_LocationImage.Height, _
                                            New Drawing.Image.GetThumbnailImageAbort(AddressOf GetThumbnailImageAbort), _
                                            New IntPtr)
                    imagefile.Dispose()

                Catch ex As Exception
                    ' A failed load shows the third message and leaves the panel blank.
                    If imagefile IsNot Nothing Then imagefile.Dispose()
                    lb_LocationMsg3.Visible = True
                    pnl_LocationImage.BackgroundImage = Nothing
                End Try

            Else
                ' When there is no path or the file does not exist, only the second message is
                ' shown.
                lb_LocationMsg1.Visible = False
                lb_LocationMsg2.Visible = True
                lb_LocationMsg3.Visible = False
                pnl_LocationImage.BackgroundImage = Nothing

            End If
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' GetThumbnailImage needs this callback, and it never asks to abort.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function

    '==========================================================================
    '処理名：コンストラクタ
    '機能　：初期化
    '==========================================================================
    Public Sub New(ByVal in_m18_code As Integer, ByVal j23_code As Integer, ByVal md As Label)
        'この呼び出しはデザイナで必要です。
        MyBase.New()

        'ウイドース・フォーム・デザイナ・サポートに必要
        InitializeComponent()

        ' Must be set before Opac100BookSetKSNO, whose click and reserve paths later use it.
        Cur_m18_code = in_m18_code

        'データパネルに項目設定
        New_AddDalaPanel()

        '蔵書一覧パネルにラベル設定
        New_addZousyoPanel()

        ' Copies the status from the caller's label before loading data, because ZousyoCountDisp
        ' tests lb_status.Text to enable the reserve menu.
        lb_status.BackColor = md.BackColor
        lb_status.Text = md.Text

        '画面構成
        Opac100BookSetKSNO(j23_code)
    End Sub

    ''' <summary>
    ''' Builds the same panels without loading any title, and Cur_m18_code stays -1.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer)
        'この呼び出しはデザイナで必要です。
        MyBase.New()

        'ウイドース・フォーム・デザイナ・サポートに必要
        InitializeComponent()

        'データパネルに項目設定
        New_AddDalaPanel()

        '蔵書一覧パネルにラベル設定
        New_addZousyoPanel()

    End Sub

    Private Sub Sys100BookMenu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys100BookMenu08.Click
        ' Disposing the form removes it, along with the labels it created in code.
        Me.Dispose()
    End Sub

    Private Sub Sys100BookMenu05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys100BookMenu05.Click
        Dim dtSys200_01 As Sys200_01
        ' Gives the reservation view the title code and the live count labels, and adds it on top
        ' of this form with focus in yoyaku_user.
        dtSys200_01 = New Sys200_01(Cur_m18_code, j23_code_val, j23_bk_n_forlend, j23_bk_n_lend, j23_bk_n_reserve)
        Me.Controls.Add(dtSys200_01)
        dtSys200_01.BringToFront()
        dtSys200_01.yoyaku_user.Focus()
    End Sub

End Class
