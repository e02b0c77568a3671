' Produces lost-item and collection listings from SQL Server rows, either into Excel through the
' report control XlsReportCtrlWrk or into delimited text files. Count_5 resets and sets the dbf_
' table flags and fills the sl/fr/wh/od query parts through ByRef. It also sets m30_price_sum and
' Output_Count_Max, which the paged report reads for its size check. Each Exec_ routine runs
' SELECT sl FROM fr WHERE wh ORDER BY od and reads columns by ordinal position, so column order in
' sl matters. Paged Excel output runs twice: a counting pass with OutFlg False returns the page
' total, then an output pass labels each page against it.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports JboxV5R2_Lib.TxtFileRW
Imports JboxV5R2_Lib.CCtrl
Imports JboxV5R2_Lib.MyExec
Imports JboxV5R2_Lib.CCtrlColor
Imports JboxV5R2_Lib.CompV5
Imports System.IO

Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    '' Excel用変数

    '' 帳票ファイル名 

#Region "Exec_4_1 Excel 紛失一覧"
    ''' <summary>
    ''' Builds the lost-item ledger in Excel at ten records per page. With OutFlg False nothing is
    ''' written: it only counts pages, and it first asks for confirmation above 2000 records. With
    ''' OutFlg True it opens the template, writes the pages and uses PageMAX for the page label. The
    ''' result is the number of pages started, or 0 when the user declines or no row is read.
    ''' </summary>
    Private Function Exec_4_1s(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, ByVal PageMAX As Integer, ByVal OutFlg As Boolean) As Integer

        Dim sqlCmd As SqlCommand

        Dim PageCnt As Integer
        Dim wrPageCnt As Integer

        ' Nothing gives DateTime.MinValue here, so with loss-day paging the first real date
        ' normally counts as a change.
        Dim LossDay As DateTime = Nothing
        Dim wrPrice As String = ""
        If OutFlg = False Then
            '件数チェック
            If Output_Count_Max > 2000 Then
                If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", "継続確認", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                    Exec_4_1s = 0
                    Exit Function
                End If
            End If
        Else
            ' Output pass only: load the template from InputXlsPath and begin the named sheet. The
            ' counting pass never touches the report control.
            XlsReportCtrlWrk.FileName = InputXlsPath + Cout_4_1_Fn
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False
            XlsReportCtrlWrk.Page.Begin(Cout_4_1_Sh, "1")
        End If

        ' Starts True so the first row read opens page one.
        Dim NewPage As Boolean = True '/条件:ページチェンジ

        Dim cnt_Position As Integer = 0

        PageCnt = 0
        wrPageCnt = 0
        If OutFlg Then
            Disp_Percent(0)
            l_convPercent.Visible = True
        End If
        Dim PageJobCnt As String
        Dim dataReader As SqlDataReader
        Dim sqlSyntax As String

        Dim wrPrice_INT As Int64
        Dim wrTYOYAKU_code As SqlInt16
        Dim wrPrice_strTmp As SqlInt32
        Dim wrPrice_strTmp_INT As SqlInt32
        Dim wrRECEIVEDAY As DateTime
        Dim wrRECEIVEDAY_SQL As SqlDateTime
        Dim wrLOSSDAY As DateTime
        Dim wrLOSSDAY_SQL As SqlDateTime

        ' When dbf_m22_user is False, the m22_user LEFT JOIN is appended after fr. When it is
        ' True, no join is added here; Count_5 sets it True.
        If dbf_m22_user Then
            sqlSyntax = "SELECT " & sl &
                                            vbCrLf &
                                            " FROM " & fr &
                                            vbCrLf &
                                            " WHERE " & wh &
                                            " ORDER BY " & od
        Else
            sqlSyntax = "SELECT " & sl &
                                            vbCrLf &
                                            " FROM " & fr &
                                            " LEFT JOIN m22_user ON m30_m22_code = m22_code " &
                                            vbCrLf &
                                            " WHERE " & wh &
                                             " ORDER BY " & od
        End If
        ' The statement is plain concatenation of the caller's parts, so sl, fr, wh and od must
        ' already be complete SQL fragments.
        sqlCmd = New SqlCommand(sqlSyntax, SQL_Con)
        dataReader = sqlCmd.ExecuteReader()
        Try

        Do While dataReader.Read

            ' wrPageCnt counts every record read and drives the progress display. PageCnt is the
            ' record's slot within the current page.
            wrPageCnt += 1
            PageCnt += 1

            '' 1ページ目以外は改ページ
            If Page_m30_lossday Then
                If LossDay <> dataReader.GetSqlDateTime(23).Value Then
                    wrLOSSDAY_SQL = dataReader.GetSqlDateTime(23)
                    LossDay = wrLOSSDAY_SQL.Value
                    NewPage = True '/条件:ページチェンジ
                End If
            End If
            ' Trace: the first row opens page one and PageCnt is reset to 0. The next nine rows
            ' take slots 1 to 9. The eleventh read brings PageCnt to 10 and opens page two, so a
            ' full page holds ten rows.
            If PageCnt >= 10 Then '/条件:件数(10件毎)
                NewPage = True '/条件:ページチェンジ
            End If

            If NewPage = True Then

                ' Page.Next is called only before the second and later pages, never before the
                ' first.
                If wrPageCnt > 1 Then
                    '' 1ページ目は書かない
                    If OutFlg Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If
                If OutFlg Then Disp_Percent(wrPageCnt)
                NewPage = False '/条件をクリア
                ' cnt_Position is the number of pages started. It serves both as the page number
                ' in the header and as the function's result.
                cnt_Position += 1  '印刷ページカウント

                If OutFlg Then
                    XlsReportCtrlWrk.Page.Start(1)
                End If
                PageCnt = 0
                wrPrice_INT = 0
                ' Example: the third page of a seven-page run gets "(3/7)". In the counting pass
                ' PageMAX is 0, but nothing is written then.
                PageJobCnt = "(" & cnt_Position.ToString & "/" & PageMAX.ToString & ")"
                ' m13_dateflg 0 puts today's date before the page label; any other value prints
                ' the label alone.
                If m13_dateflg = 0 Then
                    If OutFlg Then XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd") & " " & PageJobCnt
                Else
                    If OutFlg Then XlsReportCtrlWrk.Cell("**印刷日").Value = PageJobCnt
                End If
                If OutFlg Then XlsReportCtrlWrk.Cell("**学校名").Value = m13_name

                If OutFlg Then
                    If cb_WriteCond.Checked = True Then XlsReportCtrlWrk.Cell("**条件ファイル").Value = "条件：" & SvFileCond
                End If
            End If
            ' Only a positive price is shown; a zero or negative price leaves the cell empty.
            wrPrice_strTmp_INT = dataReader.GetSqlInt32(4)
            If wrPrice_strTmp_INT.Value > 0 Then
                wrPrice_strTmp = dataReader.GetSqlInt32(4)
                wrPrice = wrPrice_strTmp.ToString
            Else
                wrPrice = ""
            End If

            ' Each record takes two template rows, so slot PageCnt is placed PageCnt*2 rows below
            ' the named cell. For example, slot 3 lands six rows down.
            If OutFlg Then XlsReportCtrlWrk.Cell("**受入先", 0, PageCnt * 2).Value = Get_m04_name(dataReader.GetSqlInt16(6).Value)
            If OutFlg Then XlsReportCtrlWrk.Cell("**受入日付", 0, PageCnt * 2).Value = Gets_Date(dataReader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd"))
            If OutFlg Then XlsReportCtrlWrk.Cell("**蔵書番号", 0, PageCnt * 2).Value = dataReader.GetSqlString(0).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**書名　巻次", 0, PageCnt * 2).Value = dataReader.GetSqlString(11).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**著者名", 0, PageCnt * 2).Value = dataReader.GetSqlString(17).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, PageCnt * 2).Value = dataReader.GetSqlString(12).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**出版社", 0, PageCnt * 2).Value = dataReader.GetSqlString(13).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**出版年", 0, PageCnt * 2).Value = dataReader.GetSqlString(14).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**価格", 0, PageCnt * 2).Value = wrPrice
            If OutFlg Then XlsReportCtrlWrk.Cell("**請求記号", 0, PageCnt * 2).Value = dataReader.GetSqlString(2).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**ＩＳＢＮ", 0, PageCnt * 2).Value = dataReader.GetSqlString(15).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**新ＩＳＢＮ", 0, PageCnt * 2).Value = dataReader.GetSqlString(16).Value
            ' Size and page count share one cell, joined by a slash.
            If OutFlg Then XlsReportCtrlWrk.Cell("**ｻｲｽﾞ/ﾍﾟｰｼﾞ", 0, PageCnt * 2).Value = dataReader.GetSqlString(18).Value & "/" & dataReader.GetSqlString(19).Value
            If OutFlg Then XlsReportCtrlWrk.Cell("**財源", 0, PageCnt * 2).Value = Get_m03_name(dataReader.GetSqlInt16(22).Value)
            If OutFlg Then XlsReportCtrlWrk.Cell("**資料種別", 0, PageCnt * 2).Value = Gets_m15_name(dataReader.GetSqlInt16(20).Value)
            If OutFlg Then XlsReportCtrlWrk.Cell("**紛失処理日", 0, PageCnt * 2).Value = Gets_Date(dataReader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd"))
            If OutFlg Then XlsReportCtrlWrk.Cell("**紛失届者", 0, PageCnt * 2).Value = dataReader.GetSqlString(24).Value
            ' wrPrice_INT adds up the positive prices of the current page and is reset to 0 when
            ' each page starts.
            wrPrice_strTmp_INT = dataReader.GetSqlInt32(4)
            If wrPrice_strTmp_INT.Value > 0 Then
                wrPrice_INT = wrPrice_INT + dataReader.GetSqlInt32(4).Value
            End If
        Loop

        Finally
        ' The reader is closed and the command disposed even if a read or a cell write throws.
        ' This frees the connection for the next command.
        dataReader.Close()
        sqlCmd.Dispose()
        End Try

        ' After the loop the last page is closed. The output name and preview window settings are
        ' applied before the preview opens.
        If OutFlg Then XlsReportCtrlWrk.Page.End()

        If OutFlg Then XlsReportCtrlWrk.Option.SaveName = (fn)
        If OutFlg Then XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)
        If OutFlg Then XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        If OutFlg Then XlsReportCtrlWrk.Option.ProgressDialog = False
        If OutFlg Then XlsReportCtrlWrk.Option.ViewCaption = "紛失台帳"
        If OutFlg Then Disp_OpenPreView()
        If OutFlg Then XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        If OutFlg Then XlsReportCtrlWrk.Out.PreView()

        If OutFlg Then l_convPercent.Visible = False
        ' The page count is also the result of the counting pass, and it is 0 when no row matched.
        Exec_4_1s = cnt_Position

    End Function

