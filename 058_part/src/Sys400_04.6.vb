Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType

Imports CvSelectFile.CvSelectFile
Imports VBReport.XlsReportCtrl
Imports VBReport.XlsPDF

#Region "Sys400_04(***)"
Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

#Region "定数／変数"
    'Sys400_04(***)

    Private Const Cout_3_1_Fn As String = "list250.xls"
    ''' <summary>
    ''' Template workbook and the sheet inside it that Exec_3_1s fills; the workbook is read from
    ''' InputXlsPath.
    ''' </summary>
    Private Const Cout_3_1_Sh As String = "list250"

    ''' <summary>
    ''' Template workbook for Exec_4_4, which writes all records onto its "sheet1" with no paging.
    ''' </summary>
    Private Const Cout_4_1_Xl As String = "Xls240.xls"

    'ReadDBF(***)

    'ヘッダー部の変数
    ' 学校名

    'カウント(***)

    'Exec_2_xs(***)

    'Exec_3_1(***)

#End Region

#Region "不明資料台帳／二覧表"
#Region "缶帳台帳用EXEC処理(3.1：不明資料台帳)"
    ''' <summary>
    ''' Builds the paged ledger either as a counting pass (OutFlg False), which only counts pages
    ''' and never touches the report, or as the output pass, which fills the list250 template and
    ''' opens a preview. Running it first with OutFlg False and then passing the returned count as
    ''' PageMAX lets each header show "(page/total)". Exec_4_1 uses the same two-pass pattern with
    ''' Exec_4_1s. The column ordinals read below follow the select list that Count_4 builds into
    ''' sl.
    ''' </summary>
    Private Function Exec_3_1s(ByRef SQL_Con As SqlClient.SqlConnection,
                                ByRef sl As String, ByRef fr As String,
                                ByRef wh As String, ByRef od As String,
                                ByRef fn As String, ByVal PageMAX As Integer,
                                ByVal OutFlg As Boolean) As Integer
        Dim SQL_Com As SqlCommand

        Dim Cout As Integer
        Dim NewPage As Boolean
        Dim NewRowCnt As Integer
        Dim PageCnt As Integer

        Dim SQL_Str As String
        Dim SQL_DR As SqlDataReader

        Dim PageStr As String

        Dim TmpPrice As String = ""
        Dim SvDateDay As Date = Nothing
        Dim PriceTotal As Long

        Dim Var03 As SqlInt16
        Dim Var04 As SqlInt32
        Dim Var04B As SqlInt32 'Null対応
        Dim Var05 As SqlDateTime
        Dim Var05C As Date 'Null対応

        ' Only the counting pass asks. Output_Count_Max is the COUNT that Count_4 stores, so 2500
        ' matching rows brings up the prompt, and any answer but Yes returns 0 pages before the
        ' query runs.
        If OutFlg = False Then
            If Output_Count_Max > 2000 Then
                If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", _
                                    "継続確認", _
                                    MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then
                    Return 0
                End If
            End If
        End If

        ' The template is opened and page one is begun only on the output pass.
        If OutFlg = True Then
            ' プロジェクト登録
            XlsReportCtrlWrk.FileName = InputXlsPath + Cout_3_1_Fn
            ' 開始宣言...
            XlsReportCtrlWrk.Start.File()
            ' オプション設定
            XlsReportCtrlWrk.Option.ExcelMode = False
            ' ページを開始する。
            XlsReportCtrlWrk.Page.Begin(Cout_3_1_Sh, "1")
        End If

        ' NewPage starts True so that the first record always opens page 1 and writes its header.
        NewPage = True
        NewRowCnt = 0

        Cout = 0
        PageCnt = 0

        If OutFlg = True Then
            ' 以下、ANIMATION 処理。
            Disp_Percent(0)
            l_convPercent.Visible = True
        End If

        ' The caller's fragments are joined as given, so wh and od must both be non-empty or the
        ' statement ends in a bare WHERE or ORDER BY.
        SQL_Str = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & " ORDER BY " & od

        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        ' The reader holds SQL_Con until the Finally block closes it, so the connection must
        ' already be open.
        SQL_DR = SQL_Com.ExecuteReader

        Try
        Do Until SQL_DR.Read = False
            Cout = Cout + 1
            NewRowCnt = NewRowCnt + 1

            ' With Page_m30_unknownday on, a change in column 23's date forces a new page, so each
            ' page holds a single date. SvDateDay starts as Nothing (Date.MinValue), so the first
            ' record always counts as a change.
            If Page_m30_unknownday = True Then
                If SvDateDay <> SQL_DR.GetSqlDateTime(23).Value Then
                    Var05 = SQL_DR.GetSqlDateTime(23)
                    SvDateDay = Var05.Value
                    NewPage = True
                End If
            End If

            ' NewRowCnt is incremented before this test and reset to 0 when a page opens. The 11th
            ' record after a page start therefore makes it 10 and breaks the page: 25 records give
            ' pages of 10, 10 and 5, and PageCnt ends at 3.
            If NewRowCnt >= 10 Then
                NewPage = True
            End If

            ' Page.Begin already supplied the first page, so Page.Next is called only once Cout is
            ' past the first record.
            If NewPage = True Then
                ' ２ページ目以降なら・・・
                If Cout > 1 Then
                    ' 次のページを追加
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                End If

                If OutFlg = True Then
                    Disp_Percent(Cout)
                End If

                NewPage = False

                PageCnt = PageCnt + 1

                If OutFlg = True Then
                    ' 固定記述を設置する・・・
                    XlsReportCtrlWrk.Page.Start(1)
                End If

                NewRowCnt = 0

                ' 合計金額
                PriceTotal = 0

                ' For the third page of five this builds "(3/5)". On the counting pass PageMAX is
                ' 0, but the string is never written there.
                PageStr = "(" & PageCnt.ToString & "/" & PageMAX.ToString & ")"

                ' When m13_dateflg is 0, today's date is printed before the page string; any other
                ' value prints the page string alone.
                If m13_dateflg = 0 Then
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd") & " " & PageStr
                    End If
                Else
                    If OutFlg = True Then
                        XlsReportCtrlWrk.Cell("**印刷日").Value = PageStr
                    End If
                End If

                If OutFlg = True Then
                    XlsReportCtrlWrk.Cell("**学校名").Value = m13_name
                End If

                If OutFlg = True Then
                    If cb_WriteCond.Checked = True Then
                        XlsReportCtrlWrk.Cell("**条件ファイル").Value = "条件：" & SvFileCond
                    End If
                End If
            End If

            ' A price of zero or less leaves the 価格 cell blank instead of printing 0. The same
            ' test guards the PriceTotal addition at the end of the loop.
            Var04B = SQL_DR.GetSqlInt32(4)
            If Var04B.Value > 0 Then
                Var04 = SQL_DR.GetSqlInt32(4)
                TmpPrice = Var04.ToString
            Else
                TmpPrice = ""
            End If

            If OutFlg = True Then
                Var03 = SQL_DR.GetSqlInt16(6)

                ' Each record spans two template rows, so the offset is NewRowCnt*2. The ten
                ' records on a page land at offsets 0, 2, … 18.
                XlsReportCtrlWrk.Cell("**受入先", 0, NewRowCnt * 2).Value = Get_m04_name(Var03.Value)
            End If

            If OutFlg = True Then
                Var05 = SQL_DR.GetSqlDateTime(5)
                Var05C = Var05.Value
                XlsReportCtrlWrk.Cell("**受入日付", 0, NewRowCnt * 2).Value = Gets_Date(Var05C.ToString("yyyy/MM/dd"))
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**蔵書番号", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(0).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**書名　巻次", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(11).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**著者名", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(17).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(12).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**出版社", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(13).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**出版年", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(14).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**価格", 0, NewRowCnt * 2).Value = TmpPrice
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**請求記号", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(2).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**ＩＳＢＮ", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(15).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**新ＩＳＢＮ", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(16).Value
            End If

            If OutFlg = True Then
                XlsReportCtrlWrk.Cell("**備考", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(3).Value
            End If

            If OutFlg = True Then
                ' Size and page count share one cell, joined by "/".
                XlsReportCtrlWrk.Cell("**ｻｲｽﾞ/ﾍﾟｰｼﾞ", 0, NewRowCnt * 2).Value = SQL_DR.GetSqlString(18).Value & _
                                                            "/" & SQL_DR.GetSqlString(19).Value
            End If

            If OutFlg = True Then
                Var03 = SQL_DR.GetSqlInt16(22)
                XlsReportCtrlWrk.Cell("**財源", 0, NewRowCnt * 2).Value = Get_m03_name(Var03.Value)
            End If

            If OutFlg = True Then
                Var03 = SQL_DR.GetSqlInt16(20)
                XlsReportCtrlWrk.Cell("**資料種別", 0, NewRowCnt * 2).Value = Gets_m15_name(Var03.Value)
            End If

            If OutFlg = True Then
                Var05 = SQL_DR.GetSqlDateTime(23)
                Var05C = Var05.Value
                ' Codes in columns 6, 22 and 20 are turned into names by the Get_/Gets_ lookups,
                ' and dates are formatted as yyyy/MM/dd before Gets_Date sees them.
                XlsReportCtrlWrk.Cell("**不明処理日", 0, NewRowCnt * 2).Value = Gets_Date(Var05C.ToString("yyyy/MM/dd"))
            End If

            Var04B = SQL_DR.GetSqlInt32(4)
            If Var04B.Value > 0 Then
                PriceTotal = PriceTotal + SQL_DR.GetSqlInt32(4).Value
            End If
        Loop
        Finally
        ' The reader is closed and the command disposed even if a cell write throws, which frees
        ' the connection for the next command.
        SQL_DR.Close()
        SQL_Com.Dispose()
        End Try

        ' The page must be ended before the save and view options are set and the preview runs.
        If OutFlg = True Then
            ' ページを終了する。
            XlsReportCtrlWrk.Page.End()
        End If

        If OutFlg = True Then
            ' 保存ファイル名
            XlsReportCtrlWrk.Option.SaveName = fn
            ' 初期表示時の画面の大きさ
            XlsReportCtrlWrk.Option.ViewZoom = xlViewZoom.FitWindow
            ' xlMaximized  最大化
            ' xlMinimized  最小化
            ' xlNormal     標準の大きさ
            XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
            ' 処理経過を表示するか？
            XlsReportCtrlWrk.Option.ProgressDialog = False
            ' プレビュー画面のキャプション
            XlsReportCtrlWrk.Option.ViewCaption = "不明台帳"
            Disp_OpenPreView()
            ' Disp_OpenPreView updates the progress display before these last options are set and
            ' PreView is called.
            XlsReportCtrlWrk.Option.ViewUseExcelHide = True
            ' プレビュー画面の実行
            XlsReportCtrlWrk.Out.PreView()
        End If

        If OutFlg = True Then
            ' 以下、ANIMATION 処理。
            l_convPercent.Visible = False
        End If

        ' This is the number of pages opened, and 0 when the query returns no rows. The counting
        ' pass hands it back for use as PageMAX.
        Return PageCnt
    End Function
#End Region

#Region "不明資料台帳前集計(3.2,3.3：二覧表)"
    ''' <summary>
    ''' Writes the same ledger fields as a delimited text file at SvFilePath &amp; fn, one line per
    ''' record with a header line and no paging. TrmChr is the field separator and QuaChr the quote
    ''' placed around every field.
    ''' </summary>
    Private Sub Exec_3_23s(ByRef SQL_Con As SqlClient.SqlConnection,
                                ByRef sl As String, ByRef fr As String,
                                ByRef wh As String, ByRef od As String,
                                ByRef fn As String, ByVal TrmChr As String, ByVal QuaChr As String)

        Dim SQL_Com As SqlCommand

        Dim TmpPrice As String = ""

        Dim SQL_Str As String
        Dim SQL_DR As SqlDataReader

        Dim Qua As String
        Dim Trm As String
        Dim Rtn As String

        Dim Sw As StreamWriter = Nothing

        Dim Var18 As SqlInt32

        ' Each line is Qua + field + Trm + field … + Rtn. With "," and a double quote this gives
        ' "A","B"; with vbTab and "" it gives A<TAB>B with no quotes.
        Qua = QuaChr
        Trm = QuaChr & TrmChr & QuaChr
        Rtn = QuaChr

        SQL_Str = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & "ORDER BY " & od

        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Com.ExecuteReader

        Try
        ' The first radio button selects code page 932 (Shift_JIS); otherwise UTF-8 is used. False
        ' overwrites any existing file of that name.
        If rb_ChrCode1_1.Checked = True Then
            Sw = New StreamWriter(SvFilePath & fn, False, System.Text.Encoding.GetEncoding(932))
        Else
            Sw = New StreamWriter(SvFilePath & fn, False, System.Text.Encoding.UTF8)
        End If

        ' The header line uses the same quoting and separators, so its 17 labels line up with the
        ' 17 data fields written per record.
        Sw.WriteLine(Qua & "'蔵書番号" & Trm & "'書名　巻次" & Trm & "'著者名" & Trm & _
                                                "'各巻書名・独立著作" & Trm & "'出版社" & Trm & "'出版年" & Trm & "'価格" & Trm & _
                                                "'請求記号" & Trm & "'ＩＳＢＮ" & Trm & "'新ＩＳＢＮ" & Trm & "'備考" & Trm & "'受入年月日" & Trm & "'受入先" & Trm & _
                                                "'サイズ／ページ" & Trm & "'財源" & Trm & "'資料種別" & Trm & "'不明処理日" & Rtn)

        Do Until SQL_DR.Read = False
            Var18 = SQL_DR.GetSqlInt32(4)
            If Var18.Value > 0 Then
                Var18 = SQL_DR.GetSqlInt32(4)
                TmpPrice = Var18.ToString
            Else
                TmpPrice = ""
            End If
            ' Text columns go through Dbl_Qua with the quote character. Price, dates and looked-up
            ' names are written as they are. Size and page are each passed through Dbl_Qua, then
            ' joined with "/" inside one field.
            Sw.WriteLine(Qua & Dbl_Qua(SQL_DR.GetSqlString(0).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(11).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(17).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(12).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(13).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(14).Value, QuaChr) & _
                            Trm & TmpPrice & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(2).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(15).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(16).Value, QuaChr) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(3).Value, QuaChr) & _
                            Trm & Gets_Date(SQL_DR.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")) & _
                            Trm & Get_m04_name(SQL_DR.GetSqlInt16(6).Value) & _
                            Trm & Dbl_Qua(SQL_DR.GetSqlString(18).Value, QuaChr) & "/" & Dbl_Qua(SQL_DR.GetSqlString(19).Value, QuaChr) & _
                            Trm & Get_m03_name(SQL_DR.GetSqlInt16(22).Value) & _
                            Trm & Gets_m15_name(SQL_DR.GetSqlInt16(20).Value) & _
                            Trm & Gets_Date(SQL_DR.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd")) & Rtn)
        Loop
        Finally
        ' Sw is still Nothing if opening the file failed, so it is closed only when it was
        ' created.
        If Sw IsNot Nothing Then
            Sw.Close()
        End If
        SQL_DR.Close()
        SQL_Com.Dispose()
        End Try
    End Sub
#End Region
#End Region

#Region "不明資料台帳／集計"

#Region "不明資料台帳前集計(4.0)"
    ''' <summary>
    ''' Prepares the query fragments for the later Exec routines, returning them through the ByRef
    ''' parameters, and stores the totals m30_price_sum and Output_Count_Max. In sl, ordinal 0 is
    ''' the item code, 2 the call-number text, 3 the note, 4 the price, 5 the receive date, 6 the
    ''' m04 code, 11–19 the j23 text columns, 20 the m15 code, 22 the m03 code, 23 a date and 24
    ''' m22_name. The joined j23/m22 columns are wrapped in ISNULL with ''.
    ''' </summary>
    Private Sub Count_4(ByRef SQL_Con As SqlClient.SqlConnection, _
                    ByRef sl As String, ByRef fr As String, ByRef wh As String, _
                    ByRef od As String, ByVal fn As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Str As String

        ' All table flags are cleared first, and then six are raised, before the WHERE, ORDER BY
        ' and FROM builders below are called.
        Dbf_Clear()
        dbf_m30_collection = True
        dbf_j23_book1 = True
        dbf_j23_book2 = True
        dbf_j23_book3 = True
        dbf_j23_book6 = True
        dbf_m22_user = True
        '1.ＳＥＬＥＣＴ文に続く　ＷＨＥＲＥ文を返す
        wh = Make_WHERE(fn)
        ' The WHERE clause is built in two steps: Make_WhDef receives the result of Make_WHERE
        ' together with 4 and returns the final clause.
        wh = Make_WhDef(fn, 4, wh)
        '2.ＳＥＬＥＣＴ文に続く　ＯＲＤＥＲ　ＢＹ　文を返す
        od = Make_ORDER(fn, 4)
        '3.ＳＥＬＥＣＴ文に続く　ＦＲＯＭ文を返す
        fr = Make_FROM_(fn)

        ' **** 表示用フィールド ****
        sl = "m30_code" & _
                ",m30_j23_code" & _
                ",m30_askmarc_str" & _
                ",m30_info" & _
                ",m30_price" & _
                ",m30_receiveday" & _
                ",m30_m04_code" & _
                ",m30_unknownflg" & _
                ",m30_unknownday" & _
                ",m30_lossflg" & _
                ",m30_lossday" & _
                ",ISNULL(j23_rname,'')" & _
                ",ISNULL(j23_cnote,'')" & _
                ",ISNULL(j23_pname,'')" & _
                ",ISNULL(j23_pdate,'')" & _
                ",ISNULL(j23_isbn10,'')" & _
                ",ISNULL(j23_isbn13,'')" & _
                ",ISNULL(j23_writerlist,'')" & _
                ",ISNULL(j23_size,'')" & _
                ",ISNULL(j23_page,'')" & _
                ",ISNULL(j23_m15_code,'')" & _
                ",ISNULL(j23_rnameykey,'')" & _
                ",m30_m03_code" & _
                ",m30_lossday" & _
                ",ISNULL(m22_name,'')"

        ' **** 合計金額取得用SQL文 ****
        SQL_Str = "SELECT SUM(CAST(m30_price AS BIGINT)),COUNT(m30_price) FROM " & fr & " WHERE " & wh

        ' Prices are summed as BIGINT so that a large total cannot overflow int, and the result is
        ' read back with GetSqlInt64. COUNT(m30_price) counts only rows whose price is not NULL.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Com.ExecuteReader

        ' 読込
        If SQL_DR.Read = True Then
            ' An aggregate without GROUP BY returns one row even when nothing matches, with SUM as
            ' NULL. That case and the no-row branch both set the totals to zero.
            If IsDBNull(SQL_DR.GetValue(0)) = False Then
                ' 合計金額の取得
                m30_price_sum = SQL_DR.GetSqlInt64(0).Value
                Output_Count_Max = SQL_DR.GetSqlInt32(1).Value
            Else
                m30_price_sum = 0
                Output_Count_Max = 0
            End If
        Else
            m30_price_sum = 0
            Output_Count_Max = 0
        End If
        ' The reader is closed before Read_m30_m22_cause issues its own command on the same
        ' connection with the same FROM and WHERE.
        SQL_DR.Close()
        SQL_Com.Dispose()

        ' ***** m22_cause  ****
        Read_m30_m22_cause(SQL_Con, fr, wh)
    End Sub
#End Region

#Region "不明資料集計(4.1)"
    ''' <summary>
    ''' The first call only counts pages. The second call, which does the output, runs only when
    ''' that count is above 0, and the count is passed in as the page total.
    ''' </summary>
    Private Sub Exec_4_1(ByRef SQL_Con As SqlClient.SqlConnection,
                                ByRef sl As String, ByRef fr As String,
                                ByRef wh As String, ByRef od As String,
                                ByRef fn As String)

        Dim CoutMax As Integer

        CoutMax = Exec_4_1s(SQL_Con, sl, fr, wh, od, fn, 0, False)
        If CoutMax > 0 Then
            Exec_4_1s(SQL_Con, sl, fr, wh, od, fn, CoutMax, True)
        End If
    End Sub

#End Region

#Region "不明資料集計(4.2)"
    ''' <summary>
    ''' Tab-separated export with no quote characters around fields.
    ''' </summary>
    Private Sub Exec_4_2(ByRef SQL_Con As SqlClient.SqlConnection, _
                                ByRef sl As String, ByRef fr As String, _
                                ByRef wh As String, ByRef od As String, _
                                ByRef fn As String)

        Exec_4_23s(SQL_Con, sl, fr, wh, od, fn, vbTab, "")

    End Sub
#End Region

#Region "不明資料集計(4.3)"
    ''' <summary>
    ''' Comma-separated export in which every field is wrapped in double quotes.
    ''' </summary>
    Private Sub Exec_4_3(ByRef SQL_Con As SqlClient.SqlConnection, _
                                ByRef sl As String, ByRef fr As String, _
                                ByRef wh As String, ByRef od As String, _
                                ByRef fn As String)

        Exec_4_23s(SQL_Con, sl, fr, wh, od, fn, ",", """")

    End Sub
#End Region

#Region "不明資料集計(4.4)"
    ''' <summary>
    ''' Writes every record into the Xls240.xls template, one row per record, and saves the workbook
    ''' to SvFilePath &amp; fn instead of opening a preview. There is no paging, no per-page header
    ''' and no 2000-row prompt here.
    ''' </summary>
    Private Sub Exec_4_4(ByRef SQL_Con As SqlClient.SqlConnection, _
                                ByRef sl As String, ByRef fr As String, _
                                ByRef wh As String, ByRef od As String, _
                                ByRef fn As String)

        Dim SQL_Com As SqlCommand
        Dim TmpPrice As String = ""

        ' プロジェクト登録
        XlsReportCtrlWrk.FileName = InputXlsPath + Cout_4_1_Xl

        ' 開始宣言...
        XlsReportCtrlWrk.Start.File()

        ' オプション設定
        XlsReportCtrlWrk.Option.ExcelMode = False

        ' ページを開始する。
        XlsReportCtrlWrk.Page.Begin("sheet1", "1")

        ' 固定記述を設置する・・・
        XlsReportCtrlWrk.Page.Start(1)

        Dim SQL_Str As String
        Dim SQL_DR As SqlDataReader

        Dim Cout As Integer

        Dim Var05 As SqlInt16
        Dim Var06 As SqlDateTime
        Dim Var06C As Date

        Dim Var07 As SqlInt32
        Dim Var08 As SqlInt32

        SQL_Str = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & "ORDER BY " & od

        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Com.ExecuteReader

        ' Cout is incremented before the writes, so the first record lands on row 1 below the
        ' template's row 0.
        Cout = 0
        '進捗状況の表示(X)
        l_convPercent.Visible = True
        'EXCEL作成中
        Disp_XlsMake()
        Do Until SQL_DR.Read = False
            Cout = Cout + 1
            ' A price of zero or less leaves column 6 blank, as in the other outputs.
            Var08 = SQL_DR.GetSqlInt32(4)
            If Var08.Value > 0 Then
                Var07 = SQL_DR.GetSqlInt32(4)
                TmpPrice = Var07.ToString
            Else
                TmpPrice = ""
            End If
            ' Columns 0–15 follow the order of the text export. Column 16 holds m22_name (ordinal
            ' 24), and the date from ordinal 23 moves to column 17.
            XlsReportCtrlWrk.Pos(0, Cout).Value = SQL_DR.GetSqlString(0).Value
            XlsReportCtrlWrk.Pos(1, Cout).Value = SQL_DR.GetSqlString(11).Value
            XlsReportCtrlWrk.Pos(2, Cout).Value = SQL_DR.GetSqlString(17).Value
            XlsReportCtrlWrk.Pos(3, Cout).Value = SQL_DR.GetSqlString(12).Value
            XlsReportCtrlWrk.Pos(4, Cout).Value = SQL_DR.GetSqlString(13).Value
            XlsReportCtrlWrk.Pos(5, Cout).Value = SQL_DR.GetSqlString(14).Value
            XlsReportCtrlWrk.Pos(6, Cout).Value = TmpPrice
            XlsReportCtrlWrk.Pos(7, Cout).Value = SQL_DR.GetSqlString(2).Value
            XlsReportCtrlWrk.Pos(8, Cout).Value = SQL_DR.GetSqlString(15).Value
            XlsReportCtrlWrk.Pos(9, Cout).Value = SQL_DR.GetSqlString(16).Value
            XlsReportCtrlWrk.Pos(10, Cout).Value = SQL_DR.GetSqlString(3).Value
            Var06 = SQL_DR.GetSqlDateTime(5)
            Var06C = Var06.Value
            XlsReportCtrlWrk.Pos(11, Cout).Value = Gets_Date(Var06C.ToString("yyyy/MM/dd"))
            Var05 = SQL_DR.GetSqlInt16(6)
            XlsReportCtrlWrk.Pos(12, Cout).Value = Get_m04_name(Var05.Value)
            XlsReportCtrlWrk.Pos(13, Cout).Value = SQL_DR.GetSqlString(18).Value & "/" & SQL_DR.GetSqlString(19).Value
            Var05 = SQL_DR.GetSqlInt16(22)
            XlsReportCtrlWrk.Pos(14, Cout).Value = Get_m03_name(Var05.Value)
            Var05 = SQL_DR.GetSqlInt16(20)
            XlsReportCtrlWrk.Pos(15, Cout).Value = Gets_m15_name(Var05.Value)
            XlsReportCtrlWrk.Pos(16, Cout).Value = SQL_DR.GetSqlString(24).Value
            Var06 = SQL_DR.GetSqlDateTime(23)
            Var06C = Var06.Value
            XlsReportCtrlWrk.Pos(17, Cout).Value = Gets_Date(Var06C.ToString("yyyy/MM/dd"))
        Loop
        ' The reader is released before the page is ended and the file is written, since nothing
        ' after this point reads from the database.
        SQL_DR.Close()
        SQL_Com.Dispose()
        '進捗状況の表示(XLS書き込み中)
        Disp_XlsWrite()
        ' ページを終了する。
        XlsReportCtrlWrk.Page.End()
        ' 保存ファイル名
        XlsReportCtrlWrk.Out.File(SvFilePath & fn)
        ' The progress label is hidden only after Out.File has written the workbook.
        l_convPercent.Visible = False

    End Sub

#End Region
#End Region

End Class
#End Region
