' Reads book records from SQL Server and writes them out as paged spreadsheet reports through the
' shared XlsReportCtrlWrk control, as delimited text files, or as one flat spreadsheet. Count_6
' fills the ByRef select, from, where and order strings for a chosen condition file and stores the
' price total and priced-record count in shared fields. The export routines run that query and
' read each column by its ordinal in the select list. Each paged report makes two passes: a
' count-only pass that finds the page total, then an output pass that prints "page of total"
' labels, shows progress in l_convPercent and opens a preview.
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO

Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Exec_5_1s uses the first template and sheet pair, Exec_6_1s uses the second, and Exec_6_4
    ''' opens Cout_6_1_Xl and writes to its "sheet1".
    ''' </summary>
    Private Const Cout_5_1_Fn As String = "list200.xls"             '//  エクセルテンプレート
    Private Const Cout_5_1_Sh As String = "list200"                 '//  エクセルシート名
    Private Const Cout_6_1_Fn As String = "list210.xls"             '//  エクセルテンプレート
    Private Const Cout_6_1_Sh As String = "list210"                 '//  エクセルシート名
    Private Const Cout_6_1_Xl As String = "Xls210.xls"              '//  エクセルテンプレート

    ''' <summary>
    ''' With OutFlg False nothing touches the report and only PageNum is counted. With OutFlg True
    ''' the same paging is replayed and each cell is written, and PageMAX is the total from the
    ''' count pass. A page holds 10 records, and a new page also starts when column 23 changes while
    ''' Page_m30_removeday is set. For example, 25 rows put pages at rows 1, 11 and 21, so the
    ''' result is 3.
    ''' </summary>
    Private Function Exec_5_1s(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, _
    ByVal PageMAX As Integer, ByVal OutFlg As Boolean) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim ListCount As Integer

        Dim m30_removeday As Date '//  除籍日付チェック用
        Dim Sv_m30_price As String '// 価格保存用

        m30_removeday = Nothing
        Sv_m30_price = ""

        If OutFlg = False Then
            ' Output_Count_Max is the priced-record count that Count_6 stores. Returning 0 here
            ' tells the caller there is nothing to print.
            If Output_Count_Max > 2000 Then
                If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", _
                                    "継続確認", _
                                    MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then
                    Exec_5_1s = 0
                    Exit Function
                End If
            End If
        End If

        ' The template is loaded only on the output pass, so the count pass needs no report file.
        If OutFlg = True Then
            XlsReportCtrlWrk.FileName = InputXlsPath & Cout_5_1_Fn
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin(Cout_5_1_Sh, "1")
        End If

        Dim PageOutFlg As Boolean = True
        Dim No As Integer = 0
        ListCount = 0
        Dim PageNum As Integer = 0
        Dim pg_1_1_wk As String
        Dim SQL_Dr As SqlDataReader
        Dim SQL_Sel As String
        Dim intWk As Long = 0

        If OutFlg = True Then
            Disp_Percent(0)
            l_convPercent.Visible = True
        End If
        ' Every part is joined into the SQL text exactly as the caller built it. The reads below
        ' use fixed ordinals, so the select list must keep the column order set in Count_6.
        SQL_Sel = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & " ORDER BY " & od
        SQL_Cmd = New SqlCommand(SQL_Sel, SQL_Con)
        SQL_Dr = SQL_Cmd.ExecuteReader()
        Try

        ' No is raised before the page check. The first row of each page resets it to 0 and is
        ' written at offset 0, and No reaching 10 breaks the page, so each page holds ten rows.
        Do While SQL_Dr.Read = True
            ListCount = ListCount + 1
            No = No + 1

            If Page_m30_removeday = True Then
                ' The stored date starts as Nothing, so the first row normally differs from it,
                ' but a page is already pending then. Dates group onto pages only if the order
                ' clause sorts by that column.
                If m30_removeday <> SQL_Dr.GetSqlDateTime(23).Value Then
                    m30_removeday = SQL_Dr.GetSqlDateTime(23).Value
                    PageOutFlg = True
                End If
            End If
            If No >= 10 Then
                PageOutFlg = True
            End If

            If PageOutFlg = True Then
                ' A previous page exists only once at least one row has been written, so the first
                ' row skips Page.Next.
                If ListCount > 1 Then
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
                If OutFlg = True Then
                    Disp_Percent(ListCount)
                End If
                PageOutFlg = False
                PageNum = PageNum + 1
                If OutFlg = True Then
                    XlsReportCtrlWrk.Page.Start(1)
                End If
                No = 0
                intWk = 0

                ' The page count appears in brackets, for example "(2/5)" on the second of five
                ' pages.
                pg_1_1_wk = "(" & PageNum.ToString & "/" & PageMAX.ToString & ")"

                ' When m13_dateflg is 0 the label gets "印刷日" and today's date before it; any other
                ' value prints the page count alone.
                If m13_dateflg = 0 Then
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd") & " " & pg_1_1_wk
                    End If
                Else
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = pg_1_1_wk
                    End If
                End If

                If OutFlg = True Then
                    XlsReportCtrlWrk.Cell("**学校名").Value = m13_name
                End If

                '// 条件ファイルデータ設定
                If OutFlg = True Then
                    ' The condition text appears only when the checkbox is ticked, and SvFileCond
                    ' supplies it.
                    If cb_WriteCond.Checked = True Then
                        XlsReportCtrlWrk.Cell("**条件ファイル").Value = "条件：" & SvFileCond
                    End If
                End If

            End If

            ' A zero or negative price shows as a blank cell instead of a number.
            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                Sv_m30_price = SQL_Dr.GetSqlInt32(4).ToString
            Else
                Sv_m30_price = ""
            End If

            If OutFlg = True Then
                ' The cell row offset is No * 2, so each record takes two template rows: offsets
                ' 0, 2, 4 … 18 across the ten rows.
                XlsReportCtrlWrk.Cell("**受入先", 0, No * 2).Value = JboxV5R2_Lib.Get_m04_name(SQL_Dr.GetSqlInt16(6).Value)
            End If
            If OutFlg = True Then
                ' The date is formatted as yyyy/MM/dd before Gets_Date reformats it. Columns 23
                ' and 25 below follow the same path.
                XlsReportCtrlWrk.Cell("**受入日付", 0, No * 2).Value = Gets_Date(SQL_Dr.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd"))
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**蔵書番号", 0, No * 2).Value = SQL_Dr.GetSqlString(0).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**書名　巻次", 0, No * 2).Value = SQL_Dr.GetSqlString(11).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**著者名", 0, No * 2).Value = SQL_Dr.GetSqlString(17).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, No * 2).Value = SQL_Dr.GetSqlString(12).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**出版社", 0, No * 2).Value = SQL_Dr.GetSqlString(13).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**出版年", 0, No * 2).Value = SQL_Dr.GetSqlString(14).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**価格", 0, No * 2).Value = Sv_m30_price
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**請求記号", 0, No * 2).Value = SQL_Dr.GetSqlString(2).Value
            End If
            If OutFlg = True Then
                ' Size and page count (columns 18 and 19) share one cell, joined with a slash.
                XlsReportCtrlWrk.Cell("**ｻｲｽﾞ/ﾍﾟｰｼﾞ", 0, No * 2).Value = SQL_Dr.GetSqlString(18).Value & "/" & SQL_Dr.GetSqlString(19).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**財源", 0, No * 2).Value = JboxV5R2_Lib.Get_m03_name(SQL_Dr.GetSqlInt16(22).Value)
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**資料種別", 0, No * 2).Value = JboxV5R2_Lib.Gets_m15_name(SQL_Dr.GetSqlInt16(20).Value)
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**除籍日付", 0, No * 2).Value = Gets_Date(SQL_Dr.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd"))
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**除籍事由", 0, No * 2).Value = JboxV5R2_Lib.Get_m06_name(SQL_Dr.GetSqlInt16(24).Value)
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**点検日", 0, No * 2).Value = Gets_Date(SQL_Dr.GetSqlDateTime(25).Value.ToString("yyyy/MM/dd"))
            End If

            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                intWk = intWk + SQL_Dr.GetSqlInt32(4).Value
            End If
        Loop

        Finally
        ' The reader is closed and the command disposed even if a read or cell write throws.
        ' SQL_Con belongs to the caller and is left open.
        SQL_Dr.Close()
        SQL_Cmd.Dispose()
        End Try

        ' The save name and preview options are set after Page.End. Disp_OpenPreView runs just
        ' before Out.PreView opens the preview.
        If OutFlg = True Then
            XlsReportCtrlWrk.Page.End()
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.SaveName = fn
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.XlPageBreakPreview
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewWindowState = Windows.Forms.FormWindowState.Maximized
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ProgressDialog = False
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewCaption = "除籍台帳"
        End If
        If OutFlg = True Then
            Disp_OpenPreView()
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Out.PreView()
        End If
        If OutFlg = True Then
            l_convPercent.Visible = False
        End If
        ' On the count pass this page total is the value to pass back as PageMAX.
        Exec_5_1s = PageNum
    End Function

    ''' <summary>
    ''' Writes a header line and then one line per record to SvFilePath &amp; fn, overwriting any
    ''' existing file. TrmChr separates the fields, and QuaChr wraps them and is doubled inside text
    ''' values.
    ''' </summary>
    Private Sub Exec_5_23s(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, _
    ByVal TrmChr As String, ByVal QuaChr As String)

        Dim SQL_Cmd As SqlCommand

        Dim Wk As String = ""
        Dim SQL_Dr As SqlDataReader
        Dim SQL_Sel As String

        ' With TrmChr "," and QuaChr a double quote, each line reads "a","b",…,"z". With an empty
        ' QuaChr the same expressions give plain tab-separated fields.
        Dim RecChr As String = QuaChr
        Dim QuaTrm As String = QuaChr & TrmChr & QuaChr
        Dim EndChr As String = QuaChr

        ' The reader uses the same column ordinals as the paged report, plus 3, 15 and 16 for the
        ' note and ISBN fields.
        SQL_Sel = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & "ORDER BY " & od
        SQL_Cmd = New SqlCommand(SQL_Sel, SQL_Con)
        SQL_Dr = SQL_Cmd.ExecuteReader()

        Dim objWrite As StreamWriter
        ' The radio button chooses the output encoding. Code page 932 is the first option, and
        ' UTF-8 is used for anything else.
        If rb_ChrCode1_1.Checked = True Then
            objWrite = New StreamWriter(SvFilePath & fn, False, Encoding.GetEncoding(932))         'Shift_JIS
        Else
            objWrite = New StreamWriter(SvFilePath & fn, False, Encoding.UTF8)                     'UTF-8
        End If
        Try

        ' A leading apostrophe is placed on every header name.
        objWrite.WriteLine(RecChr & "'蔵書番号" & QuaTrm & "'書名　巻次" & QuaTrm & "'著者名" & QuaTrm & "'各巻書名・独立著作" & QuaTrm & _
            "'出版社" & QuaTrm & "'出版年" & QuaTrm & "'価格" & QuaTrm & "'請求記号" & QuaTrm & "'ＩＳＢＮ" & QuaTrm & "'新ＩＳＢＮ" & QuaTrm & _
            "'備考" & QuaTrm & "'受入年月日" & QuaTrm & "'受入先" & QuaTrm & "'サイズ／ページ" & QuaTrm & "'財源" & QuaTrm & "'資料種別" & QuaTrm & _
            "'除籍日付" & QuaTrm & "'除籍事由" & QuaTrm & "'点検日" & EndChr)

        Do While SQL_Dr.Read = True
            ' As in the report, a price that is not positive is written as an empty field.
            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                Wk = SQL_Dr.GetSqlInt32(4).ToString
            Else
                Wk = ""
            End If

            ' Only the string columns go through Dbl_Qua. Dates and names looked up through
            ' JboxV5R2_Lib are written as they come.
            objWrite.WriteLine(RecChr & _
                Dbl_Qua(SQL_Dr.GetSqlString(0).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(11).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(17).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(12).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(13).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(14).Value, QuaChr) & QuaTrm & _
                Wk & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(2).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(15).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(16).Value, QuaChr) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(3).Value, QuaChr) & QuaTrm & _
                Gets_Date(SQL_Dr.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")) & QuaTrm & _
                JboxV5R2_Lib.Get_m04_name(SQL_Dr.GetSqlInt16(6).Value) & QuaTrm & _
                Dbl_Qua(SQL_Dr.GetSqlString(18).Value & "/" & SQL_Dr.GetSqlString(19).Value, QuaChr) & QuaTrm & _
                JboxV5R2_Lib.Get_m03_name(SQL_Dr.GetSqlInt16(22).Value) & QuaTrm & _
                JboxV5R2_Lib.Gets_m15_name(SQL_Dr.GetSqlInt16(20).Value) & QuaTrm & _
                Gets_Date(SQL_Dr.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd")) & QuaTrm & _
                JboxV5R2_Lib.Get_m06_name(SQL_Dr.GetSqlInt16(24).Value) & QuaTrm & _
                Gets_Date(SQL_Dr.GetSqlDateTime(25).Value.ToString("yyyy/MM/dd")) & EndChr)

        Loop

        Finally
        ' Closing the writer flushes the file. It is closed before the reader, in Finally, so the
        ' handle is released on failure too.
        objWrite.Close()
        SQL_Dr.Close()
        SQL_Cmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Doubles every QuaChr inside s, so with a double quote, ab"c becomes ab""c.
    ''' </summary>
    Private Function Dbl_Qua(ByVal s As String, ByVal QuaChr As String) As String
        ' An empty QuaChr returns s unchanged, because String.Replace throws on an empty search
        ' value.
        If QuaChr = "" Then Return s
        Return s.Replace(QuaChr, QuaChr & QuaChr)
    End Function

    ''' <summary>
    ''' Prepares the query parts for a condition file and computes the totals the paged report
    ''' needs. sl, fr, wh and od come back to the caller through ByRef.
    ''' </summary>
    Private Sub Count_6(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByVal fn As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Dr As SqlDataReader
        Dim SQL_Sel As String

        ' The dbf_ flags are set after dbf_clear, since clearing afterwards would undo them. They
        ' are set before the Make_ builders run.
        dbf_clear()

        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book3 = True
        dbf_j23_book6 = True

        ' Make_WHERE builds the base condition from the file, and Make_WhDef then receives it with
        ' report number 6.
        wh = Make_WHERE(fn)
        wh = Make_WhDef(fn, 6, wh)

        od = Make_ORDER(fn, 6)
        fr = Make_FROM_(fn)

        ' The list order fixes the ordinals read everywhere: 4 price, 5 receive date, 11 title, 13
        ' publisher name, 23 remove date, 26 furnishings, 27 ndc, and so on. ISNULL turns missing
        ' joined text into '', so reading .Value on those strings does not hit a null.
        sl = "m30_code,m30_j23_code,m30_askmarc_str," & "m30_info," & _
            "m30_price,m30_receiveday,m30_m04_code," & _
            "m30_unknownflg,m30_unknownday," & _
            "m30_lossflg,m30_lossday," & _
            "ISNULL(j23_rname,''),ISNULL(j23_cnote,'')," & _
            "ISNULL(j23_pname,'')," & _
            "ISNULL(j23_pdate,''),ISNULL(j23_isbn10,'')," & _
            "ISNULL(j23_isbn13,''),ISNULL(j23_writerlist,'')," & _
            "ISNULL(j23_size,''),ISNULL(j23_page,'')," & _
            "ISNULL(j23_m15_code,''),ISNULL(j23_rnameykey,''),m30_m03_code,m30_removeday,m30_remove,m30_checkday,m30_furnishings,m30_ndc"

        ' The price is cast to BIGINT so a large sum of int prices cannot overflow, which is why
        ' column 0 is read as Int64. COUNT(m30_price) counts only rows with a non-null price.
        SQL_Sel = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price) FROM " & fr & " WHERE " & wh
        SQL_Cmd = New SqlCommand(SQL_Sel, SQL_Con)
        SQL_Dr = SQL_Cmd.ExecuteReader()
        If SQL_Dr.Read = True Then
            ' When no rows match, SUM returns NULL, and both totals are then set to zero.
            If Not IsDBNull(SQL_Dr.GetValue(0)) Then
                m30_price_sum = SQL_Dr.GetSqlInt64(0).Value
                Output_Count_Max = SQL_Dr.GetSqlInt32(1).Value
            Else
                m30_price_sum = 0
                Output_Count_Max = 0
            End If
        Else
            m30_price_sum = 0
            Output_Count_Max = 0
        End If
        SQL_Dr.Close()

        SQL_Cmd.Dispose()

    End Sub
    ''' <summary>
    ''' The first call only counts pages, or returns 0 if the user cancels or nothing matches. That
    ''' count then becomes PageMAX for the printing call.
    ''' </summary>
    Private Sub Exec_6_1(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim intWk As Integer
        intWk = Exec_6_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        If intWk > 0 Then
            Exec_6_1s(SQL_Con, sl, fr, wh, od, fn, intWk, True)
        End If

    End Sub
    Private Sub Exec_6_2(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Tab-separated output with no quote character, so Dbl_Qua leaves values unchanged.
        Exec_6_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")
    End Sub
    Private Sub Exec_6_3(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Comma-separated output with every field wrapped in double quotes.
        Exec_6_23s(SQL_Con, sl, fr, wh, od, fn, ",", """")
    End Sub

    ''' <summary>
    ''' Writes one spreadsheet row per record, with no paging or totals, and saves it in 2003 format
    ''' at SvFilePath &amp; fn. No preview is shown.
    ''' </summary>
    Private Sub Exec_6_4(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)

        Dim SQL_Cmd As SqlCommand
        Dim Wk As String = ""

        XlsReportCtrlWrk.FileName = InputXlsPath & Cout_6_1_Xl
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin("sheet1", "1")

        XlsReportCtrlWrk.Page.Start(1)

        Dim SQL_Dr As SqlDataReader
        Dim SQL_Sel As String
        Dim No As Integer

        SQL_Sel = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & "ORDER BY " & od
        SQL_Cmd = New SqlCommand(SQL_Sel, SQL_Con)
        SQL_Dr = SQL_Cmd.ExecuteReader()
        No = 0
        l_convPercent.Visible = True
        Disp_XlsMake()
        ' No is raised before writing, so records fill rows 1, 2, 3 …. Columns 0 to 9 hold title,
        ' publisher name, quantity 1, unit, the price twice, receive date, a fixed category, and
        ' columns 26 and 27.
        Do While SQL_Dr.Read = True
            No = No + 1
            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                Wk = SQL_Dr.GetSqlInt32(4).ToString
            Else
                Wk = ""
            End If

            XlsReportCtrlWrk.Pos(0, No).Value = SQL_Dr.GetSqlString(11).Value
            XlsReportCtrlWrk.Pos(1, No).Value = SQL_Dr.GetSqlString(13).Value
            XlsReportCtrlWrk.Pos(2, No).Value = 1
            XlsReportCtrlWrk.Pos(3, No).Value = "冊"
            ' The same price string goes in both the unit-price and price columns, and it is blank
            ' when the price is not positive.
            XlsReportCtrlWrk.Pos(4, No).Value = Wk
            XlsReportCtrlWrk.Pos(5, No).Value = Wk
            XlsReportCtrlWrk.Pos(6, No).Value = SQL_Dr.GetSqlDateTime(5).Value
            XlsReportCtrlWrk.Pos(7, No).Value = "9（閲覧用図書）"
            XlsReportCtrlWrk.Pos(8, No).Value = SQL_Dr.GetSqlString(26).Value
            XlsReportCtrlWrk.Pos(9, No).Value = SQL_Dr.GetSqlString(27).Value

        Loop

        SQL_Dr.Close()
        SQL_Cmd.Dispose()
        Disp_XlsWrite()
        XlsReportCtrlWrk.Page.End()

        ' The file goes straight to disk. l_convPercent is hidden afterwards.
        XlsReportCtrlWrk.Out.File(SvFilePath & fn, VBReport.XlsReportCtrl.xlVersion.xlV2003)
        l_convPercent.Visible = False

    End Sub

    ' Excel出力
    Private Function Exec_6_1s(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, _
    ByVal PageMAX As Integer, ByVal OutFlg As Boolean) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim ListCount As Integer

        ' The name differs from Exec_5_1s, but it tracks column 23 in the same way.
        Dim m30_lossday As Date '//  除籍日付チェック用
        Dim Sv_m30_price As String '// 価格保存用

        m30_lossday = Nothing
        Sv_m30_price = ""

        If OutFlg = False Then
            If Output_Count_Max > 2000 Then
                If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", _
                                    "継続確認", _
                                    MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then
                    Exec_6_1s = 0
                    Exit Function
                End If
            End If
        End If

        If OutFlg = True Then
            XlsReportCtrlWrk.FileName = InputXlsPath & Cout_6_1_Fn
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin(Cout_6_1_Sh, "1")
        End If

        Dim PageOutFlg As Boolean = True
        Dim No As Integer = 0
        ListCount = 0
        Dim PageNum As Integer = 0
        Dim pg_1_1_wk As String
        Dim SQL_Dr As SqlDataReader
        Dim SQL_Sel As String
        Dim intWk As Long = 0
        Dim l_Count As Long = 0

        If OutFlg = True Then
            Disp_Percent(0)
            l_convPercent.Visible = True
        End If
        SQL_Sel = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & " ORDER BY " & od
        SQL_Cmd = New SqlCommand(SQL_Sel, SQL_Con)
        SQL_Dr = SQL_Cmd.ExecuteReader()
        Try


        Do While SQL_Dr.Read = True
            ListCount = ListCount + 1
            No = No + 1

            If Page_m30_removeday = True Then
                If m30_lossday <> SQL_Dr.GetSqlDateTime(23).Value Then
                    m30_lossday = SQL_Dr.GetSqlDateTime(23).Value
                    PageOutFlg = True
                End If
            End If
            ' A page starts on one row, and No reaching 16 breaks it, so each page holds 16
            ' records at offsets 0 to 15.
            If No >= 16 Then
                PageOutFlg = True
            End If

            If PageOutFlg = True Then
                ' The finished page's subtotals are written before Page.Next moves on. The last
                ' page gets its subtotals after the loop.
                If ListCount > 1 Then
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**小計数量").Value = l_Count
                    End If
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**小計価格").Value = intWk
                    End If
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
                If OutFlg = True Then
                    Disp_Percent(ListCount)
                End If
                PageOutFlg = False
                PageNum = PageNum + 1
                If OutFlg = True Then
                    XlsReportCtrlWrk.Page.Start(1)
                End If
                No = 0
                intWk = 0
                l_Count = 0

                pg_1_1_wk = "（" & PageNum.ToString.PadLeft(11) & "　葉中" & PageMAX.ToString.PadLeft(7) & "枚）"

                If OutFlg = True Then
                    XlsReportCtrlWrk.Cell("**t葉中p枚").Value = pg_1_1_wk
                End If

                If OutFlg = True Then
                    XlsReportCtrlWrk.Cell("**学校名").Value = "（校(園)名　" & m13_name & "）"
                End If

                '// 合計数量・価格
                If OutFlg = True Then
                    ' The grand totals come from Count_6 and are the same on every page. The count
                    ' is of records with a non-null price.
                    XlsReportCtrlWrk.Cell("**合計数量").Value = Output_Count_Max
                End If
                If OutFlg = True Then
                    XlsReportCtrlWrk.Cell("**合計価格").Value = m30_price_sum

                End If
            End If


            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                Sv_m30_price = SQL_Dr.GetSqlInt32(4).ToString
            Else
                Sv_m30_price = ""
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**受入年月日", 0, No).Value = SQL_Dr.GetSqlDateTime(5).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**品名", 0, No).Value = SQL_Dr.GetSqlString(11).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**規格品質", 0, No).Value = SQL_Dr.GetSqlString(13).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**数量", 0, No).Value = 1
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**単位", 0, No).Value = "冊"
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**単価", 0, No).Value = Sv_m30_price
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**価格", 0, No).Value = Sv_m30_price
            End If
            If OutFlg = True Then
                ' The fixed category is split over two lines in the cell by vbCrLf.
                XlsReportCtrlWrk.Cell("**細分類", 0, No).Value = "9" & vbCrLf & "（閲覧用図書）"
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**備品番号", 0, No).Value = SQL_Dr.GetSqlString(26).Value
            End If
            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**備考", 0, No).Value = SQL_Dr.GetSqlString(27).Value
            End If

            ' l_Count and intWk reset at each page start, so they hold only the current page's
            ' record count and positive price total.
            l_Count = l_Count + 1

            If SQL_Dr.GetSqlInt32(4).Value > 0 Then
                intWk = intWk + SQL_Dr.GetSqlInt32(4).Value
            End If

        Loop
        ' These values are the subtotals of the final page, which no later break writes.
        If OutFlg = True Then
            XlsReportCtrlWrk.Cell("**小計数量").Value = l_Count
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Cell("**小計価格").Value = intWk
        End If
        Finally
        SQL_Dr.Close()
        SQL_Cmd.Dispose()
        End Try

        If OutFlg = True Then
            XlsReportCtrlWrk.Page.End()
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.SaveName = fn
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.XlPageBreakPreview
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewWindowState = Windows.Forms.FormWindowState.Maximized
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ProgressDialog = False
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewCaption = "除籍台帳（ひかり野市版）"
        End If
        If OutFlg = True Then
            Disp_OpenPreView()
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        End If
        If OutFlg = True Then
            XlsReportCtrlWrk.Out.PreView()
        End If
        If OutFlg = True Then
            l_convPercent.Visible = False
        End If
        ' PageNum counts every page started, so the count pass gives the total used as PageMAX in
        ' the output pass.
        Exec_6_1s = PageNum
    End Function

End Class