#End Region
#Region "Exec_4_23s Excel 蔵書一覧表"
    ''' <summary>
    ''' Writes the lost-item list as a delimited text file: one header line, then one line per row.
    ''' TrmChr goes between fields and QuaChr around each field.
    ''' </summary>
    Private Sub Exec_4_23s(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, ByVal TrmChr As String, ByVal QuaChr As String)
        Dim sqlCmd As SqlCommand
        Dim wrPrice As String = ""
        Dim sqlSyntax As String
        Dim dataReader As SqlDataReader
        Dim QuaChr1 As String
        Dim QuaChr2 As String
        Dim QuaChr3 As String
        Dim SW As System.IO.StreamWriter = Nothing
        QuaChr1 = QuaChr
        ' QuaChr2 closes one field, adds the separator and opens the next. Example: with a comma
        ' and a double quote, fields a and b become "a","b". With a tab and an empty quote they
        ' become a, tab, b.
        QuaChr2 = QuaChr & TrmChr & QuaChr
        QuaChr3 = QuaChr
        Dim wrInt32 As SqlInt32

        Dim wrRECEIVEDAY As DateTime
        Dim wrRECEIVEDAY_SQL As SqlDateTime
        Dim wrLOSSDAY As DateTime
        Dim wrLOSSDAY_SQL As SqlDateTime
        Dim wrTYOYAKU_code As SqlInt16
        sqlSyntax = "SELECT " & sl & " FROM " & fr &
                                                        " WHERE " & wh &
                                                       "ORDER BY " & od

        sqlCmd = New SqlCommand(sqlSyntax, SQL_Con)

        dataReader = sqlCmd.ExecuteReader()
        Try

        ' rb_ChrCode1_1 selects code page 932; otherwise UTF-8 is used. The file at SvFilePath &
        ' fn is overwritten, not appended.
        If rb_ChrCode1_1.Checked = True Then
            SW = New System.IO.StreamWriter(SvFilePath & fn, False, System.Text.Encoding.GetEncoding(932))
        Else
            SW = New System.IO.StreamWriter(SvFilePath & fn, False, System.Text.Encoding.UTF8)
        End If
        With SW
            ' Each header label starts with an apostrophe inside its quotes. The label order must
            ' match the field order of the data line below.
            .WriteLine(QuaChr1 & "'蔵書番号" & QuaChr2 &
                                                        "'書名　巻次" & QuaChr2 &
                                                        "'著者名" & QuaChr2 &
                                                        "'各巻書名・独立著作" & QuaChr2 &
                                                        "'出版社" & QuaChr2 &
                                                        "'出版年" & QuaChr2 &
                                                        "'価格" & QuaChr2 &
                                                        "'請求記号" & QuaChr2 &
                                                        "'ＩＳＢＮ" & QuaChr2 &
                                                        "'新ＩＳＢＮ" & QuaChr2 &
                                                        "'備考" & QuaChr2 &
                                                        "'受入年月日" & QuaChr2 &
                                                        "'受入先" & QuaChr2 &
                                                        "'サイズ／ページ" & QuaChr2 &
                                                        "'財源" & QuaChr2 &
                                                        "'資料種別" & QuaChr2 &
                                                        "'紛失届者" & QuaChr2 &
                                                        "'紛失処理日" & QuaChr3)
            Do While dataReader.Read

                '' 通算価格計算
                wrInt32 = dataReader.GetSqlInt32(4)
                ' The price is written without Dbl_Qua and is left empty when not positive, as in
                ' the Excel ledger.
                If wrInt32.Value > 0 Then
                    wrPrice = dataReader.GetSqlInt32(4).ToString
                Else
                    wrPrice = ""
                End If
                ' String columns pass through Dbl_Qua with the quote character. Dates and the
                ' names looked up from codes are written as returned. Size and page count share
                ' one field, joined by a slash.
                .WriteLine(QuaChr1 &
                           Dbl_Qua(dataReader.GetSqlString(0).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(11).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(17).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(12).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(13).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(14).Value, QuaChr) &
                           QuaChr2 &
                           wrPrice &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(2).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(15).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(16).Value, QuaChr) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(3).Value, QuaChr) &
                           QuaChr2 &
                           Gets_Date(dataReader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")) &
                           QuaChr2 &
                           Get_m04_name(dataReader.GetSqlInt16(6).Value) &
                           QuaChr2 & Dbl_Qua(dataReader.GetSqlString(18).Value, QuaChr) & "/" & Dbl_Qua(dataReader.GetSqlString(19).Value, QuaChr) &
                           QuaChr2 &
                           Get_m03_name(dataReader.GetSqlInt16(22).Value) &
                           QuaChr2 &
                           Gets_m15_name(dataReader.GetSqlInt16(20).Value) &
                           QuaChr2 &
                           Dbl_Qua(dataReader.GetSqlString(24).Value, QuaChr) &
                           QuaChr2 &
                           Gets_Date(dataReader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd")) &
                           QuaChr3)
            Loop
        End With
        Finally
        ' SW stays Nothing if the writer was never created, hence the check before closing.
        If SW IsNot Nothing Then SW.Close()
        dataReader.Close()
        sqlCmd.Dispose()
        End Try

    End Sub
#End Region

#Region ""
    ''' <summary>
    ''' Prepares the type-5 collection query and totals it. It resets the dbf_ flags and marks the
    ''' tables to join, then hands wh, od, fr and sl back to the caller through ByRef. Finally it
    ''' runs a total query that sets m30_price_sum and Output_Count_Max.
    ''' </summary>
    Private Sub Count_5(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByVal fn As String)

        dbf_clear()
        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book3 = True
        dbf_j23_book6 = True
        dbf_m22_user = True
        ' The WHERE from Make_WHERE is passed through Make_WhDef with type 5, and its result
        ' replaces wh.
        wh = Make_WHERE(fn)
        wh = Make_WhDef(fn, 5, wh)
        od = Make_ORDER(fn, 5)
        fr = Make_FROM_(fn)
        ' The ordinal reads in this file assume this order: 0 code, 2 call number, 3 info, 4
        ' price, 5 receive day and 6 m04 code. Then come 11 to 21, the j23 fields, where ISNULL
        ' turns a missing value into an empty string, 22 m03 code, 23 m30_removeday, 24 m30_remove
        ' and 25 m30_checkday.
        sl = "m30_code,m30_j23_code,m30_askmarc_str,m30_info,m30_price,m30_receiveday,m30_m04_code,m30_unknownflg,m30_unknownday,m30_lossflg,m30_lossday,ISNULL(j23_rname,''),ISNULL(j23_cnote,''),ISNULL(j23_pname,''),ISNULL(j23_pdate,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,''),ISNULL(j23_writerlist,''),ISNULL(j23_size,''),ISNULL(j23_page,''),ISNULL(j23_m15_code,''),ISNULL(j23_rnameykey,''),m30_m03_code,m30_removeday,m30_remove,m30_checkday"
        Dim sqlCmd As SqlCommand
        Dim sqlSyntax As String

        ' The CAST to BIGINT keeps the sum from overflowing int, and COUNT(m30_price) counts only
        ' non-null prices. Example: prices 1000, 2500 and NULL give a sum of 3500 and a count of
        ' 2.
        sqlSyntax = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price) FROM " & fr & " WHERE " & wh
        sqlCmd = New SqlCommand(sqlSyntax, SQL_Con)
        Dim dataReader As SqlDataReader
        dataReader = sqlCmd.ExecuteReader
        ' When no row matches, SUM returns NULL, so both totals fall back to 0.
        If dataReader.Read AndAlso IsDBNull(dataReader.GetValue(0)) = False Then
            m30_price_sum = dataReader.GetSqlInt64(0).Value
            Output_Count_Max = dataReader.GetSqlInt32(1).Value
        Else
            m30_price_sum = 0
            Output_Count_Max = 0
        End If

        dataReader.Close()
        sqlCmd.Dispose()
    End Sub
#End Region
#Region "Exec_5_1 Excel 蔵書事前一覧表"
    ''' <summary>
    ''' The counting pass returns the page total. The output pass runs only when at least one page
    ''' exists, and it receives that total for the page labels.
    ''' </summary>
    Private Sub Exec_5_1(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)

        Dim PageMAX As Integer

        PageMAX = Exec_5_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        If PageMAX > 0 Then
            Exec_5_1s(SQL_Con, sl, fr, wh, od, fn, PageMAX, True)
        End If
    End Sub
#End Region
#Region "Exec_5_2 TAB形式"
    Private Sub Exec_5_2(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Tab-separated output with an empty quote character, so fields are not quoted.
        Exec_5_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")
    End Sub
#End Region
#Region "Exec_5_3 CSV $付"
    Private Sub Exec_5_3(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        ' Comma-separated output with each field wrapped in double quotes, Chr(34).
        Exec_5_23s(SQL_Con, sl, fr, wh, od, fn, ",", Chr(34))
    End Sub
#End Region
#Region "Exec_5_4 Excel 蔵書事前一覧表"
    ''' <summary>
    ''' Writes the rows into one Excel sheet, one sheet row per record, and saves the file. There is
    ''' no paging, counting pass or preview.
    ''' </summary>
    Private Sub Exec_5_4(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String)
        Dim sqlCmd As SqlCommand

        Dim wrPrice As String = ""
        Dim wrPrice_INT As Int64

        XlsReportCtrlWrk.FileName = InputXlsPath + Cout_5_1_Xl
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin("sheet1", "1")
        ' A single page is used. iRec is incremented before each write, so data fills rows from 1
        ' down and row 0 is left as the template has it.
        XlsReportCtrlWrk.Page.Start(1)
        Dim iRec As Integer
        Dim dataReader As SqlDataReader
        Dim sqlSyntax As String

        Dim wrTYOYAKU_code As SqlInt16

        Dim wrRECEIVEDAY As DateTime
        Dim wrRECEIVEDAY_SQL As SqlDateTime

        Dim wrPrice_INT_SQL As SqlInt32
        Dim wrPrice_strTmp As SqlInt32


        sqlSyntax = "SELECT " & sl &
                                                        " FROM " & fr &
                                                        " WHERE " & wh &
                                                        "ORDER BY " & od
        sqlCmd = New SqlCommand(sqlSyntax, SQL_Con)

        dataReader = sqlCmd.ExecuteReader()
        Try
        iRec = 0
        l_convPercent.Visible = True
        Disp_XlsMake()
        Do While dataReader.Read
            iRec += 1
            wrPrice_INT_SQL = dataReader.GetSqlInt32(4)
            If wrPrice_INT_SQL.Value > 0 Then
                wrPrice_strTmp = dataReader.GetSqlInt32(4)
                wrPrice = wrPrice_strTmp.ToString
            Else
                wrPrice = ""
            End If

            ' Columns 0 to 15 follow the text export's order. Column 16 is column 23's date, 17
            ' the Get_m06_name name for column 24's code, and 18 column 25's date.
            XlsReportCtrlWrk.Pos(0, iRec).Value = dataReader.GetSqlString(0).Value
            XlsReportCtrlWrk.Pos(1, iRec).Value = dataReader.GetSqlString(11).Value
            XlsReportCtrlWrk.Pos(2, iRec).Value = dataReader.GetSqlString(17).Value
            XlsReportCtrlWrk.Pos(3, iRec).Value = dataReader.GetSqlString(12).Value
            XlsReportCtrlWrk.Pos(4, iRec).Value = dataReader.GetSqlString(13).Value
            XlsReportCtrlWrk.Pos(5, iRec).Value = dataReader.GetSqlString(14).Value
            XlsReportCtrlWrk.Pos(6, iRec).Value = wrPrice
            XlsReportCtrlWrk.Pos(7, iRec).Value = dataReader.GetSqlString(2).Value
            XlsReportCtrlWrk.Pos(8, iRec).Value = dataReader.GetSqlString(15).Value
            XlsReportCtrlWrk.Pos(9, iRec).Value = dataReader.GetSqlString(16).Value
            XlsReportCtrlWrk.Pos(10, iRec).Value = dataReader.GetSqlString(3).Value
            XlsReportCtrlWrk.Pos(11, iRec).Value = Gets_Date(dataReader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Pos(12, iRec).Value = Get_m04_name(dataReader.GetSqlInt16(6).Value)
            XlsReportCtrlWrk.Pos(13, iRec).Value = dataReader.GetSqlString(18).Value & "/" & dataReader.GetSqlString(19).Value
            XlsReportCtrlWrk.Pos(14, iRec).Value = Get_m03_name(dataReader.GetSqlInt16(22).Value)
            XlsReportCtrlWrk.Pos(15, iRec).Value = Gets_m15_name(dataReader.GetSqlInt16(20).Value)
            XlsReportCtrlWrk.Pos(16, iRec).Value = Gets_Date(dataReader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Pos(17, iRec).Value = Get_m06_name(dataReader.GetSqlInt16(24).Value)
            XlsReportCtrlWrk.Pos(18, iRec).Value = Gets_Date(dataReader.GetSqlDateTime(25).Value.ToString("yyyy/MM/dd"))
        Loop
        Finally
        dataReader.Close()
        sqlCmd.Dispose()
        End Try
        ' The sheet is written only after the reader has been closed, then saved in the Excel 2003
        ' format to SvFilePath & fn.
        Disp_XlsWrite()
        XlsReportCtrlWrk.Page.End()
        XlsReportCtrlWrk.Out.File(SvFilePath & fn, VBReport.XlsReportCtrl.xlVersion.ver2003)
        l_convPercent.Visible = False

    End Sub
#End Region
End Class
