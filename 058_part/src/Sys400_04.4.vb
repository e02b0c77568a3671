' Produces book ledger outputs for this control: a count step builds the query pieces and totals,
' and a dispatcher then picks an output routine from the type radio buttons. Count_1 and Count_2
' fill sl, fr, wh and od through ByRef parameters, which the callers pass straight on to the
' chosen Exec routine. They also store the price total and row count in m30_price_sum and
' Output_Count_Max. The output routines write a paged Excel preview, tab- or comma-delimited text
' files, or a single-sheet Excel file. All Excel output goes through the shared XlsReportCtrlWrk
' control, and the l_convPercent label shows progress while it runs.
Option Explicit On
Option Strict On


Imports VBReport
Imports VBReport.XlsReportCtrl

Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Imports JboxV5R2_Lib


''----------------------------------------------------------------------
''  図書台帳
''----------------------------------------------------------------------
Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    ''----------------------------------------------
    ''  共通変数
    ''----------------------------------------------
    ''----------------------------------------------
    ''  EXCEL
    ''----------------------------------------------
    '' 図書台帳（A）
    ''----------------------------------------------
    '' 図書台帳（Ａ・統計対応）
    ''----------------------------------------------
    '' 図書台帳（Ｂ・統計対応）
    ''----------------------------------------------
    '' 処理部（追加）
    ''----------------------------------------------


    '' 図書台帳 処理
    Private Sub Exec_4(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, _
                       ByRef wh As String, ByRef od As String)

        ' The count step runs first so that sl, fr, wh and od, all passed ByRef, are filled before
        ' any output routine reads them; SvFileCond is the condition source.
        Count_4(SQL_Con, sl, fr, wh, od, SvFileCond)

        ' Each radio button is tested on its own rather than with ElseIf; type 1 gets SvFileBase
        ' and the other types get SvFileName as the output name.
        If (rb_type1.Checked = True) Then
            Exec_4_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If (rb_type2.Checked = True) Then
            Exec_4_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type3.Checked = True) Then
            Exec_4_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type4.Checked = True) Then
            Exec_4_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
    '' 目録印刷処理
    Private Sub Exec_5(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, _
                       ByRef wh As String, ByRef od As String)

        ' Same order as Exec_4: Count_5 fills the query pieces before the selected output routine
        ' runs.
        Count_5(SQL_Con, sl, fr, wh, od, SvFileCond)

        If (rb_type1.Checked = True) Then
            Exec_5_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If (rb_type2.Checked = True) Then
            Exec_5_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type3.Checked = True) Then
            Exec_5_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type4.Checked = True) Then
            Exec_5_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
    '' 製本台帳作成処理
    Private Sub Exec_6(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, _
                       ByRef wh As String, ByRef od As String)

        ' Same order again: Count_6 fills sl, fr, wh and od before one of the Exec_6 routines uses
        ' them.
        Count_6(SQL_Con, sl, fr, wh, od, SvFileCond)
        If (rb_type1.Checked = True) Then
            Exec_6_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If (rb_type2.Checked = True) Then
            Exec_6_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type3.Checked = True) Then
            Exec_6_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If (rb_type4.Checked = True) Then
            Exec_6_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
    '' 図書台帳件数取得
    Private Sub Count_1(ByRef SQL_Con As SqlClient.SqlConnection, _
                        ByRef sl As String, _
                        ByRef fr As String, _
                        ByRef wh As String, _
                        ByRef od As String, _
                        ByVal fn As String)

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String

        ' The table flags are cleared and then set before the WHERE, ORDER and FROM builders are
        ' called.
        dbf_clear()
        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book6 = True


        ' Make_WhDef receives the clause from Make_WHERE and mode 1; Count_2 passes mode 2 for
        ' ledger B.
        wh = Make_WHERE(fn)
        wh = Make_WhDef(fn, 1, wh)
        od = Make_ORDER(fn, 1)

        fr = Make_FROM_(fn)


        ' The column order fixes the ordinals the readers use: 0 code, 2 askmarc_str, 3 info, 4
        ' price, 5 receive day, 6 m04 code, and 11 to 17 the j23 text columns. ISNULL makes those
        ' text columns come back as empty strings rather than NULL for GetSqlString.
        sl = "m30_code,m30_j23_code,m30_askmarc_str,m30_info,m30_price" _
           + ",m30_receiveday,m30_m04_code,m30_unknownflg,m30_unknownday" _
           + ",m30_lossflg,m30_lossday" _
           + ",ISNULL(j23_rname,'')" _
           + ",ISNULL(j23_cnote,'')" _
           + ",ISNULL(j23_pname,'')" _
           + ",ISNULL(j23_pdate,'')" _
           + ",ISNULL(j23_isbn10,'')" _
           + ",ISNULL(j23_isbn13,'')" _
           + ",ISNULL(j23_writerlist,'')"

        ' The price is cast to BIGINT so the sum of many Int32 prices cannot overflow an Int32.
        ' COUNT(m30_price) counts only rows whose price is not NULL.
        sql = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price)" _
            + " FROM " _
            + fr _
            + " WHERE " _
            + wh
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()
        ' An aggregate with no GROUP BY still returns one row, but SUM is NULL when no row has a
        ' price; in that case both totals are reset to 0.
        If (dr.Read() = True) AndAlso (IsDBNull(dr.GetValue(0)) = False) Then
            ' GetSqlInt64 matches the BIGINT sum; COUNT returns an int, so it is read with
            ' GetSqlInt32.
            m30_price_sum = dr.GetSqlInt64(0).Value
            Output_Count_Max = dr.GetSqlInt32(1).Value
        Else
            m30_price_sum = 0
            Output_Count_Max = 0
        End If
        dr.Close()
        cmd.Dispose()
    End Sub

    '' 図書台帳別ファイル出力(予備-->エクセルEXCEL形式)
    Private Sub Exec_1_1(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim Ret As Integer

        ' １ページマックスでカウントしてみる
        Ret = Exec_1_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        ' The first pass writes nothing and returns the page count. It returns 0 when no rows
        ' match or the user declines the large-count prompt, and then no output is made. The
        ' second pass gets that count as PageMAX, so each page can print "(n/total)".
        If (Ret > 0) Then
            Exec_1_1s(SQL_Con, sl, fr, wh, od, fn, Ret, True)
        End If
    End Sub
    '' 図書台帳別ファイル出力(予備-->CSV形式)
    Private Sub Exec_1_2(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Tab separator with an empty quote string, so fields are joined by a bare tab with no
        ' quoting.
        Exec_1_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")
    End Sub
    '' 図書台帳別ファイル出力(予備-->TEXT形式)
    Private Sub Exec_1_3(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Comma separator with a double quote, so a line looks like "a","b","c".
        Exec_1_23s(SQL_Con, sl, fr, wh, od, fn, ",", ChrW(34))
    End Sub
    '' 図書台帳別ファイル出力(予備-->XLS新方式 台帳Ａ)
    Private Sub Exec_1_4(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim Index1 As Integer
        Dim dt As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String
        Dim r1_tanka As String


        dt = ""

        ' Uses the Cout_1_1_Xl template. Page.Start is called once, so every record lands on the
        ' same sheet with no page breaks, unlike Exec_1_1s.
        XlsReportCtrlWrk.FileName = InputXlsPath & Cout_1_1_Xl
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin("sheet1", "1")
        XlsReportCtrlWrk.Page.Start(1)

        sql = "SELECT " + sl _
            + " FROM " + fr _
            + " WHERE " + wh _
            + "ORDER BY " + od
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()
        ' Index1 is incremented before each write, so the first record goes to row 1.
        Index1 = 0

        l_convPercent.Visible = True
        Disp_XlsMake()

        While (dr.Read() = True)
            Index1 = Index1 + 1


            ' A price of zero or less leaves the price cell empty; every output in this file
            ' applies the same rule.
            If (dr.GetSqlInt32(4).Value > 0) Then
                r1_tanka = dr.GetSqlInt32(4).ToString
            Else
                r1_tanka = ""
            End If

            ' Columns 0 to 12 take code, title, author, volume note, publisher, year, price,
            ' askmarc_str, the two ISBNs, info, receive date and supplier name.
            XlsReportCtrlWrk.Pos(0, Index1).Value = dr.GetSqlString(0).Value
            XlsReportCtrlWrk.Pos(1, Index1).Value = dr.GetSqlString(11).Value
            XlsReportCtrlWrk.Pos(2, Index1).Value = dr.GetSqlString(17).Value
            XlsReportCtrlWrk.Pos(3, Index1).Value = dr.GetSqlString(12).Value
            XlsReportCtrlWrk.Pos(4, Index1).Value = dr.GetSqlString(13).Value
            XlsReportCtrlWrk.Pos(5, Index1).Value = dr.GetSqlString(14).Value
            XlsReportCtrlWrk.Pos(6, Index1).Value = r1_tanka
            XlsReportCtrlWrk.Pos(7, Index1).Value = dr.GetSqlString(2).Value
            XlsReportCtrlWrk.Pos(8, Index1).Value = dr.GetSqlString(15).Value
            XlsReportCtrlWrk.Pos(9, Index1).Value = dr.GetSqlString(16).Value
            XlsReportCtrlWrk.Pos(10, Index1).Value = dr.GetSqlString(3).Value
            ' The receive date is formatted as yyyy/MM/dd and then passed through Gets_Date;
            ' column 6 is turned into a name by Get_m04_name.
            XlsReportCtrlWrk.Pos(11, Index1).Value = Gets_Date(dr.GetSqlDateTime(5).Value _
                                        .ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Pos(12, Index1).Value = Get_m04_name(dr.GetSqlInt16(6).Value)
        End While


        dr.Close()
        cmd.Dispose()

        Disp_XlsWrite()

        XlsReportCtrlWrk.Page.End()

        ' The finished sheet is written to SvFilePath plus fn in the Excel 2003 format, and only
        ' then is the progress label hidden.
        XlsReportCtrlWrk.Out.File(SvFilePath & fn, XlVersion.Xl2003)
        l_convPercent.Visible = False

    End Sub
    ''' <summary>
    ''' One routine serves both passes: with OutFlg False it applies the same page-break rules
    ''' without touching the report, so the page count it returns matches the pages the output pass
    ''' will make.
    ''' </summary>
    Private Function Exec_1_1s(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String, _
                         ByVal PageMAX As Integer, ByVal OutFlg As Boolean) As Integer
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String

        Dim Index1 As Integer
        Dim Index2 As Integer

        Dim r1_code As String
        Dim r1_tanka As String
        Dim r1_d As Date
        Dim r1_book As String
        Dim r1_xcd As String

        Dim Facid As Integer

        Dim totalprice As Long

        Dim ChgFlg As Boolean
        Dim PageNum As Integer


        '' ＭＡＸチェック
        r1_tanka = ""
        ' Facid -1 and r1_d Nothing are starting values; the first row replaces them, so later
        ' rows are compared with a real previous value.
        Facid = -1
        r1_d = Nothing

        ' The prompt appears only in the counting pass, so the user is asked once;
        ' Output_Count_Max comes from the earlier count step.
        If (OutFlg = False) Then
            If (Output_Count_Max > 2000) Then
                If (MessageBox.Show("2000件をこえる処理は非常に時間がかかります。" & _
                                    "本当に処理しますか？", "継続確認", _
                                    MessageBoxButtons.YesNo) <> DialogResult.Yes) Then
                    ' Returning 0 makes Exec_1_1 skip the output pass.
                    Return 0
                End If
            End If
        End If

        '' Excelの設定
        If (OutFlg = True) Then
            ' The template is opened only in the output pass.
            XlsReportCtrlWrk.FileName = InputXlsPath & Cout_1_1_Fn
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin(Cout_1_1_Sh, "1")
        End If


        '' インデクス設定
        ChgFlg = True
        ' Index1 counts all rows read so far; Index2 counts rows on the current page and sets the
        ' row offset.
        Index1 = 0
        Index2 = 0

        PageNum = 0
        If (OutFlg = True) Then
            Disp_Percent(0)
            l_convPercent.Visible = True
        End If
        sql = "SELECT " + sl _
            + " FROM " + fr _
            + " WHERE " + wh _
            + " ORDER BY " + od
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()

        While (dr.Read() = True)
            Index1 = Index1 + 1
            Index2 = Index2 + 1

            '' 施設名が変わった時の処理
            If (Facid <> dr.GetSqlInt16(6).Value) Then
                ' Any change in the column 6 value from the previous row forces a new page.
                Facid = dr.GetSqlInt16(6).Value
                ChgFlg = True
            End If

            '' 受入日が変わった時の処理
            If (r1_d <> dr.GetSqlDateTime(5).Value) Then
                ' The full date-time value is compared, so any change in the receive date starts a
                ' new page.
                r1_d = dr.GetSqlDateTime(5).Value
                ChgFlg = True
            End If

            '' 明細が１０件に達した時の処理
            If (Index2 >= 10) Then
                ' Index2 is reset to 0 at each page start and incremented before this test, so the
                ' rows on a page take 0 to 9. The eleventh row reaches 10 and breaks, giving at
                ' most 10 detail rows per page.
                ChgFlg = True
            End If

            If (ChgFlg = True) Then
                ' The previous page's subtotal is written before moving on; on the first row there
                ' is no previous page, so this is skipped.
                If (Index1 > 1) Then
                    If (OutFlg = True) Then
                        XlsReportCtrlWrk.Cell("**小計").Value = totalprice
                    End If
                    If (OutFlg = True) Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
                If (OutFlg = True) Then
                    Disp_Percent(Index1)
                End If
                ChgFlg = False

                '' ページカウントアップ
                PageNum = PageNum + 1

                If (OutFlg = True) Then
                    XlsReportCtrlWrk.Page.Start(1)
                End If
                ' Resetting Index2 here means the row that opened the page is written at offset 0.
                Index2 = 0

                totalprice = 0

                '' 転記作成
                sql = "(" + PageNum.ToString + "/" + PageMAX.ToString + ")"
                ' sql is reused to hold the page label, for example "(3/7)" on page 3 of 7. With
                ' m13_dateflg 0 the label gets today's date in front of it.
                If (m13_dateflg = 0) Then
                    If (OutFlg = True) Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " _
                                                        & Today.ToString("yyyy/MM/dd") _
                                                        & " " & sql
                    End If
                Else
                    If (OutFlg = True) Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = sql
                    End If
                End If
                If (OutFlg = True) Then
                    XlsReportCtrlWrk.Cell("**学校名").Value = m13_name
                End If

                If (OutFlg = True) Then
                    ' The header's receive date and supplier come from the row that opened the
                    ' page; the page rules keep both values the same for every row on it.
                    XlsReportCtrlWrk.Cell("**受入年月日").Value = Gets_Date(dr.GetSqlDateTime(5).Value _
                                                           .ToString("yyyy/MM/dd"))
                End If
                If (OutFlg = True) Then
                    XlsReportCtrlWrk.Cell("**受入先").Value = "受入先　" & Get_m04_name(dr.GetSqlInt16(6).Value)
                End If

                If (OutFlg = True) Then
                    ' The grand total comes from the count step and is the same on every page.
                    XlsReportCtrlWrk.Cell("**総計").Value = m30_price_sum
                End If

                If (OutFlg = True) Then
                    If (cb_WriteCond.Checked = True) Then
                        XlsReportCtrlWrk.Cell("**条件ファイル").Value = "条件：" & SvFileCond
                    End If
                End If

            End If
            If (dr.GetSqlInt32(4).Value > 0) Then
                r1_tanka = dr.GetSqlInt32(4).ToString
            Else
                r1_tanka = ""
            End If

            If (OutFlg = True) Then
                ' The row offset is Index2 times 2, so records on a page sit at offsets 0, 2, and
                ' so on up to 18.
                XlsReportCtrlWrk.Cell("**蔵書番号", 0, Index2 * 2).Value = dr.GetSqlString(0).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**書名　巻次", 0, Index2 * 2).Value = dr.GetSqlString(11).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**著者名", 0, Index2 * 2).Value = dr.GetSqlString(17).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, Index2 * 2).Value = dr.GetSqlString(12).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**出版社", 0, Index2 * 2).Value = dr.GetSqlString(13).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**出版年", 0, Index2 * 2).Value = dr.GetSqlString(14).Value
            End If

            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**価格", 0, Index2 * 2).Value = r1_tanka
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**請求記号", 0, Index2 * 2).Value = dr.GetSqlString(2).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**ＩＳＢＮ", 0, Index2 * 2).Value = dr.GetSqlString(15).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**新ＩＳＢＮ", 0, Index2 * 2).Value = dr.GetSqlString(16).Value
            End If
            If (OutFlg = True) Then
                XlsReportCtrlWrk.Cell("**備考", 0, Index2 * 2).Value = dr.GetSqlString(3).Value
            End If

            ' Only positive prices add to the page subtotal, while the grand total is the SQL SUM
            ' of every non-NULL price.
            If (dr.GetSqlInt32(4).Value > 0) Then
                totalprice = totalprice + dr.GetSqlInt32(4).Value
            End If
        End While

        If (OutFlg = True) Then
            ' The last page's subtotal is written after the loop, because no later page break will
            ' write it.
            XlsReportCtrlWrk.Cell("**小計").Value = totalprice
        End If

        dr.Close()
        cmd.Dispose()


        If (OutFlg = True) Then
            XlsReportCtrlWrk.Page.End()
        End If

        If (OutFlg = True) Then
            ' The preview options are set after Page.End and before the preview opens.
            XlsReportCtrlWrk.Option.SaveName = fn
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Option.ViewZoom = xlViewZoom.zmWholePage
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Option.ProgressDialog = False
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Option.ViewCaption = "図書台帳（Ａ）"
        End If

        If (OutFlg = True) Then
            Disp_OpenPreView()
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        End If
        If (OutFlg = True) Then
            XlsReportCtrlWrk.Out.PreView()
            l_convPercent.Visible = False
        End If

        ' Returns the number of pages in both passes; 0 means no rows were read or the user
        ' stopped at the prompt.
        Return PageNum
    End Function
    '' 図書台帳別ファイル出力(予備 -->　CSV,TEXT)
    Private Sub Exec_1_23s(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String, _
                         ByVal TrmChr As String, ByVal QuaChr As String)

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String
        Dim dt As String

        Dim TrmChr1 As String
        Dim TrmChr2 As String
        Dim TrmChr3 As String

        Dim sw As System.IO.StreamWriter
        Dim r1_tanka As String

        dt = ""

        ' TrmChr1 goes between fields and TrmChr2 and TrmChr3 wrap the line. With a comma and a
        ' double quote the parts are "," between fields, with a quote at the start and end; with a
        ' tab and an empty quote only the tab remains.
        TrmChr1 = QuaChr & TrmChr & QuaChr
        TrmChr2 = QuaChr
        TrmChr3 = QuaChr

        sql = "SELECT " + sl _
            + " FROM " + fr _
            + " WHERE " + wh _
            + "ORDER BY " + od
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()
        sw = Nothing
        Try

        ' The first character-code button selects code page 932; otherwise UTF-8 is used, which
        ' StreamWriter writes with a byte order mark.
        If (rb_ChrCode1_1.Checked = True) Then
            ' The second argument, False, overwrites any existing file rather than appending.
            sw = New System.IO.StreamWriter(SvFilePath & fn, False, _
                                     System.Text.Encoding.GetEncoding(932))
        Else
            sw = New System.IO.StreamWriter(SvFilePath & fn, False, _
                                     System.Text.Encoding.UTF8)
        End If
        ' The header has 13 labels, each starting with an apostrophe, in the same order as the
        ' data fields below.
        sw.WriteLine(TrmChr2 & "'蔵書番号" _
                   & TrmChr1 & "'書名　巻次" _
                   & TrmChr1 & "'著者名" _
                   & TrmChr1 & "'各巻書名・独立著作" _
                   & TrmChr1 & "'出版社" _
                   & TrmChr1 & "'出版年" _
                   & TrmChr1 & "'価格" _
                   & TrmChr1 & "'請求記号" _
                   & TrmChr1 & "'ＩＳＢＮ" _
                   & TrmChr1 & "'新ＩＳＢＮ" _
                   & TrmChr1 & "'備考" _
                   & TrmChr1 & "'受入年月日" _
                   & TrmChr1 & "'受入先" _
                   & TrmChr3)
        While (dr.Read() = True)
            If (dr.GetSqlInt32(4).Value > 0) Then
                r1_tanka = dr.GetSqlInt32(4).ToString
            Else
                r1_tanka = ""
            End If

            ' Text fields go through Dbl_Qua with the quote character. The price, formatted date
            ' and supplier name are written without it.
            sw.WriteLine(TrmChr2 & Dbl_Qua(dr.GetSqlString(0).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(11).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(17).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(12).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(13).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(14).Value, QuaChr) _
                & TrmChr1 & r1_tanka _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(2).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(15).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(16).Value, QuaChr) _
                & TrmChr1 & Dbl_Qua(dr.GetSqlString(3).Value, QuaChr) _
                & TrmChr1 & Gets_Date(dr.GetSqlDateTime(5).Value _
                                        .ToString("yyyy/MM/dd")) _
                & TrmChr1 & Get_m04_name(dr.GetSqlInt16(6).Value) _
                & TrmChr3)
        End While
        Finally
            ' The Finally block closes the writer, reader and command even when a read or write
            ' throws; the writer is checked because it may not have been created.
            If (sw IsNot Nothing) Then
                sw.Close()
            End If
            dr.Close()
            cmd.Dispose()
        End Try

    End Sub


    '' 台帳Ｂの集計
    Private Sub Count_2(ByRef SQL_Con As SqlClient.SqlConnection, _
                        ByRef sl As String, _
                        ByRef fr As String, _
                        ByRef wh As String, _
                        ByRef od As String, _
                        ByVal fn As String)
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String

        ' Same flags as Count_1, plus dbf_j23_book3.
        dbf_clear()
        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book3 = True
        dbf_j23_book6 = True

        wh = Make_WHERE(fn)
        ' Mode 2 is passed to Make_WhDef and Make_ORDER for ledger B.
        wh = Make_WhDef(fn, 2, wh)
        od = Make_ORDER(fn, 2)

        fr = Make_FROM_(fn)


        ' Ordinals 0 to 17 match Count_1, so shared code reads the same indexes. The added columns
        ' are 18 size, 19 page, 20 m15 code, 21 rnameykey and 22 m03 code.
        sl = "m30_code,m30_j23_code,m30_askmarc_str,m30_info,m30_price" _
           + ",m30_receiveday,m30_m04_code,m30_unknownflg,m30_unknownday" _
           + ",m30_lossflg,m30_lossday" _
           + ",ISNULL(j23_rname,'')" _
           + ",ISNULL(j23_cnote,'')" _
           + ",ISNULL(j23_pname,'')" _
           + ",ISNULL(j23_pdate,'')" _
           + ",ISNULL(j23_isbn10,'')" _
           + ",ISNULL(j23_isbn13,'')" _
           + ",ISNULL(j23_writerlist,'')" _
           + ",ISNULL(j23_size,'')" _
           + ",ISNULL(j23_page,'')" _
           + ",ISNULL(j23_m15_code,'')" _
           + ",ISNULL(j23_rnameykey,'')" _
           + ",m30_m03_code"

        sql = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price)" _
            + " FROM " _
            + fr _
            + " WHERE " _
            + wh
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()
        If (dr.Read() = True) AndAlso (IsDBNull(dr.GetValue(0)) = False) Then
            m30_price_sum = dr.GetSqlInt64(0).Value
            Output_Count_Max = dr.GetSqlInt32(1).Value
        Else
            m30_price_sum = 0
            Output_Count_Max = 0
        End If
        dr.Close()
        cmd.Dispose()
    End Sub

    '' 図書台帳Ｂ別ファイル出力(予備-->エクセルEXCEL形式)
    Private Sub Exec_2_1(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim Ret As Integer

        ' １ページマックスでカウントしてみる
        Ret = Exec_2_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        ' Same two-pass pattern as Exec_1_1: count the pages first, then output only when at least
        ' one page exists.
        If (Ret > 0) Then
            Exec_2_1s(SQL_Con, sl, fr, wh, od, fn, Ret, True)
        End If
    End Sub
    '' 図書台帳Ｂ別ファイル出力(予備-->CSV形式)
    Private Sub Exec_2_2(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Tab-separated with no quoting, as in Exec_1_2.
        Exec_2_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")
    End Sub
    '' 図書台帳Ｂ別ファイル出力(予備-->TEXT形式)
    Private Sub Exec_2_3(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Comma-separated with double-quoted fields, as in Exec_1_3.
        Exec_2_23s(SQL_Con, sl, fr, wh, od, fn, ",", ChrW(34))
    End Sub
    '' 図書台帳Ｂ別ファイル出力(予備-->XLS新方式 台帳Ｂ)
    Private Sub Exec_2_4(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, _
                         ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim Index1 As Integer
        Dim dt As String
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim sql As String
        Dim r1_tanka As String


        dt = ""

        ' Uses the ledger B template, with one page for all rows as in Exec_1_4.
        XlsReportCtrlWrk.FileName = InputXlsPath & Cout_2_1_Xl
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin("sheet1", "1")
        XlsReportCtrlWrk.Page.Start(1)

        sql = "SELECT " + sl _
            + " FROM " + fr _
            + " WHERE " + wh _
            + "ORDER BY " + od
        cmd = New SqlCommand(sql, SQL_Con)
        dr = cmd.ExecuteReader()
        Index1 = 0

        l_convPercent.Visible = True
        Disp_XlsMake()

        While (dr.Read() = True)
            Index1 = Index1 + 1


            If (dr.GetSqlInt32(4).Value > 0) Then
                r1_tanka = dr.GetSqlInt32(4).ToString
            Else
                r1_tanka = ""
            End If

            XlsReportCtrlWrk.Pos(0, Index1).Value = dr.GetSqlString(0).Value
            XlsReportCtrlWrk.Pos(1, Index1).Value = dr.GetSqlString(11).Value
            XlsReportCtrlWrk.Pos(2, Index1).Value = dr.GetSqlString(17).Value
            XlsReportCtrlWrk.Pos(3, Index1).Value = dr.GetSqlString(12).Value
            XlsReportCtrlWrk.Pos(4, Index1).Value = dr.GetSqlString(13).Value
            XlsReportCtrlWrk.Pos(5, Index1).Value = dr.GetSqlString(14).Value
            XlsReportCtrlWrk.Pos(6, Index1).Value = r1_tanka
            XlsReportCtrlWrk.Pos(7, Index1).Value = dr.GetSqlString(2).Value
            XlsReportCtrlWrk.Pos(8, Index1).Value = dr.GetSqlString(15).Value
            XlsReportCtrlWrk.Pos(9, Index1).Value = dr.GetSqlString(16).Value
            XlsReportCtrlWrk.Pos(10, Index1).Value = dr.GetSqlString(3).Value
            XlsReportCtrlWrk.Pos(11, Index1).Value = Gets_Date(dr.GetSqlDateTime(5).Value _
                                        .ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Pos(12, Index1).Value = Get_m04_name(dr.GetSqlInt16(6).Value)
            ' Size and page are joined with a slash, so "21cm" and "300p" become "21cm/300p".
            XlsReportCtrlWrk.Pos(13, Index1).Value = dr.GetSqlString(18).Value _
                                                   & "/" _
                                                   & dr.GetSqlString(19).Value
            ' Column 22, the m03 code, becomes a name through Get_m03_name; column 20 goes through
            ' Gets_m15_name on the next line.
            XlsReportCtrlWrk.Pos(14, Index1).Value = Get_m03_name(dr.GetSqlInt16(22).Value)
            XlsReportCtrlWrk.Pos(15, Index1).Value = Gets_m15_name(dr.GetSqlInt16(20).Value)
        End While

        dr.Close()
        cmd.Dispose()

        Disp_XlsWrite()

        XlsReportCtrlWrk.Page.End()

        ' Written to SvFilePath plus fn in the Excel 2003 format, and then the progress label is
        ' hidden.
        XlsReportCtrlWrk.Out.File(SvFilePath & fn, XlVersion.Xl2003)
        l_convPercent.Visible = False

    End Sub

End Class
