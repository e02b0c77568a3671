' Builds library lending reports in Excel through XlsReportCtrlWrk (VBReport's XlsReportCtrl). The
' main report is a per-person table of monthly lending counts, grouped by grade and class; other
' helpers write class or person rows by classification and a day-by-category monthly grid. The
' button handlers follow one sequence: open a SqlConnection, turn the date pickers and grade/class
' combos into WHERE fragments with make_where_NDC, stamp every d01_lend row with a one-character
' class and a summary flag with make_d01_NDC1, then call a print routine. Print routines open the
' template, begin a page and write rows at sheet row 4+nRow. They break pages through
' print_KikanDay_NewPage or print_KikanDay_NewPage2, end the page and preview. Running totals
' travel in arrays passed by reference, and each line or total routine clears the array it
' consumes, so the order of calls decides what gets summed.
Imports System.Data.SqlClient
Imports VBReport.XlsReportCtrl

Partial Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl

    '///////////////////////////////////////////////////////////////////////////
    '//  クラス変数定義
    '///////////////////////////////////////////////////////////////////////////

    '' 帳票CSV: 来館登録簿
    Private Const Prnt_5_Fn As String = "list366.xls"
    Private Const Prnt_5_Sh As String = "list366"
    Private Const Prnt_5_Xl As String = "Xls366.xls"
    ''' <summary>
    ''' The value 12 is used three ways: as the number of month columns per row, as the modulus that
    ''' folds a year*12+month key into slots 0..11, and as the upper bound of arrays declared with
    ''' it, which therefore have 13 slots (0 to 12).
    ''' </summary>
    Private Const NdcKindNforPrn As Integer = 12 + 0 '12分類＋1…総合計

    '///////////////////////////////////////////////////////////////////////////
    '//  月別一覧表
    '///////////////////////////////////////////////////////////////////////////

    Private Sub print_PersonMonth( _
            ByRef SQL_Con As SqlConnection, _
            ByVal wh1 As String, _
            ByVal wh2 As String, _
            ByRef wh1gc As String, _
            ByRef wh2gc As String _
        )
        ' Reads one result set ordered by grade, class, number and user, and keeps per-month
        ' counts for the current person in MonthCnt. When any key changes, it writes the previous
        ' person's row and adds it into MonthSum1; when grade or class changes, it also writes a
        ' total row and forces a new page.
        Dim SQL_Cmd As SqlCommand
        '--------------
        Dim ClassCode As Integer
        Dim GradeCode As Integer
        Dim PersonCode As Integer
        Dim PersonName As String
        '---------------
        Dim nClass As Integer  '教室・年組の改ページ用
        '---------------
        Dim MonthCnt(NdcKindNforPrn) As Integer '月別一時
        Dim MonthSum1(NdcKindNforPrn) As Integer '月別年組計用
        Dim MonthSum2(NdcKindNforPrn) As Integer '月別クラス計用
        Dim IX As Integer


        Dim nRec As Integer
        Dim nRow, stRow As Integer
        Dim m03_code As Integer
        Dim TmpName As String

        nRec = 0

        ' The -1 sentinels mean "no previous row", so the break test below produces no output on
        ' the first record.
        ClassCode = -1
        GradeCode = -1
        PersonCode = -1
        PersonName = ""
        TmpName = ""

        ' The " AND " prefix lets each fragment be appended directly after the fixed WHERE
        ' clauses, and an empty fragment adds nothing. wh1gc and wh2gc are ByRef, so the caller's
        ' strings receive the prefix too.
        If wh1.Length > 0 Then wh1 = " AND " & wh1
        If wh2.Length > 0 Then wh2 = " AND " & wh2

        If wh1gc.Length > 0 Then wh1gc = " AND " & wh1gc
        If wh2gc.Length > 0 Then wh2gc = " AND " & wh2gc

        ' Start.File opens the template; Page.Begin must run before any Cell or Pos write, and
        ' Page.End closes the page after the loop.
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_5_Fn
        XlsReportCtrlWrk.Start.File()

        XlsReportCtrlWrk.Option.ExcelMode = False


        'データベースアクセス
        XlsReportCtrlWrk.Page.Begin(Prnt_5_Sh, "1")

        Dim strSQL As String
        '-----------
        strSQL = "" _
                    & "(" _
                        & "SELECT " _
                        & "  m22_m01_code" _
                        & ",m22_m02_code" _
                        & ",ISNULL(m22_number,9999) AS m22_number" _
                        & ",ISNULL(m22_name,'') AS m22_name" _
                        & ",0" _
                        & ",0" _
                        & ",m22_code" _
                        & " FROM m22_user" _
                        & " INNER JOIN m14_authuser ON m22_m14_code = m14_code" _
                        & " WHERE m14_sumflg=0" _
                        & " AND m22_validflg=0"
        strSQL = strSQL _
                            & wh2gc _
                            & " " _
                        & ")" _
                        & " UNION ALL" _
                        & " ("
        '-----------データ抽出
        strSQL = strSQL _
                        & "SELECT" _
                        & " m22_m01_code" _
                        & ",m22_m02_code" _
                        & ",MAX(ISNULL(m22_number,9999))" _
                        & ",MAX(ISNULL(m22_name,''))" _
                        & ",(YEAR(d01_lendday) * 12 + MONTH(d01_lendday))" _
                        & ",COUNT(*)" _
                        & ",MAX(m22_code) "
        ' Because m22_validflg=0 sits in WHERE, loans with no matching user drop out despite the
        ' LEFT JOIN. d01_sumflg=0 keeps only the rows that make_d01_NDC1 marked as countable.
        strSQL = strSQL _
                        & " FROM d01_lend" _
                        & " LEFT JOIN m22_user ON d01_m22_code = m22_code " _
                        & " WHERE d01_m22_code> ''" _
                        & " AND m22_validflg=0" _
                        & " AND d01_valid=0" _
                        & " AND d01_sumflg=0 " _
                        & wh2 _
                        & " " _
                        & " GROUP BY" _
                        & " m22_m01_code" _
                        & ",m22_m02_code" _
                        & ",ISNULL(m22_number,9999)" _
                        & ",m22_code" _
                        & ",(YEAR(d01_lendday) * 12 + MONTH(d01_lendday))" _
                        & " )"
        ' The ORDER BY sorts the combined union, so each user's zero row and month rows arrive
        ' together and grade/class groups stay contiguous.
        strSQL = strSQL _
                        & "ORDER BY m22_m01_code,m22_m02_code,m22_number,m22_code"
        SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
        '------------------------
        Dim SQL_Reader As SqlDataReader
        SQL_Reader = SQL_Cmd.ExecuteReader()
        ' The Finally block closes the reader and disposes the command even if writing to the
        ' sheet throws.
        Try
        '------------------------
        For IX = 0 To NdcKindNforPrn
            MonthCnt(IX) = 0
            MonthSum1(IX) = 0
            MonthSum2(IX) = 0
        Next
        '' 行カウンタ
        nRow = 0
        nClass = 0
        Dim nBreak As Boolean
        Dim nBreak2 As Boolean
        Dim rBreak3 As Boolean

        nBreak = False
        nBreak2 = False
        ' The month headers start at the start date's month. For example, a start month of 4 gives
        ' IX 0..8 the labels 4月..12月, and IX 9 gives 4+9-12 = 1月, continuing through 3月.
        stRow = l5_DateTimeS.Value.Month
        For IX = 0 To NdcKindNforPrn - 1
            If stRow + IX <= NdcKindNforPrn Then
                XlsReportCtrlWrk.Cell("**月", IX, 0).Value = (stRow + IX).ToString & "月"
            Else
                XlsReportCtrlWrk.Cell("**月", IX, 0).Value = (stRow + IX - NdcKindNforPrn).ToString & "月"
            End If
        Next
        '---------------------
        While SQL_Reader.Read()
            nRec += 1
            If ClassCode <> SQL_Reader.GetSqlInt16(0).Value Then
                nBreak = True
            End If
            If GradeCode <> SQL_Reader.GetSqlInt16(1).Value Then
                nBreak2 = True
            End If
            If PersonCode <> SQL_Reader.GetSqlInt16(2).Value Then
                rBreak3 = True
            End If
            If PersonName <> SQL_Reader.GetSqlString(6).Value Then
                rBreak3 = True
            End If
            '' 学年・組が変わったら改ページする
            If ClassCode >= 0 And GradeCode >= 0 And PersonCode >= 0 And (nBreak Or nBreak2 Or rBreak3) Then
                '' 合計期間出力
                print_KikanDay_NewPage(nClass, nRow, 45, l5_DateTimeS.Value, l5_DateTimeE.Value)
                '' 締め
                XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1)
                '' 学年・組集計
                print_PersonMonth_1Line(0, nRow, 0, PersonCode, TmpName, stRow, MonthCnt, MonthSum1, NdcKindNforPrn)

                '' 学年・組計出力と新ページ
                If (nBreak Or nBreak2) And nClass >= 1 Then
                    '' 合計期間出力
                    print_KikanDay_NewPage2(nClass, nRow, 45, l5_DateTimeS.Value, l5_DateTimeE.Value, JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1))
                    '' 締め
                    XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1)
                    '' 学年・組集計
                    print_ClassMonth_Goukei(nRow, "【合計】", stRow, MonthSum1, NdcKindNforPrn)
                End If
            End If
            '' 変化点読み込み
            ClassCode = SQL_Reader.GetSqlInt16(0).Value
            GradeCode = SQL_Reader.GetSqlInt16(1).Value
            PersonCode = SQL_Reader.GetSqlInt16(2).Value
            PersonName = SQL_Reader.GetSqlString(6).Value
            TmpName = SQL_Reader.GetSqlString(3).Value
            ' Folds the month key into a slot. year*12+month always leaves the month as the
            ' remainder, so month 4 goes to slot 4 and month 12 to slot 0. The query already
            ' grouped by month, and the count is added to that slot.
            m03_code = SQL_Reader.GetSqlInt32(4).Value Mod NdcKindNforPrn
            MonthCnt(m03_code) += SQL_Reader.GetSqlInt32(5).Value
            ' The flags are reset after loading so that the next row is compared against clean
            ' state.
            nBreak = False
            nBreak2 = False
            rBreak3 = False
        End While

        ' After the loop, the last person and the last grade/class total are still unwritten. This
        ' flushes them, but only when at least one row was read; otherwise ClassCode stays -1.
        If ClassCode >= 0 And GradeCode >= 0 Then
            '' 合計期間出力
            print_KikanDay_NewPage2(nClass, nRow, 45, l5_DateTimeS.Value, l5_DateTimeE.Value, JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1))
            '' 締め
            XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1)
            '' 学年・組集計
            print_PersonMonth_1Line(0, nRow, 0, PersonCode, TmpName, stRow, MonthCnt, MonthSum1, NdcKindNforPrn)

            '' 学年・組計出力と新ページ
            '' 合計期間出力
            print_KikanDay_NewPage(nClass, nRow, 45, l5_DateTimeS.Value, l5_DateTimeE.Value)
            '' 締め
            XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = JboxV5R2_Lib.Get_ClassNameNumber(ClassCode, GradeCode, -1)
            '' 学年・組集計
            print_ClassMonth_Goukei(nRow, "【合計】", stRow, MonthSum1, NdcKindNforPrn)
        End If

        Finally
            SQL_Reader.Close()
            SQL_Cmd.Dispose()
        End Try

        ' Page.End runs even when no rows were read; the preview is shown only when nRec > 0, and
        ' otherwise the no-data message appears.
        XlsReportCtrlWrk.Page.End()

        '-----------------
        'プレビュー
        '-----------------
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, xlViewZoom)
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False

        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_5_Xl
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        If nRec > 0 Then
            XlsReportCtrlWrk.Out.PreView()
        Else
            NodataMessage()
        End If
    End Sub

    Private Sub print_PersonMonth_1Line( _
        ByVal Ofs As Integer, _
        ByRef nRow As Integer, _
        ByVal num As Integer, _
        ByVal m22_code As Integer, _
        ByVal m22_name As String, _
        ByVal MonthStart As Integer, _
        ByRef MonthCnt() As Integer, _
        ByRef MonthSum1() As Integer, _
        ByVal MonthMax As Integer _
    )
        Dim Sum As Integer
        Dim idx As Integer
        Dim mnth As Integer
        ' The caller passes m22_number here. 9999 is the ISNULL default from the query and is
        ' shown as "（未在籍）"; a real number is written only if it is above 0.
        If m22_code < 9999 Then
            If m22_code > 0 Then XlsReportCtrlWrk.Pos(Ofs + 0, 4 + nRow).Value = m22_code
            XlsReportCtrlWrk.Pos(Ofs + 1, 4 + nRow).Value = m22_name
        Else
            XlsReportCtrlWrk.Pos(Ofs + 1, 4 + nRow).Value = "（未在籍）"
        End If
        '' 日集計
        Sum = 0
        ' Months are written in display order from MonthStart, reading slot (MonthStart+idx) mod
        ' 12 so they line up with the header labels. For example, with start 4, idx 8 reads slot
        ' 0, which is December, under the 12月 header. Each count is also added to MonthSum1.
        For idx = 0 To MonthMax - 1
            mnth = (MonthStart + idx) Mod NdcKindNforPrn
            XlsReportCtrlWrk.Pos(Ofs + 1 + 1 + idx, 4 + nRow).Value = MonthCnt(mnth)
            Sum += MonthCnt(mnth)
            MonthSum1(mnth) += MonthCnt(mnth)
        Next
        ' The row total goes in column Ofs+2+MonthMax, which is column 14 when Ofs is 0 and
        ' MonthMax is 12.
        XlsReportCtrlWrk.Pos(Ofs + 1 + 1 + MonthMax, 4 + nRow).Value = Sum
        '' 一時集計をクリア
        For idx = 0 To MonthMax
            MonthCnt(idx) = 0
        Next
    End Sub

    ''' <summary>
    ''' Writes the grade/class total with the same column layout as the person lines (title in
    ''' column 1, months from column 2), highlighted. It then clears MonthSum1 for the next group.
    ''' </summary>
    Private Sub print_ClassMonth_Goukei(ByRef nRow As Integer, ByVal title As String, ByVal MonthStart As Integer, ByRef MonthSum1() As Integer, ByVal MonthMax As Integer)
        XlsReportCtrlWrk.Pos(1, 4 + nRow).Value = title
        '-----------------------------------
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = CType(22, xlColor)
        XlsReportCtrlWrk.Pos(1, 4 + nRow).Attr.BackColor = CType(22, xlColor)
        '' 日集計
        Dim Sum As Integer
        Dim idx As Integer
        Dim mnth As Integer
        Sum = 0
        For idx = 0 To MonthMax - 1
            mnth = (MonthStart + idx) Mod NdcKindNforPrn
            XlsReportCtrlWrk.Pos(idx + 1 + 1, 4 + nRow).Value = MonthSum1(mnth)
            XlsReportCtrlWrk.Pos(idx + 1 + 1, 4 + nRow).Attr.BackColor = CType(22, xlColor)
            Sum += MonthSum1(mnth)
        Next
        XlsReportCtrlWrk.Pos(2 + MonthMax, 4 + nRow).Value = Sum
        XlsReportCtrlWrk.Pos(2 + MonthMax, 4 + nRow).Attr.BackColor = CType(22, xlColor)

        '' 日集計をクリア
        For idx = 0 To MonthMax
            MonthSum1(idx) = 0
        Next
        '' 行数初期化：改ページする
        nRow = 99
    End Sub

    ''' <summary>
    ''' Uses the same total logic as print_ClassMonth_Goukei, shifted one column left: title in
    ''' column 0, months in 1..12, total in 13. It leaves nRow alone, so no page break follows.
    ''' </summary>
    Private Sub print_ClassMonth_Syoukei(ByRef nRow As Integer, ByVal title As String, ByVal MonthStart As Integer, ByRef MonthSum1() As Integer, ByVal MonthMax As Integer)
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Value = title
        '----------------------------------
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = CType(22, xlColor)
        '' 日集計
        Dim Sum As Integer
        Dim idx As Integer
        Dim mnth As Integer
        Sum = 0
        For idx = 0 To MonthMax - 1
            mnth = (MonthStart + idx) Mod NdcKindNforPrn
            XlsReportCtrlWrk.Pos(idx + 1, 4 + nRow).Value = MonthSum1(mnth)
            XlsReportCtrlWrk.Pos(idx + 1, 4 + nRow).Attr.BackColor = CType(22, xlColor)
            Sum += MonthSum1(mnth)
        Next
        XlsReportCtrlWrk.Pos(1 + MonthMax, 4 + nRow).Value = Sum
        XlsReportCtrlWrk.Pos(1 + MonthMax, 4 + nRow).Attr.BackColor = CType(22, xlColor)

        '' 日集計をクリア
        For idx = 0 To MonthMax
            MonthSum1(idx) = 0
        Next
    End Sub

    Private Sub print_ClassMonth_1Line( _
        ByVal Ofs As Integer, _
        ByRef nRow As Integer, _
        ByVal num As Integer, _
        ByVal title As String, _
        ByVal MonthStart As Integer, _
        ByRef MonthCnt() As Integer, _
        ByRef MonthSum1() As Integer, _
        ByRef MonthSum2() As Integer, _
        ByVal MonthMax As Integer _
    )
        ' The title goes in column Ofs and months from Ofs+1. Each month count is added to both
        ' MonthSum2 and MonthSum1 for two total levels, and the slot is zeroed as it is read.
        ' Twelve consecutive values mod 12 cover slots 0..11.
        XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = title
        '' 日集計
        Dim Sum As Integer
        Dim idx As Integer
        Dim mnth As Integer
        Sum = 0
        For idx = 0 To MonthMax - 1
            mnth = (MonthStart + idx) Mod NdcKindNforPrn
            XlsReportCtrlWrk.Pos(Ofs + 1 + idx, 4 + nRow).Value = MonthCnt(mnth)
            Sum += MonthCnt(mnth)
            MonthSum2(mnth) += MonthCnt(mnth)
            MonthSum1(mnth) += MonthCnt(mnth)
            MonthCnt(mnth) = 0
        Next
        XlsReportCtrlWrk.Pos(Ofs + 1 + MonthMax, 4 + nRow).Value = Sum
    End Sub

    Private Function CellPos_GetValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer) As Integer
        ' A blank cell reads as 0, so sums can start from empty cells; any other text goes through
        ' CInt, which throws for non-numeric values.
        If CStr(XlsReportCtrlWrk.Pos(x + cx, y + cy).Value) = "" Then
            Return 0
        Else
            Return CInt(XlsReportCtrlWrk.Pos(x + cx, y + cy).Value)
        End If
    End Function

    Private Function CellPos_SetValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal vl As Integer) As Integer
        XlsReportCtrlWrk.Pos(x + cx, y + cy).Value = vl
        ' Returns the written value so that CellPos_AddValue can pass it back to its caller.
        Return vl
    End Function

    Private Function CellPos_AddValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal vl As Integer) As Integer
        ' Read-modify-write on one cell. For example, a cell holding 3 with vl=2 becomes 5.
        Return CellPos_SetValue(x, y, cx, cy, CellPos_GetValue(x, y, cx, cy) + vl)
    End Function

    ''' <summary>
    ''' The grid is anchored at SexDay_CntX,SexDay_CntY. Column offsets 0..30 are days and offset 31
    ''' is the totals column; row 0 holds day numbers, followed by three blocks, each with
    ''' SexDay_NDCn detail rows and one subtotal row. Cnt &gt;= 1 means at least one page was
    ''' started.
    ''' </summary>
    Private Sub print_KikanMonth_CalSum(ByVal Cnt As Integer, ByVal CurDate As DateTime, ByVal ZeroP As Boolean)
        '' 合計期間出力
        If Cnt >= 1 Then
            Dim lastDay As Integer
            Dim idx1 As Integer
            Dim idx2 As Integer
            '' 末日
            lastDay = Date.DaysInMonth(CurDate.Year, CurDate.Month)
            '' 曜日別集計
            For idx1 = 1 To lastDay
                print_KikanMonth_CalSum2(idx1, ZeroP)
            Next
            ' DatePos 32 targets column offset 31, the totals column.
            print_KikanMonth_CalSum2(31 + 1, ZeroP)
            '' 来校日数集計
            For idx1 = 0 To 3 - 1
                For idx2 = 1 To SexDay_NDCn + 1
                    print_KikanMonth_CalSum3(idx2 + idx1 * (SexDay_NDCn + 1), lastDay, ZeroP)
                Next
            Next
        End If
    End Sub

    Private Sub print_KikanMonth_CalSum2(ByVal DatePos As Integer, ByVal ZeroP As Boolean)
        '' １周期（複数）集計
        Dim TmpTtl As Integer
        Dim idx1 As Integer
        Dim idx2 As Integer
        TmpTtl = 0
        For idx1 = 0 To 3 - 1
            TmpTtl = 0
            For idx2 = 1 To SexDay_NDCn
                ' Sums the detail rows of block idx1 for one day and writes the sum to that
                ' block's last row. For example, with SexDay_NDCn = 2, rows 1-2 feed row 3, rows
                ' 4-5 feed row 6, and rows 7-8 feed row 9.
                TmpTtl += CellPos_GetValue(SexDay_CntX, SexDay_CntY, DatePos - 1, idx2 + idx1 * (SexDay_NDCn + 1))
            Next
            ' When ZeroP is False, a zero sum leaves the cell blank instead of writing 0.
            If TmpTtl > 0 Or ZeroP Then
                CellPos_SetValue(SexDay_CntX, SexDay_CntY, DatePos - 1, 1 + SexDay_NDCn + idx1 * (SexDay_NDCn + 1), TmpTtl)
            End If
        Next
    End Sub

    Private Sub print_KikanMonth_CalSum3(ByVal l As Integer, ByVal Days As Integer, ByVal ZeroP As Boolean)
        '' 明細計を出す
        '' 列計
        Dim TmpTtl As Integer
        Dim idx2 As Integer
        TmpTtl = 0
        ' Only day offsets 0..Days-1 are summed, so columns past the month's last day are ignored.
        ' The result is written to offset 31 of row l.
        For idx2 = 1 To Days
            TmpTtl += CellPos_GetValue(SexDay_CntX, SexDay_CntY, idx2 - 1, l)
        Next
        If TmpTtl > 0 Or ZeroP Then
            CellPos_SetValue(SexDay_CntX, SexDay_CntY, 31, l, TmpTtl)
        End If
    End Sub

    Private Sub print_KikanMonth_NewPage(ByRef Cnt As Integer, ByVal TmpDate As DateTime, ByVal hani As String, ByVal ZeroP As Boolean)
        ' Cnt counts the pages; only the second and later pages call Page.Next before starting.
        Cnt += 1
        '' 新ページ
        If Cnt > 1 Then
            XlsReportCtrlWrk.Page.Next(True)
        End If
        XlsReportCtrlWrk.Page.Start(1, 45)
        '' 集計期間
        XlsReportCtrlWrk.Cell("**集計期間").Value = TmpDate.ToString("yyyy年MM月")
        XlsReportCtrlWrk.Cell("**集計範囲").Value = hani
        '' 末日
        Dim j As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim lastDay As Integer
        lastDay = Date.DaysInMonth(TmpDate.Year, TmpDate.Month)
        '' 日付見出し
        For i1 = 1 To lastDay
            CellPos_SetValue(SexDay_CntX, SexDay_CntY, i1 - 1, 0, i1)
            ' ZeroP pre-fills only the detail rows with 0, because j stops at SexDay_NDCn. The
            ' subtotal rows are left for print_KikanMonth_CalSum2 to fill.
            If ZeroP Then
                For i2 = 0 To 3 - 1
                    For j = 1 To SexDay_NDCn
                        CellPos_SetValue(SexDay_CntX, SexDay_CntY, i1 - 1, j + i2 * (SexDay_NDCn + 1), 0)
                    Next
                Next
            End If
        Next
    End Sub

    Private Sub print_KikanDay_NewPage(ByRef Cnt As Integer, ByRef nRow As Integer, ByVal PgSize As Integer, ByVal DateTimeS As DateTime, ByVal DateTimeE As DateTime)
        '' 合計期間出力
        Cnt += 1
        nRow += 1
        ' And binds tighter than Or, so a page starts on the very first call (Cnt and nRow both 1)
        ' or once nRow reaches PgSize. Resetting nRow to 0 puts the line that follows at sheet row
        ' 4.
        If Cnt = 1 And nRow = 1 Or nRow >= PgSize Then
            '' 新ページ
            If Cnt > 1 Then XlsReportCtrlWrk.Page.Next(True)
            XlsReportCtrlWrk.Page.Start(1)
            nRow = 0
            XlsReportCtrlWrk.Cell("**集計期間").Value = DateTimeS.ToString("yyyy/MM/dd") & "～" & DateTimeE.ToString("yyyy/MM/dd")
        End If
    End Sub

    Private Sub print_KikanDay_NewPage2(ByRef Cnt As Integer, ByRef nRow As Integer, ByVal PgSize As Integer, ByVal DateTimeS As DateTime, ByVal DateTimeE As DateTime, ByVal ClassName As String)
        '' 合計期間出力
        Cnt += 1
        nRow += 1
        ' Uses the same break rule as print_KikanDay_NewPage, but starts the page with a different
        ' second argument and also writes the class name into the header.
        If Cnt = 1 And nRow = 1 Or nRow >= PgSize Then
            '' 新ページ
            If Cnt > 1 Then XlsReportCtrlWrk.Page.Next(True)
            XlsReportCtrlWrk.Page.Start(1, 49)
            nRow = 0
            XlsReportCtrlWrk.Cell("**集計期間").Value = DateTimeS.ToString("yyyy/MM/dd") & "～" & DateTimeE.ToString("yyyy/MM/dd")
            XlsReportCtrlWrk.Cell("**学年・組").Value = ClassName
        End If
    End Sub

    Private Sub print_ClassNDC_1Line(ByVal Ofs As Integer, ByRef nRow As Integer, ByVal num As Integer, ByVal title As String, ByRef NdcName() As Integer, ByRef NdcCnt() As Integer, ByRef NdcSum1() As Integer, ByRef NdcSum2() As Integer, ByVal NdcMax As Integer, ByVal NdcKind As Integer)
        XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = title
        ' With Ofs = 1, the layout is per person: the number goes in column 0, but only if it is
        ' between 1 and 9998. 9999 replaces the title with "（未在籍）".
        If Ofs = 1 Then
            If num < 9999 Then
                If num > 0 Then XlsReportCtrlWrk.Pos(Ofs - 1, 4 + nRow).Value = num
            Else
                XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = "（未在籍）"
            End If
        End If
        '-----------------------------------

        '' 分類
        Dim TmpTtl As Integer
        Dim idx As Integer
        TmpTtl = 0
        idx = 1
        ' Category slots 1..12 are written to columns Ofs+1..Ofs+12 and added to both NdcSum2 and
        ' NdcSum1.
        While idx <= NdcKindNforPrn
            XlsReportCtrlWrk.Pos(Ofs + idx, 4 + nRow).Value = NdcCnt(idx)
            TmpTtl += NdcCnt(idx)
            NdcSum2(idx) += NdcCnt(idx)
            NdcSum1(idx) += NdcCnt(idx)
            idx += 1
        End While
        ' Slot 0 holds the row total, computed here rather than accumulated, then added to both
        ' sums and written to column Ofs+13. Afterwards all 13 slots are cleared for the next
        ' line.
        NdcCnt(0) = TmpTtl
        NdcSum1(0) += NdcCnt(0)
        NdcSum2(0) += NdcCnt(0)
        XlsReportCtrlWrk.Pos(Ofs + 13, 4 + nRow).Value = NdcCnt(0)
        idx = 0
        While idx <= NdcKindNforPrn
            NdcCnt(idx) = 0
            idx += 1
        End While
    End Sub

    Private Sub print_ClassNDC_Syoukei(ByRef nRow As Integer, ByVal title As String, ByRef NdcName() As Integer, ByRef NdcSum1() As Integer, ByVal NdcMax As Integer, ByVal NdcKind As Integer)
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Value = title
        '----------------------------------
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = CType(22, xlColor)
        '' 分類
        Dim TmpTtl As Integer
        Dim idx As Integer
        TmpTtl = 0
        idx = 1
        ' Writes the accumulated categories in columns 1..12, highlighted. Slot 0 is overwritten
        ' with their recomputed total, written to column 13, and then every slot is zeroed.
        While idx <= NdcKindNforPrn
            XlsReportCtrlWrk.Pos(idx, 4 + nRow).Value = NdcSum1(idx)
            XlsReportCtrlWrk.Pos(idx, 4 + nRow).Attr.BackColor = CType(22, xlColor)
            TmpTtl += NdcSum1(idx)

            idx += 1
        End While

        NdcSum1(0) = TmpTtl

        XlsReportCtrlWrk.Pos(13, 4 + nRow).Value = NdcSum1(0)
        XlsReportCtrlWrk.Pos(13, 4 + nRow).Attr.BackColor = CType(22, xlColor)
        idx = 0
        While idx <= NdcKindNforPrn
            NdcSum1(idx) = 0
            idx += 1
        End While
    End Sub

    Private Sub NodataMessage()
        ' Shown by print_PersonMonth when the query returned no rows.
        MessageBox.Show("該当するデータがありませんでした。", "読書傾向一覧", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub make_where_NDC(ByRef wh1 As String, ByRef wh2 As String, ByRef wh1gc As String, ByRef wh2gc As String, ByVal DateTimeS As DateTime, ByVal DateTimeE As DateTime, ByRef cb_grade As ComboBox, ByRef cb_class As ComboBox)
        '' 日付範囲
        If DateTimeS < DateTimeE Then
            ' 年月日
            wh1 = "( d01_lendday >= '" & DateTimeS.ToString("yyyy/MM/dd 00:00:00") & "' ) And ( d01_lendday <= '" & DateTimeE.ToString("yyyy/MM/dd 23:59:59") & "' )"
            ' wh2 starts as a copy of wh1 because both filter on d01_lendday; they differ only in
            ' the grade/class part added below.
            wh2 = wh1
        Else
            ' 年月日
            wh1 = "( d01_lendday >= '" & DateTimeE.ToString("yyyy/MM/dd 00:00:00") & "' ) And ( d01_lendday <= '" & DateTimeS.ToString("yyyy/MM/dd 23:59:59") & "' )"
            wh2 = wh1
        End If
        '' 学年組の指定
        wh1gc = ""
        wh2gc = ""

        ' Index 0 of each combo means no filter. Selected names are converted to codes by the
        ' library. wh1gc filters d01 columns and wh2gc filters m22 columns, and their parts are
        ' joined with AND.
        If cb_grade.SelectedIndex > 0 Then
            wh1gc = wh1gc & " ( d01_m01_code=" & JboxV5R2_Lib.code_m01_name(cb_grade.Text).ToString & " ) "
            wh2gc = wh2gc & " ( m22_m01_code=" & JboxV5R2_Lib.code_m01_name(cb_grade.Text).ToString & " ) "
        End If
        If cb_class.SelectedIndex > 0 Then
            If wh1gc.Length > 0 Then wh1gc = wh1gc & " AND "
            If wh2gc.Length > 0 Then wh2gc = wh2gc & " AND "
            wh1gc = wh1gc & " ( d01_m02_code=" & JboxV5R2_Lib.code_m02_name(cb_class.Text).ToString & " ) "
            wh2gc = wh2gc & " ( m22_m02_code=" & JboxV5R2_Lib.code_m02_name(cb_class.Text).ToString & " ) "
        End If
        ' wh1 and wh2 end up holding the date and grade/class filters together, while wh1gc and
        ' wh2gc also return the grade/class part on its own.
        If wh1gc.Length > 0 Then wh1 = wh1 & " AND " & wh1gc
        If wh2gc.Length > 0 Then wh2 = wh2 & " AND " & wh2gc
    End Sub

    '資料の場合，NDC分類法によるグループ化を行う。
    Private Sub make_d01_NDC1( _
            ByRef SQL_Con As SqlConnection, _
            ByRef cb_CountE As CheckBox, _
            ByRef cb_CountK As CheckBox, _
            ByRef cb_CountAll As CheckBox)
        '' NDC処理
        Dim SQL_Cmd As SqlCommand
        Dim strSQL As String
        ' Sets d01_NDC1 to the uppercased first character of the collection's m30_ndc. An empty
        ' m30_ndc gives ' ' because of the appended space, and a null m30_ndc or a missing
        ' collection gives '_'. d01_sumflg is copied from the user's auth group, or set to 1 when
        ' there is no group.
        strSQL = "UPDATE d01_lend SET d01_NDC1  =ISNULL((SELECT UPPER(LEFT(m30_ndc+' ',1)) FROM m30_collection WHERE d01_m30_code = m30_code),'_' ) ,d01_sumflg=ISNULL((SELECT m14_sumflg FROM m14_authuser WHERE m14_code=d01_m14_code),1) WHERE d01_m30_code > ' ' "
        SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Loans without a collection code get '_' and d01_sumflg=1, so any query filtering on
        ' d01_sumflg=0 skips them.
        strSQL = "UPDATE d01_lend SET d01_NDC1 = '_' ,d01_sumflg=1 WHERE d01_m30_code <= ' '"
        SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' This runs before the E and K passes, so those letters can still overwrite the '~' it
        ' writes; digits and '_' are kept.
        If cb_CountAll.Checked Then
            '' NDC分類外はまとめる 20060126 追加
            strSQL = "UPDATE d01_lend SET d01_NDC1 ='~' WHERE d01_NDC1 LIKE '[^0-9_]'"
            SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        End If
        '' "E"で始まる不正を集める
        If cb_CountE.Checked Then
            ' Rows whose collection's m30_another starts with E or e get 'E', whatever their NDC
            ' character was.
            strSQL = "UPDATE d01_lend SET d01_NDC1 ='E' WHERE d01_m30_code IN ( SELECT m30_code FROM m30_collection WHERE ( m30_another LIKE 'E%' ) OR ( m30_another LIKE 'e%' ) )"
            SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        End If
        '' "K"で始まる不正を集める
        If cb_CountK.Checked Then
            ' Works the same way as the E pass, for m30_another starting with K or k.
            strSQL = "UPDATE d01_lend SET d01_NDC1 ='K' WHERE d01_m30_code IN ( SELECT m30_code FROM m30_collection WHERE ( m30_another LIKE 'K%' ) OR ( m30_another LIKE 'k%' ) )"
            SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        End If
        '' NDC分類外はまとめる 20060126 追加
        strSQL = "UPDATE d01_lend SET d01_NDC1 ='~' WHERE d01_NDC1 LIKE '[^0-9A-Z_]'"
        SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the sequence: build the filters, classify the loans, disable the control, print. The
    ''' Finally block re-enables the control and closes the connection even if a step throws.
    ''' </summary>
    Private Sub bt1_ClassNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_ClassNDC.Click
        '' データ取得のための設定
        Dim SQL_Con As SqlConnection
        Dim wh1 As String = ""
        Dim wh2 As String
        Dim wh1gc As String = ""
        Dim wh2gc As String
        Dim SQL_Cls As String
        SQL_Cls = ""
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            SQL_Con.Open()
            ' The filters are only built strings at this point; the connection is first used by
            ' make_d01_NDC1.
            make_where_NDC(wh1, wh2, wh1gc, wh2gc, l1_DateTimeS.Value, l1_DateTimeE.Value, cb1_grade, cb1_class)
            '' NDC確定と集計は分けないと激しく遅くなる
            make_d01_NDC1(SQL_Con, cb1_CountE, cb1_CountK, cb1_CountAll)

            '' データ取得＆EXCELデータ出力
            Enabled = False
            print_ClassNDC(SQL_Con, wh1, wh2)
        Finally
            Enabled = True
            '' 終了
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as bt1_ClassNDC_Click, using the l2/cb2 controls, and also passes
    ''' the grade/class fragments to the per-person report.
    ''' </summary>
    Private Sub bt2_PersonNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt2_PersonNDC.Click
        '' データ取得のための設定
        Dim SQL_Con As SqlConnection
        Dim wh1 As String = ""
        Dim wh2 As String
        Dim wh1gc As String = ""
        Dim wh2gc As String
        Dim SQL_Cls As String
        SQL_Cls = ""
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try
        make_where_NDC(wh1, wh2, wh1gc, wh2gc, l2_DateTimeS.Value, l2_DateTimeE.Value, cb2_grade, cb2_class)
        '' NDC確定と集計は分けないと激しく遅くなる
        make_d01_NDC1(SQL_Con, cb2_CountE, cb2_CountK, cb2_CountAll)

        '' データ取得＆EXCELデータ出力
        Enabled = False
        ' After make_where_NDC, wh1 and wh2 already include the grade/class filter; wh1gc and
        ' wh2gc carry it again as separate fragments.
        print_PersonNDC(SQL_Con, wh1, wh2, wh1gc, wh2gc)
        Finally
        Enabled = True
        '' 終了
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try
    End Sub

End Class
