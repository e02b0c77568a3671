' Produces book-register reports from a SQL Server query in three forms: a paged Excel preview,
' delimited text files, and a flat Excel sheet saved to disk. Count_3 builds the SELECT list,
' FROM, WHERE and ORDER BY pieces from a condition file and returns them through ByRef strings,
' along with the row count and price total. The Exec methods join those pieces into one query and
' read the result columns by position, so their indices depend on the select-list order in
' Count_3. Exec_2_1s supports a two-pass pattern: one pass counts pages and a second pass fills
' the template and labels each page against the total.
Imports System.IO

Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    '
    Private Const Cout_2_1_Fn As String = "list050.xls"      '出力Excelファイルパス
    Private Const Cout_2_1_Sh As String = "list050"          '出力EXcelシート名
    ''' <summary>
    ''' Exec_3_4 uses this template and loads it from InputXlsPath.
    ''' </summary>
    Private Const Cout_3_1_Xl As String = "Xls250.xls"       '印刷用雛形（Crystalレポート、シート１）

    ''' <summary>
    ''' Fills the paged template with ten books per page and returns the number of pages started.
    ''' With OutFlg False nothing is written to Excel and PageMAX is not used, so a caller can run
    ''' this once to get the page total. It can then run again with OutFlg True and that total as
    ''' PageMAX. The row warning reads Output_Count_Max, so Count_3 must have run first.
    ''' </summary>
    Private Function Exec_2_1s(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, ByVal PageMAX As Integer, ByVal OutFlg As Boolean) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String
        Dim DispBuf As String
        Dim kms As Integer
        Dim f3 As String = ""
        ' Nothing gives the minimum Date value, so the first row's receive date is compared
        ' against that.
        Dim m30_receiveday_wk As Date = Nothing
        '
        If OutFlg = False Then
            ' The warning appears only in the counting pass, so the user is asked once per report.
            ' Answering No returns 0 pages.
            If Output_Count_Max > 2000 Then
                If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", "継続確認", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Return 0
            End If
        End If
        '
        If OutFlg = True Then       'Excel作成
            ' Opens the template from InputXlsPath and starts sheet list050 as page "1". Each
            ' later page is added through Page.Next.
            Me.XlsReportCtrlWrk.FileName = Me.InputXlsPath & Cout_2_1_Fn            '読み込むファイル
            Me.XlsReportCtrlWrk.Start.File()
            Me.XlsReportCtrlWrk.Option.ExcelMode = False                            'Excel表示（Excelの場合は True)
            Me.XlsReportCtrlWrk.Page.Begin(Cout_2_1_Sh, "1")                 '複数シートの場合は新しい名前を指定（新しいシート名）
        End If
        '
        Dim PageBreak As Boolean = True
        Dim printcursol As Integer = 0                    '印字カーソル
        kms = 0                        'キレモノ件数
        Dim PageCount As Integer = 0                    'ページ数
        If OutFlg = True Then       'Excel作成
            Disp_Percent(0)
            Me.l_convPercent.Visible = True
        End If
        '
        Dim page_price_sum As Long = 0         'ページ内価格合計額
        ' The query pieces come from Count_3. Positions read below (0 code, 4 price, 5 receive
        ' date, 11 title and so on) follow the order of its select list.
        strSQL = "SELECT " & sl & _
                " FROM " & fr & _
                " WHERE " & wh & _
                " ORDER BY " & od
        cmd = New SqlClient.SqlCommand(strSQL, SQL_Con)
        '
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader
        '
        While reader.Read
            kms += 1        '件数
            printcursol += 1                    '印字カーソル
            ' When Page_m30_receiveday is set, each change of receive date forces a new page, so a
            ' page holds books received on one day only.
            If Page_m30_receiveday = True Then      '受入日付　所定様式
                If m30_receiveday_wk <> reader.GetSqlDateTime(5).Value Then
                    m30_receiveday_wk = reader.GetSqlDateTime(5).Value
                    PageBreak = True
                End If
            End If
            ' printcursol is increased before this test and reset to 0 on every break, so a page
            ' uses positions 0 to 9. For example, the 11th row of a page reaches 10 and starts the
            ' next page at position 0.
            If printcursol >= 10 Then
                PageBreak = True                    '次のページ
            End If
            If PageBreak = True Then         '改行とページオーバーの場合
                ' Page.Begin already created the first page, so Next is called only from the
                ' second break on.
                If kms > 1 Then
                    If OutFlg = True Then       'Excel作成
                        Me.XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
                If OutFlg = True Then       'Excel作成
                    Disp_Percent(kms)
                End If
                PageBreak = False
                PageCount += 1
                If OutFlg = True Then       'Excel作成
                    Me.XlsReportCtrlWrk.Page.Start(1)
                End If
                printcursol = 0                      '印字位置リセット
                page_price_sum = 0
                ' With PageCount 3 and PageMAX 7 this gives "(3/7)". In the counting pass PageMAX
                ' is 0, but the text is never written.
                DispBuf = "(" & PageCount.ToString & "/" & PageMAX.ToString & ")"
                ' With m13_dateflg 0, the print date and the page counter share the **印刷日 cell.
                ' Any other value writes only the counter there.
                If m13_dateflg = 0 Then              '日付のみ項目・前の列へ
                    If OutFlg = True Then       'Excel作成
                        Me.XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd") & " " & DispBuf
                    End If
                Else                                 '日付のみ項目・次の列へ
                    If OutFlg = True Then       'Excel作成
                        Me.XlsReportCtrlWrk.Cell("**印刷日").Value = DispBuf
                    End If
                End If
                If OutFlg = True Then       'Excel作成
                    Me.XlsReportCtrlWrk.Cell("**学校名").Value = m13_name
                End If
                If OutFlg = True Then       'Excel作成
                    If Me.cb_WriteCond.Checked = True Then
                        Me.XlsReportCtrlWrk.Cell("**条件ファイル").Value = "条件：" & Me.SvFileCond
                    End If
                End If
            End If
            ' Prices of zero or less print as blank, and positive prices print as plain digits.
            If reader.GetSqlInt32(4).Value > 0 Then
                f3 = reader.GetSqlInt32(4).ToString
            Else
                f3 = ""
            End If
            If OutFlg = True Then       'Excel作成
                ' Each book takes two template rows, so the row offset printcursol*2 steps 0, 2,
                ' …, 18 below each named cell at column offset 0.
                Me.XlsReportCtrlWrk.Cell("**受入先", 0, printcursol * 2).Value = Get_m04_name(reader.GetSqlInt16(6).Value)
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**受入日付", 0, printcursol * 2).Value = Gets_Date(reader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd"))
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**蔵書番号", 0, printcursol * 2).Value = reader.GetSqlString(0).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**書名　巻次", 0, printcursol * 2).Value = reader.GetSqlString(11).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**著者名", 0, printcursol * 2).Value = reader.GetSqlString(17).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, printcursol * 2).Value = reader.GetSqlString(12).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**出版社", 0, printcursol * 2).Value = reader.GetSqlString(13).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**出版年", 0, printcursol * 2).Value = reader.GetSqlString(14).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**価格", 0, printcursol * 2).Value = f3
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**請求記号", 0, printcursol * 2).Value = reader.GetSqlString(2).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**ＩＳＢＮ", 0, printcursol * 2).Value = reader.GetSqlString(15).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**新ＩＳＢＮ", 0, printcursol * 2).Value = reader.GetSqlString(16).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**備考", 0, printcursol * 2).Value = reader.GetSqlString(3).Value
            End If
            If OutFlg = True Then       'Excel作成
                ' Size and page count share one cell, joined by "/".
                Me.XlsReportCtrlWrk.Cell("**ｻｲｽﾞ/ﾍﾟｰｼﾞ", 0, printcursol * 2).Value = reader.GetSqlString(18).Value & "/" & reader.GetSqlString(19).Value
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**財源", 0, printcursol * 2).Value = Get_m03_name(reader.GetSqlInt16(22).Value)
            End If
            If OutFlg = True Then       'Excel作成
                Me.XlsReportCtrlWrk.Cell("**資料種別", 0, printcursol * 2).Value = Gets_m15_name(reader.GetSqlInt16(20).Value)
            End If
            '
            If reader.GetSqlInt32(4).Value > 0 Then
                ' Only positive prices are added, and the total restarts at each page break.
                page_price_sum += reader.GetSqlInt32(4).Value
            End If
        End While
        ' Closing the reader frees the connection for the lookups or queries that follow.
        reader.Close()
        cmd.Dispose()
        If OutFlg = True Then       'Excel作成
            ' Page.End closes the last page. The options below must be set before Out.PreView,
            ' which shows the result with fn as the save name.
            Me.XlsReportCtrlWrk.Page.End()
        End If
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.SaveName = fn
        End If      'Excel作成
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlFullPage
        End If      'Excel作成
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        End If      'Excel作成
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.ProgressDialog = False                           '進行ダイアログの使用
        End If
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.ViewCaption = "図書台帳（Ｂ）"          'プレビュー画面のタイトル
        End If      'Excel作成
        If OutFlg = True Then       'Excel作成
            Call Disp_OpenPreView()
        End If
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Option.ViewUseExcelHide = True              'プレビュー時にExcelを非表示（デフォルト）     Excel版で有効（Excel 97無視））
        End If
        If OutFlg = True Then       'Excel作成
            Me.XlsReportCtrlWrk.Out.PreView()
        End If
        If OutFlg = True Then       'Excel作成
            Me.l_convPercent.Visible = False
        End If
        ' Page breaks depend only on the data read, not on OutFlg, so the counting pass returns
        ' the same total that the output pass will reach.
        Return PageCount
    End Function

    ''' <summary>
    ''' Writes the same columns as the paged report to SvFilePath &amp; fn, one line per book, with
    ''' TrmChr between fields and QuaChr around each. STR20 is quote, separator, quote. With "," and
    ''' a double quote a row reads "a","b",…, and with a tab and an empty quote it reads
    ''' a&lt;TAB&gt;b. Header names start with an apostrophe.
    ''' </summary>
    Private Sub Exec_2_23s(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, ByVal TrmChr As String, ByVal QuaChr As String)
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String
        Dim f3 As String = ""
        Dim STR_ As String = QuaChr
        Dim STR20 As String = QuaChr & TrmChr & QuaChr
        Dim STREND As String = QuaChr
        Dim reader As SqlClient.SqlDataReader
        Dim wFILE As StreamWriter
        '
        ''外部ファイル作成
        strSQL = "SELECT " & sl & _
                " FROM " & fr & _
                " WHERE " & wh & "ORDER BY " & od
        ' The reader stays open while the file is created and written, and both are closed only
        ' after the last row.
        cmd = New SqlClient.SqlCommand(strSQL, SQL_Con)
        reader = cmd.ExecuteReader
        '''ファイル処理
        If rb_ChrCode1_1.Checked = True Then
            ' Code page 932 is Shift_JIS. The Encoding.UTF8 object writes a byte order mark at the
            ' start of the file.
            wFILE = New StreamWriter(Me.SvFilePath & fn, False, System.Text.Encoding.GetEncoding(932)) 'ShiftJISで書き込む　FALSE:上書き
        Else
            wFILE = New StreamWriter(Me.SvFilePath & fn, False, System.Text.Encoding.UTF8) 'UTF8で書き込む　FALSE:上書き
        End If
        '項目名処理
        wFILE.WriteLine(STR_ & "'蔵書番号" & STR20 & _
                "'書名　巻次" & STR20 & _
                "'著者名" & STR20 & _
                "'各巻書名・独立著作" & STR20 & _
                "'出版社" & STR20 & _
                "'出版年" & STR20 & _
                "'価格" & STR20 & _
                "'請求記号" & STR20 & _
                "'ＩＳＢＮ" & STR20 & _
                "'新ＩＳＢＮ" & STR20 & _
                "'備考" & STR20 & _
                "'受入年月日" & STR20 & _
                "'受入先" & STR20 & _
                "'サイズ／ページ" & STR20 & _
                "'財源" & STR20 & _
                "'資料種別" & STREND)
        '掲載処理
        While reader.Read
            ' Zero or negative prices become an empty field. The price does not go through Dbl_Qua
            ' but still sits between the quote characters.
            If reader.GetSqlInt32(4).Value > 0 Then
                f3 = reader.GetSqlInt32(4).ToString
            Else
                f3 = ""
            End If
            ' Text columns pass through Dbl_Qua with the quote character. Size and page are each
            ' passed separately and then joined by "/" inside one field. Dates and lookup names
            ' are written as returned.
            wFILE.WriteLine(STR_ & Dbl_Qua(reader.GetSqlString(0).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(11).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(17).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(12).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(13).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(14).Value, QuaChr) & _
                    STR20 & f3 & _
                    STR20 & Dbl_Qua(reader.GetSqlString(2).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(15).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(16).Value, QuaChr) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(3).Value, QuaChr) & _
                    STR20 & Gets_Date(reader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")) & _
                    STR20 & Get_m04_name(reader.GetSqlInt16(6).Value) & _
                    STR20 & Dbl_Qua(reader.GetSqlString(18).Value, QuaChr) & "/" & Dbl_Qua(reader.GetSqlString(19).Value, QuaChr) & _
                    STR20 & Get_m03_name(reader.GetSqlInt16(22).Value) & _
                    STR20 & Gets_m15_name(reader.GetSqlInt16(20).Value) & _
                    STREND)
        End While
        ' Closing the writer flushes buffered text to disk before the reader and command are
        ' released.
        wFILE.Close()
        reader.Close()
        cmd.Dispose()
        '
    End Sub

    '印刷件数の取得
    Private Sub Count_3(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByVal fn As String)
        ''変数クリア
        Call dbf_clear()
        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book3 = True
        dbf_j23_book6 = True
        '
        ''S1 SQL文 SELECT WHERE 取得
        wh = Make_WHERE(fn)
        ''S3 条件SQL文取得
        wh = Make_WhDef(fn, 3, wh)
        ''S4 ORDER BY 取得
        od = Make_ORDER(fn, 3)
        ''S6 From 取得
        fr = Make_FROM_(fn)
        ''S7 Select 取得
        sl = "m30_code,m30_j23_code,m30_askmarc_str,m30_info,m30_price," & _
            "m30_receiveday,m30_m04_code,m30_unknownflg,m30_unknownday,m30_lossflg,m30_lossday," & _
        "ISNULL(j23_rname,''),ISNULL(j23_cnote,'')," & _
        "ISNULL(j23_pname,''),ISNULL(j23_pdate,'')," & _
        "ISNULL(j23_isbn10,'')," & _
        "ISNULL(j23_isbn13,'')," & _
        "ISNULL(j23_writerlist,'')," & _
        "ISNULL(j23_size,'')," & _
        "ISNULL(j23_page,'')," & _
        "ISNULL(j23_m15_code,'')," & _
        "ISNULL(j23_rnameykey,'')," & _
        "m30_m03_code,m30_unknownday"
        '
        ''件数
        Dim strSQL As String
        ' sl, fr, wh and od are ByRef, so the strings built above go back to the caller for the
        ' Exec methods. The order of the select list fixes the column positions those methods
        ' read.
        Dim cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader
        ' CAST to BIGINT makes SUM return bigint, which GetSqlInt64 reads, rather than int, which
        ' could overflow on a large total. COUNT(m30_price) counts only rows with a non-null
        ' price, and that count becomes Output_Count_Max.
        strSQL = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price)" & _
                " FROM " & fr & _
                " WHERE " & wh
        cmd = New SqlClient.SqlCommand(strSQL, SQL_Con)
        reader = cmd.ExecuteReader
        If reader.Read = True Then
            ' SUM is NULL when no row matches or every price is NULL, so both values fall back to
            ' 0. The outer Else covers a result with no row at all.
            If IsDBNull(reader.GetValue(0)) = False Then
                m30_price_sum = reader.GetSqlInt64(0).Value
                Me.Output_Count_Max = reader.GetSqlInt32(1).Value
            Else
                m30_price_sum = 0
                Me.Output_Count_Max = 0
            End If
        Else
            m30_price_sum = 0
            Me.Output_Count_Max = 0
        End If
        reader.Close()
        cmd.Dispose()
    End Sub

    '明細Ａリスト
    Private Sub Exec_3_1(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Calls Exec_3_1s twice. The first call runs without output and with 0 as the total, and
        ' its result is taken as a count. Only if that count is above 0 does the second call run
        ' with output on and the count passed in.
        Dim cntMax As Integer
        '件数
        cntMax = Me.Exec_3_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        If cntMax > 0 Then
            '出力
            cntMax = Me.Exec_3_1s(SQL_Con, sl, fr, wh, od, fn, cntMax, True)
        End If
    End Sub

    Private Sub Exec_3_2(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Tab-separated, with no quote character around fields.
        Call Exec_3_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")
    End Sub

    '明細ＣＳＶリスト
    Private Sub Exec_3_3(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Comma-separated, with every field enclosed in double quotes.
        Call Exec_3_23s(SQL_Con, sl, fr, wh, od, fn, ",", """")
    End Sub

    '明細Ａリスト(Excel版）
    Private Sub Exec_3_4(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim cmd As SqlClient.SqlCommand
        Dim strSQL As String
        Dim f3 As String = ""
        Dim cnt As Integer
        ' Writes one row per book to sheet1 of the Xls250 template and saves it without a preview.
        ' Page.Start runs once here, so every row lands on the same page.
        Me.XlsReportCtrlWrk.FileName = Me.InputXlsPath & Cout_3_1_Xl            '読み込むファイル
        Me.XlsReportCtrlWrk.Start.File()
        Me.XlsReportCtrlWrk.Option.ExcelMode = False                             'Excel表示（Excelの場合は True)
        Me.XlsReportCtrlWrk.Page.Begin("sheet1", "1")                 '複数シートの場合は新しい名前を指定（新しいシート名）
        Me.XlsReportCtrlWrk.Page.Start(1)
        '
        ''外部ファイル作成
        strSQL = "SELECT " & sl & _
                " FROM " & fr & _
                " WHERE " & wh & _
                "ORDER BY " & od
        cmd = New SqlClient.SqlCommand(strSQL, SQL_Con)
        Dim reader As SqlClient.SqlDataReader
        reader = cmd.ExecuteReader
        cnt = 0
        Me.l_convPercent.Visible = True
        Call Disp_XlsMake()
        While reader.Read
            ' cnt starts at 1 for the first book, so data begins one row below Pos row 0.
            cnt += 1
            If reader.GetSqlInt32(4).Value > 0 Then
                f3 = reader.GetSqlInt32(4).ToString
            Else
                f3 = ""
            End If
            ' Columns 0 to 15 follow the same field order as the text-file header.
            Me.XlsReportCtrlWrk.Pos(0, cnt).Value = reader.GetSqlString(0).Value
            Me.XlsReportCtrlWrk.Pos(1, cnt).Value = reader.GetSqlString(11).Value
            Me.XlsReportCtrlWrk.Pos(2, cnt).Value = reader.GetSqlString(17).Value
            Me.XlsReportCtrlWrk.Pos(3, cnt).Value = reader.GetSqlString(12).Value
            Me.XlsReportCtrlWrk.Pos(4, cnt).Value = reader.GetSqlString(13).Value
            Me.XlsReportCtrlWrk.Pos(5, cnt).Value = reader.GetSqlString(14).Value
            Me.XlsReportCtrlWrk.Pos(6, cnt).Value = f3
            Me.XlsReportCtrlWrk.Pos(7, cnt).Value = reader.GetSqlString(2).Value
            Me.XlsReportCtrlWrk.Pos(8, cnt).Value = reader.GetSqlString(15).Value
            Me.XlsReportCtrlWrk.Pos(9, cnt).Value = reader.GetSqlString(16).Value
            Me.XlsReportCtrlWrk.Pos(10, cnt).Value = reader.GetSqlString(3).Value
            Me.XlsReportCtrlWrk.Pos(11, cnt).Value = Gets_Date(reader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd"))
            Me.XlsReportCtrlWrk.Pos(12, cnt).Value = Get_m04_name(reader.GetSqlInt16(6).Value)
            Me.XlsReportCtrlWrk.Pos(13, cnt).Value = reader.GetSqlString(18).Value & "/" & reader.GetSqlString(19).Value
            Me.XlsReportCtrlWrk.Pos(14, cnt).Value = Get_m03_name(reader.GetSqlInt16(22).Value)
            Me.XlsReportCtrlWrk.Pos(15, cnt).Value = Gets_m15_name(reader.GetSqlInt16(20).Value)
            ' Column 16 takes query column 23, the second m30_unknownday in the select list,
            ' formatted like the receive date.
            Me.XlsReportCtrlWrk.Pos(16, cnt).Value = Gets_Date(reader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd"))
        End While
        reader.Close()
        cmd.Dispose()
        Call Disp_XlsWrite()
        '
        Me.XlsReportCtrlWrk.Page.End()
        ' Saves to SvFilePath & fn in Excel 2003 format.
        Me.XlsReportCtrlWrk.Out.File(Me.SvFilePath & fn, VBReport.XlsReportCtrl.xlVersion.xlExcel2003)
        ' Hides the progress label once the file has been written.
        Me.l_convPercent.Visible = False
    End Sub

End Class
