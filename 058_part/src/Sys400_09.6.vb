' Builds five lending summary reports (class or student by subject code, sex by day, class or
' student by month), fills each into an Excel template through XlsReportCtrlWrk and shows it as a
' preview. A button handler snaps its date range where needed and builds a WHERE fragment from the
' pickers and grade/class boxes with make_where_NDC. It then rewrites the code and sum flag of
' every matching d01_lend row with make_d01_NDC1 and calls its print routine. Print routines read
' rows sorted by their break keys, accumulate counts in arrays or in sheet cells, and print a line
' on each key change. Helpers start pages, write subtotals and clear the arrays passed to them.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl


    Dim SvFilePath As String = GetUserDataPath() '保存ファイルパス 
    ''' <summary>
    ''' Templates are opened from InputXlsPath, and each preview is saved to OutputXlsPath plus its
    ''' Prnt_n_Xl name.
    ''' </summary>
    Dim InputXlsPath As String = GetXlsDataPath() 'excelフォルダ 
    Dim OutputXlsPath As String = GetUserDataPath() 'excelフォルダ 
    ''' <summary>
    ''' Width shared by the count columns of the two subject-code reports. Each of those columns
    ''' gets 85 divided by the number of code columns; for example, 12 code columns give about 7.08
    ''' each.
    ''' </summary>
    Dim SetCellWidth As Integer = 85 '基本列幅 

    ''' <summary>
    ''' Each report has three names: a template file (Fn), the sheet in it that Page.Begin opens
    ''' (Sh), and the file name the preview is saved under (Xl).
    ''' </summary>
    Const Prnt_1_Fn As String = "list352.xls"
    Const Prnt_1_Sh As String = "list352"
    Const Prnt_1_Xl As String = "Xls352.xls"

    Const Prnt_2_Fn As String = "list353.xls"
    Const Prnt_2_Sh As String = "list353"
    Const Prnt_2_Xl As String = "Xls353.xls"

    Const Prnt_3_Fn As String = "list341.xls"
    Const Prnt_3_Sh As String = "list341"
    Const Prnt_3_Xl As String = "Xls341.xls"

    Const Prnt_4_Fn As String = "list365.xls"
    Const Prnt_4_Sh As String = "list365"
    Const Prnt_4_Xl As String = "Xls365.xls"

    Const Prnt_5_Fn As String = "list366.xls"
    Const Prnt_5_Sh As String = "list366"
    Const Prnt_5_Xl As String = "Xls366.xls"


    Dim InitFin As Boolean = False

    '性別・日別の集計セル位置 
    Dim SexDay_CntX As Integer = 2
    ''' <summary>
    ''' With CntX = 2 and CntY = 3, a CellPos offset (cx, cy) lands on sheet cell (2 + cx, 3 + cy).
    ''' On the sex/day sheet, cx is the day minus one (0 to 30), and cx 31 holds month totals.
    ''' </summary>
    Dim SexDay_CntY As Integer = 3
    ''' <summary>
    ''' Code rows per block. Positions 1 to 11 come from matching the first code character against
    ''' "0123456789E", and 12 takes everything else. Each block is 13 rows with its total on the
    ''' 13th, so sex 1 uses rows 1-13, sex 2 rows 14-26 and everyone rows 27-39.
    ''' </summary>
    Dim SexDay_NDCn As Integer = 12


    '---------------------------------------------------------------------------------------------------------------------------------------------Setup_Selector_ClassNDC
    '学年選択肢作成
    Private Sub Setup_Selector_ClassNDC()

        ' Each report has its own grade combo box, filled by SetupSelect_m01_grade from these five
        ' routines, which Init2 calls.
        Call SetupSelect_m01_grade(cb1_grade)

    End Sub

    Private Sub Setup_Selector_PersonNDC()

        Call SetupSelect_m01_grade(cb2_grade)

    End Sub

    Private Sub Setup_Selector_SexDay()

        Call SetupSelect_m01_grade(cb3_grade)

    End Sub

    Private Sub Setup_Selector_ClassMonth()

        Call SetupSelect_m01_grade(cb4_grade)

    End Sub

    Private Sub Setup_Selector_PersonMonth()

        Call SetupSelect_m01_grade(cb5_grade)

    End Sub

    '【Init2】処理
    Private Sub Init2()

        Dim MonthStart As Date
        Dim MonthBegin As Date
        Dim MonthEnd As Date

        Dim cal As System.Globalization.Calendar
        ' The invariant culture's calendar is used for the day and month arithmetic below, so the
        ' default dates do not follow the current culture's calendar.
        cal = System.Globalization.CultureInfo.InvariantCulture.Calendar

        ' The three master reads share one connection, which is closed and disposed before the
        ' selectors are set up.
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)

        SQL_Con.Open()

        Call Read_m01_grade(SQL_Con)
        Call Read_m02_class(SQL_Con)
        Call Read_m22_user_Count(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()


        Call Setup_Selector_ClassNDC()
        Call Setup_Selector_PersonNDC()
        Call Setup_Selector_SexDay()
        Call Setup_Selector_ClassMonth()
        Call Setup_Selector_PersonMonth()


        ' Adding 1 minus the current day moves back to day 1; for example, on day 17 it adds -16
        ' days. MonthEnd then goes back 11 months to open a 12-month window that ends with the
        ' current month (month 5 gives month 6 of the previous year). MonthStart becomes the last
        ' day of the current month by going forward one month and back one day.
        MonthBegin = cal.AddDays(Date.Today, 1 - (cal.GetDayOfMonth(Date.Today)))
        MonthEnd = cal.AddMonths(MonthBegin, -11)
        MonthStart = cal.AddMonths(MonthBegin, +1)
        MonthStart = cal.AddDays(MonthStart, -1)

        ' Reports 1 to 3 default to the current month. Reports 4 and 5 only get a start date,
        ' because their click handlers derive the end as one year after the start.
        l1_DateTimeS.Value = MonthBegin
        l1_DateTimeE.Value = MonthStart
        l2_DateTimeS.Value = MonthBegin
        l2_DateTimeE.Value = MonthStart
        l3_DateTimeS.Value = MonthBegin
        l3_DateTimeE.Value = MonthStart
        l4_DateTimeS.Value = MonthEnd
        l5_DateTimeS.Value = MonthEnd

        InitFin = True

    End Sub


    ''' <summary>
    ''' InitializeComponent must run before Init2, so that the combo boxes and date pickers exist
    ''' when Init2 fills and sets them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Call Init2()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------Sys409Menu08_Click
    'クリック処理
    Private Sub Sys409Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys409Menu08.Click


        ' Disposes this user control itself, so the menu item closes the screen.
        Me.Dispose()

    End Sub


    '---------------------------------------------------------------------------------------------------------------------------------------------------print_ClassNDC
    'クラス・分類別
    Private Sub print_ClassNDC(ByRef SQL_Con As SqlConnection, ByVal wh As String)

        ' One line per grade and class with a count per code, a subtotal per grade and a grand
        ' total. Arrays are indexed by position in "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ": digits
        ' use 1-10, letters 11-36, and any other code, '~' included, gives 0.
        Dim k As Integer '添字 

        Dim SQL_Com As SqlCommand
        Dim SQL_SQL As String
        Dim SQL_Rea As SqlDataReader
        Dim SQL_NDC As SqlString

        ' InStr on the 36-character code string returns at most 36, so 64 keeps every index in
        ' range.
        Dim NdcMax As Integer = 64 'ＮＤＣの配列数 
        Dim NdcName(NdcMax) As Integer 'ＮＤＣの各分類が存在する場合（１）
        Dim NdcCnt(NdcMax) As Integer '集計行の分類別件数 
        Dim Mdl_NdcSum As Integer '総合計 
        Dim NdcSum1(NdcMax) As Integer '学年の合計 
        Dim NdcSum2(NdcMax) As Integer '総合計 

        '見出し用の変数（出力前の定数となる） 
        Dim Mdl_NdcKind As Integer '印刷項目数 （追加処理中で今後変わる） 

        Dim c1 As Integer '行 
        Dim c4 As Integer

        Dim d01_class As Integer '学年 
        Dim d02_class As Integer 'クラス 
        Dim pkey_chg1 As Boolean
        Dim pkey_chg2 As Boolean

        Dim CellWidth As Single
        Dim CellSummary As Integer


        ' First pass: find which codes occur in the selected range, so that only letter codes
        ' actually present get a column.
        SQL_SQL = "SELECT DISTINCT UPPER(d01_NDC1) NDC FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        ' The ten digit columns are always printed, and each letter code found adds one; codes A
        ' and E, for example, give Mdl_NdcKind = 12.
        Mdl_NdcKind = 10 'デフォルトで１０項目は出力する 

        For k = 0 To NdcMax
            NdcName(k) = 0
        Next
        While SQL_Rea.Read()
            SQL_NDC = SQL_Rea.GetSqlString(0)
            ' InStr returns a 1-based position, so "0" marks index 1, "A" index 11 and '~' index
            ' 0. Rows with a NULL code are skipped.
            If Not SQL_NDC.IsNull Then NdcName(InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", SQL_NDC.Value)) = 1
        End While
        SQL_Rea.Close()
        SQL_Com.Dispose()

        '英字の分類の数だけ印刷項目を追加する 
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then
                Mdl_NdcKind = Mdl_NdcKind + 1
            End If
        Next

        ' -1 matches no real code, so the first row counts as a key change, but the >= 0 test
        ' below prints nothing until a class has been accumulated.
        d01_class = -1
        d02_class = -1

        '印字制御項目 
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_1_Fn
        ' Loads the template and opens page 1 on its named sheet. All Pos and Cell writes below go
        ' into this workbook.
        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False 'False:新型 True:23形式・VB6形式 
        XlsReportCtrlWrk.Page.Begin(Prnt_1_Sh, "1")

        'テーブル作成 
        SQL_SQL = "SELECT  MAX(d01_m01_code),MAX(d01_m02_code),ISNULL(d01_NDC1,'~'),COUNT(*) FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                  "GROUP BY d01_m01_code,d01_m02_code,ISNULL(d01_NDC1,'~') " & _
                  "ORDER BY d01_m01_code,d01_m02_code,ISNULL(d01_NDC1,'~')"
        ' Second pass: one row per grade, class and code with its count. NULL codes become '~' and
        ' land in index 0. Ordering by grade, then class, is what makes the control break below
        ' correct.
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        For k = 0 To NdcMax
            NdcSum1(k) = 0
            NdcSum2(k) = 0
            NdcCnt(k) = 0
        Next

        'データの印刷 
        c1 = 0
        c4 = 0
        pkey_chg1 = False
        pkey_chg2 = False
        ' For example, 85 / 12 gives about 7.08 per column.
        CellWidth = SetCellWidth / Mdl_NdcKind

        '計算で求めた分類数だけ、項目を拡張する 
        For k = 11 To Mdl_NdcKind
            ' Each pass inserts a column at 11 and copies column 10's format into it, so the
            ' template's ten digit columns grow by Mdl_NdcKind - 10. With 12 kinds, two columns
            ' are added and the columns from 11 onward move right.
            Call XlsReportCtrlWrk.ColumnInsert(11, 1)
            Call XlsReportCtrlWrk.ColumnCopy(10, 11)
        Next
        For k = 1 To 1 + Mdl_NdcKind
            ' Columns 1 to 1 + Mdl_NdcKind hold the digit, letter and other-code counts, and all
            ' get the same width.
            XlsReportCtrlWrk.Pos(k, 0).ColWidth = CellWidth
        Next

        ' Headings go on sheet row 3 from column 11, in the same order print_ClassNDC_1Line and
        ' print_ClassNDC_Syoukei use for letter counts, so each heading sits over its count.
        CellSummary = 11
        '見出しの作成 
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then
                XlsReportCtrlWrk.Pos(CellSummary, 3).Value = Mid("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", k, 1) & "分類"
                CellSummary = CellSummary + 1
            End If
        Next

        While SQL_Rea.Read()
            If d01_class <> SQL_Rea.GetSqlInt16(0).Value Then
                pkey_chg1 = True
            End If
            If d02_class <> SQL_Rea.GetSqlInt16(1).Value Then
                pkey_chg2 = True
            End If

            ' A key change prints the class that just ended, using the keys still held from the
            ' previous row. print_KikanDay_NewPage advances the row and opens a new page every 40
            ' lines.
            If d01_class >= 0 And d02_class >= 0 And (pkey_chg1 Or pkey_chg2) Then
                'ブレイク時の項目出力 

                '印刷行数の判定 
                '集計値の印刷 
                Call print_KikanDay_NewPage(c4, c1, 40, l1_DateTimeS.Value, l1_DateTimeE.Value)
                ' Ofs 0 puts the class name in column 0. The line also adds its counts into
                ' NdcSum1 (grade) and NdcSum2 (grand total) and clears NdcCnt for the next class.
                Call print_ClassNDC_1Line(0, c1, 0, Get_ClassNameNumber(d01_class, d02_class, -1), NdcName, NdcCnt, NdcSum1, NdcSum2, NdcMax, Mdl_NdcKind)

                ' c4 already counts the line just printed, so this holds whenever the grade
                ' changed. The subtotal prints NdcSum1 and clears it, so the next grade starts
                ' from zero.
                If pkey_chg1 = True And c4 >= 1 Then
                    Call print_KikanDay_NewPage(c4, c1, 40, l1_DateTimeS.Value, l1_DateTimeE.Value)
                    ' TrimEnd strips any trailing 年 before one is appended, so a grade name with
                    ' or without it ends in exactly one 年.
                    Call print_ClassNDC_Syoukei(c1, Get_m01_name(d01_class).TrimEnd("年") & "年【合計】", NdcName, NdcSum1, NdcMax, Mdl_NdcKind)
                End If

            End If

            '集計の実行（読み込み） 
            d01_class = SQL_Rea.GetSqlInt16(0).Value
            d02_class = SQL_Rea.GetSqlInt16(1).Value
            ' The code maps to its index as in the first pass; the grouped count is stored, not
            ' added.
            NdcCnt(InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", SQL_Rea.GetSqlString(2).Value)) = SQL_Rea.GetSqlInt32(3).Value

            pkey_chg1 = False
            pkey_chg2 = False
        End While


        '○最終データのブレイク時処理 

        If d01_class >= 0 And d02_class >= 0 Then

            '印刷行数の判定 

            '集計値の印刷 
            Call print_KikanDay_NewPage(c4, c1, 40, l1_DateTimeS.Value, l1_DateTimeE.Value)
            ' After the loop, the last class, its grade subtotal and the grand total are still
            ' pending, and each gets its own page check. If no rows were read, the keys are still
            ' -1 and nothing prints.
            Call print_ClassNDC_1Line(0, c1, 0, Get_ClassNameNumber(d01_class, d02_class, -1), NdcName, NdcCnt, NdcSum1, NdcSum2, NdcMax, Mdl_NdcKind)
            Call print_KikanDay_NewPage(c4, c1, 40, l1_DateTimeS.Value, l1_DateTimeE.Value)
            Call print_ClassNDC_Syoukei(c1, Get_m01_name(d01_class).TrimEnd("年") & "年【合計】", NdcName, NdcSum1, NdcMax, Mdl_NdcKind)
            Call print_KikanDay_NewPage(c4, c1, 40, l1_DateTimeS.Value, l1_DateTimeE.Value)
            Call print_ClassNDC_Syoukei(c1, "【総合計】", NdcName, NdcSum2, NdcMax, Mdl_NdcKind)
        End If

        SQL_Rea.Close()
        SQL_Com.Dispose()
        XlsReportCtrlWrk.Page.End()   'ページ終了

        'EXCEL表示... 
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)  'プレビュー初期表示倍率          (Option) 
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized  'プレビュー初期表示形態        (Option) 
        XlsReportCtrlWrk.Option.ProgressDialog = False   'プログレスダイアログ       (Option) 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_1_Xl 'プレビューEXCELファイル (Option) 
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"       'プレビュー上書きタイトル  (Option) 
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True    'プレビュー中EXCEL一時非表示 (Option) 
        ' Shows the finished report. The workbook is written to the SaveName path set above.
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------print_PersonNDC
    '個人・分類別
    Private Sub print_PersonNDC(ByRef SQL_Con As SqlConnection, ByVal wh As String)

        ' Same code-column layout as print_ClassNDC, shifted one column right: column 0 holds the
        ' student number and column 1 the name. Prints one line per student and a class total on a
        ' fixed row, and starts each class on a new page.
        Dim k As Integer '添字 

        Dim SQL_Com As SqlCommand
        Dim SQL_SQL As String
        Dim SQL_Rea As SqlDataReader
        Dim SQL_NDC As SqlString

        Dim NdcMax As Integer = 64 'ＮＤＣの配列数 
        Dim NdcName(NdcMax) As Integer 'ＮＤＣの各分類が存在する場合（１）
        Dim NdcCnt(NdcMax) As Integer '集計行の分類別件数 
        ' Receives the running sum when a class total is printed through print_ClassNDC_1Line; its
        ' contents are never printed.
        Dim NdcWork(NdcMax) As Integer '合計行出力時の作業用 
        Dim Mdl_NdcSum As Integer '総合計 
        Dim NdcSum1(NdcMax) As Integer 'クラスの合計 
        Dim NdcSum2(NdcMax) As Integer '総合計 

        '見出し用の変数（出力前の定数となる） 
        Dim Mdl_NdcKind As Integer '印刷項目数 （追加処理中で今後変わる） 

        Dim c1 As Integer '行 

        Dim d01_grade As Integer '学年 
        Dim d01_class As Integer 'クラス 
        Dim d01_number As Integer '番号 
        Dim d01_name As String '氏名 
        Dim d04_NDC As String
        Dim d04_cnt As Integer
        Dim ReadCnt As Integer '読込件数 

        Dim CellWidth As Single
        Dim CellSummary As Integer


        Dim c4 As Integer
        Dim pckey_chg1 As Boolean
        Dim pckey_chg2 As Boolean
        Dim pckey_chg3 As Boolean

        SQL_SQL = "SELECT DISTINCT UPPER(d01_NDC1) NDC FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        Mdl_NdcKind = 10 'デフォルトで１０項目は出力する 

        For k = 0 To NdcMax
            NdcName(k) = 0
        Next
        While SQL_Rea.Read()
            SQL_NDC = SQL_Rea.GetSqlString(0)
            NdcName(InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", SQL_NDC.Value)) = 1
        End While
        SQL_Rea.Close()
        SQL_Com.Dispose()

        '英字の分類の数だけ印刷項目を追加する 
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then
                Mdl_NdcKind = Mdl_NdcKind + 1
            End If
        Next

        d01_grade = -1
        d01_class = -1
        d01_number = -1

        '印字制御項目 
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_2_Fn
        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False 'False:新型 True:23形式・VB6形式 
        XlsReportCtrlWrk.Page.Begin(Prnt_2_Sh, "1")

        'テーブル作成 
        If cb2_PrintNotAll.Checked Then
            ' With cb2_PrintNotAll checked, only students with lendings appear. Lendings whose
            ' user is not found in m22_user get number 9999 and an empty name, which
            ' print_ClassNDC_1Line prints as （未在籍）.
            SQL_SQL = "(SELECT  MAX(d01_m01_code),MAX(d01_m02_code),MAX(ISNULL(m22_number,9999)),MAX(ISNULL(m22_name,'')),d01_NDC1,COUNT(*) FROM d01_lend LEFT JOIN m22_user ON d01_m22_code = m22_code WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                      "GROUP BY d01_m01_code,d01_m02_code,ISNULL(m22_number,9999),d01_NDC1 " & _
                      ")" & _
                      "ORDER BY d01_m01_code,d01_m02_code,ISNULL(m22_number,9999),d01_NDC1"
        Else
            ' Otherwise, every active user whose m14_authuser row has m14_sumflg = 0 is added with
            ' code '~' and count 0, so students with no lendings still get a zero line. The ORDER
            ' BY uses the first branch's column names, which name the whole UNION result.
            SQL_SQL = "((SELECT   m22_m01_code,m22_m02_code,m22_number,m22_name,'~',0 FROM m22_user INNER JOIN m14_authuser ON m22_m14_code = m14_code WHERE m14_sumflg=0 AND m22_validflg=0) UNION ALL " & _
                      "(SELECT  MAX(d01_m01_code),MAX(d01_m02_code),MAX(ISNULL(m22_number,9999)),MAX(ISNULL(m22_name,'')),d01_NDC1,COUNT(*) FROM d01_lend LEFT JOIN m22_user ON d01_m22_code = m22_code WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                      "GROUP BY d01_m01_code,d01_m02_code,ISNULL(m22_number,9999),d01_NDC1 " & _
                      "))" & _
                      " ORDER BY m22_m01_code,m22_m02_code,m22_number"
        End If

        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        For k = 0 To NdcMax
            NdcSum1(k) = 0
            NdcCnt(k) = 0
        Next

        'データの印刷 
        c1 = 0
        c4 = 0
        pckey_chg1 = False
        pckey_chg2 = False
        pckey_chg3 = False
        CellWidth = SetCellWidth / Mdl_NdcKind

        '計算で求めた分類数だけ、項目を拡張する 
        For k = 11 To Mdl_NdcKind
            ' Inserts at 12 and copies column 11, the same one-column shift as the rest of this
            ' layout.
            Call XlsReportCtrlWrk.ColumnInsert(12, 1)
            Call XlsReportCtrlWrk.ColumnCopy(11, 12)
        Next
        For k = 1 To 1 + Mdl_NdcKind
            ' 1 + k moves the width loop past the number column.
            XlsReportCtrlWrk.Pos(1 + k, 0).ColWidth = CellWidth
        Next

        CellSummary = 11
        '見出しの作成 
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then
                XlsReportCtrlWrk.Pos(1 + CellSummary, 3).Value = Mid("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", k, 1) & "分類"
                CellSummary = CellSummary + 1
            End If
        Next

        ReadCnt = 0
        While SQL_Rea.Read()
            If d01_grade <> SQL_Rea.GetSqlInt16(0).Value Then
                pckey_chg1 = True
            End If
            If d01_class <> SQL_Rea.GetSqlInt16(1).Value Then
                pckey_chg2 = True
            End If
            If d01_number <> SQL_Rea.GetSqlInt16(2).Value Then
                pckey_chg3 = True
            End If

            ' A new student, class or grade ends the previous student's line. All three keys are
            ' -1 before the first row, so nothing prints then.
            If d01_grade >= 0 And d01_class >= 0 And d01_number >= 0 And (pckey_chg1 Or pckey_chg2 Or pckey_chg3) Then
                'ブレイク時の項目出力 

                '印刷行数の判定 
                '集計値の印刷 
                Call print_KikanDay_NewPage(c4, c1, 45, l2_DateTimeS.Value, l2_DateTimeE.Value)
                ' The class heading cell is rewritten before every line, so the page holding the
                ' line shows the class being printed.
                XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
                ' Ofs 1 puts the name in column 1 and the number in column 0.
                Call print_ClassNDC_1Line(1, c1, d01_number, d01_name, NdcName, NdcCnt, NdcSum1, NdcSum2, NdcMax, Mdl_NdcKind)

                ' A class or grade change closes the class. Setting c1 = 45 puts the total on
                ' sheet row 49. The next print_KikanDay_NewPage call then raises nRow to 46, which
                ' is at least the page size 45, so the next class starts on a new page.
                If (pckey_chg1 Or pckey_chg2) And c4 >= 1 Then
                    Call print_KikanDay_NewPage(c4, c1, 45, l2_DateTimeS.Value, l2_DateTimeE.Value)
                    XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
                    c1 = 45
                    ' NdcSum1 is passed as the count array. Its class totals are printed, added
                    ' into NdcWork and NdcSum2, and then cleared by print_ClassNDC_1Line, which
                    ' resets the class sum for the next class.
                    Call print_ClassNDC_1Line(1, c1, 0, "合計", NdcName, NdcSum1, NdcWork, NdcSum2, NdcMax, Mdl_NdcKind)
                End If

            End If

            '集計の実行（読み込み） 
            d01_grade = SQL_Rea.GetSqlInt16(0).Value
            d01_class = SQL_Rea.GetSqlInt16(1).Value
            d01_number = SQL_Rea.GetSqlInt16(2).Value
            d01_name = SQL_Rea.GetSqlString(3).Value
            d04_NDC = SQL_Rea.GetSqlString(4).Value
            d04_cnt = SQL_Rea.GetSqlInt32(5).Value
            ' += because one student has one grouped row per code and may also have the zero row
            ' from the user list.
            NdcCnt(InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", SQL_Rea.GetSqlString(4).Value)) += SQL_Rea.GetSqlInt32(5).Value

            pckey_chg1 = False
            pckey_chg2 = False
            pckey_chg3 = False
            ' ReadCnt > 0 after the loop means a student line is still pending.
            ReadCnt = ReadCnt + 1
        End While


        '○最終データのブレイク時処理 

        If ReadCnt > 0 Then

            '印刷行数の判定 

            '集計値の印刷 
            Call print_KikanDay_NewPage(c4, c1, 45, l2_DateTimeS.Value, l2_DateTimeE.Value)
            Call print_ClassNDC_1Line(1, c1, d01_number, d01_name, NdcName, NdcCnt, NdcSum1, NdcSum2, NdcMax, Mdl_NdcKind)

            ' c4 is at least 1 after the call above, so the last class total is always printed on
            ' row 49.
            If c4 >= 1 Then
                Call print_KikanDay_NewPage(c4, c1, 45, l2_DateTimeS.Value, l2_DateTimeE.Value)
                XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
                c1 = 45
                Call print_ClassNDC_1Line(1, c1, 0, "合計", NdcName, NdcSum1, NdcWork, NdcSum2, NdcMax, Mdl_NdcKind)
            End If

        End If

        SQL_Rea.Close()
        SQL_Com.Dispose()
        XlsReportCtrlWrk.Page.End()   'ページ終了

        'EXCEL表示... 
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)  'プレビュー初期表示倍率          (Option) 
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized  'プレビュー初期表示形態        (Option) 
        XlsReportCtrlWrk.Option.ProgressDialog = False   'プログレスダイアログ       (Option) 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_2_Xl 'プレビューEXCELファイル (Option) 
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"       'プレビュー上書きタイトル  (Option) 
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True    'プレビュー中EXCEL一時非表示 (Option) 
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------print_SexDay
    '性別・日別
    Private Sub print_SexDay(ByRef SQL_Con As SqlConnection, ByVal wh As String)

        ' Fills one page per grade, class and month. Day columns run across, and code rows sit in
        ' three blocks (sex 1, sex 2, everyone), with counts added straight into sheet cells.
        ' Per-day and per-month totals are computed from those cells by print_KikanMonth_CalSum
        ' when the page's key changes and after the last row.
        Dim SQL_Com As SqlCommand
        Dim CntAll As Integer
        ' Holds the previous row's date, so a page being closed is summed with its own month's day
        ' count.
        Dim CurDate2 As Date = Today '前回の日付 

        Dim d02_month As Integer = -1 '前回の月 
        Dim d02_year As Integer = -1 '前回の年 
        Dim d02_grade As Integer = -1 '前回の学年 
        Dim d02_class As Integer = -1 '前回のクラス 
        Dim c4 As Integer

        Dim SQL_Rea As SqlDataReader
        Dim SQL_SQL As String

        Dim pcf_day As Boolean = False
        Dim pcf_class As Boolean = False
        Dim pcf_month As Boolean = False
        Dim pcf_day2 As Boolean = False
        Dim d04_cnt As Integer = 0
        Dim d04_itm As String = ""
        Dim d04_itm_pos As Integer = -1
        Dim d04_sex As Integer = 0
        Dim CurDate As Date = Today

        Dim d05_day As Integer = -1
        Dim d05_month As Integer = -1
        Dim d05_year As Integer = -1
        Dim d04_grade As Integer = -1 '学年 
        Dim d04_class As Integer = -1 'クラス 

        '印字制御項目 
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_3_Fn
        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False 'False:新型 True:23形式・VB6形式 
        XlsReportCtrlWrk.Page.Begin(Prnt_3_Sh, "1")

        ' Grouping and ordering by grade, class and lending day keep every row of one class and
        ' month together. Several rows can still hit the same cell, which is why counts are added
        ' rather than stored.
        SQL_SQL = "SELECT COUNT(*), d01_lendday, d01_m01_code, d01_m02_code, d01_sex, d01_NDC1" & " FROM d01_lend " & " WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                  " GROUP BY d01_m01_code, d01_m02_code, d01_lendday, d01_sex, d01_NDC1" & _
                  " ORDER BY d01_m01_code, d01_m02_code, d01_lendday, d01_sex, d01_NDC1"
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        c4 = 0
        CntAll = 0
        pcf_class = False
        pcf_day = False
        While SQL_Rea.Read()
            d04_cnt = SQL_Rea.GetSqlInt32(0).Value

            'カレントキー取得 
            CurDate = SQL_Rea.GetSqlDateTime(1).Value
            d05_year = CurDate.Year
            d05_month = CurDate.Month
            d05_day = CurDate.Day
            d04_grade = SQL_Rea.GetSqlInt16(2).Value
            d04_class = SQL_Rea.GetSqlInt16(3).Value
            d04_sex = SQL_Rea.GetSqlInt16(4).Value
            d04_itm = SQL_Rea.GetSqlString(5).Value
            ' Only the first character is used: digits give 1-10 and "E" gives 11. A first
            ' character not in the list gives 0, which is replaced just below by 12, the
            ' other-code row. For example, code "3" gives 4.
            d04_itm_pos = InStr("0123456789E", Mid(d04_itm & "  ", 1, 1))

            If d04_itm_pos = 0 Then
                'デフォルト値を代入する 
                d04_itm_pos = SexDay_NDCn
            End If

            'ブレイク項目の確認処理 
            pcf_class = (d02_grade <> d04_grade)
            pcf_day = (d02_class <> d04_class)
            pcf_month = (d02_year <> d05_year)
            pcf_day2 = (d02_month <> d05_month)
            ' Any change of grade, class, year or month starts a new page. The year is compared
            ' too, so the same month number in another year still breaks.
            If pcf_class = True Or pcf_day = True Or pcf_month = True Or pcf_day2 = True Then
                'ブレイク時の項目出力 
                If d02_grade >= 0 And d02_class >= 0 And d02_year >= 0 And d02_month >= 0 Then
                    ' The starting keys of -1 keep this from running on the first row. CurDate2
                    ' still holds the previous row's date here.
                    Call print_KikanMonth_CalSum(c4, CurDate2, Not cb3_NotDispZero.Checked)
                End If
                ' Opening the page writes the month heading and the day numbers for CurDate's
                ' month. Unless cb3_NotDispZero is checked, it also writes zeros into every code
                ' cell.
                Call print_KikanMonth_NewPage(c4, CurDate, Get_ClassNameNumber(d04_grade, d04_class, -1), Not cb3_NotDispZero.Checked)
            End If

            '集計の実行（読み込み） 
            If d04_grade >= 0 And d04_class >= 0 And d05_year >= 0 And d05_month >= 0 Then
                ' Example: a row for day 15, sex 2 and code "3" (position 4) adds its count at
                ' offset (14, 17), which is sheet cell (16, 20), and again at (14, 30) in the
                ' everyone block. Sex values other than 1 and 2 are counted only in the everyone
                ' block.
                If d04_sex = 1 Then
                    Call CellPos_AddValue(SexDay_CntX, SexDay_CntY, d05_day - 1, 0 + d04_itm_pos, d04_cnt)
                End If
                If d04_sex = 2 Then
                    Call CellPos_AddValue(SexDay_CntX, SexDay_CntY, d05_day - 1, 13 + d04_itm_pos, d04_cnt)
                End If
                '全体をプラス 
                Call CellPos_AddValue(SexDay_CntX, SexDay_CntY, d05_day - 1, 26 + d04_itm_pos, d04_cnt)
            End If

            ' The current keys become the previous keys that the next row is compared with.
            CurDate2 = CurDate
            d02_year = d05_year
            d02_month = d05_month
            d02_grade = d04_grade
            d02_class = d04_class
            pcf_class = False
            pcf_day = False
            pcf_month = False
            pcf_day2 = False


        End While

        '最終データのブレイク時処理 
        If d02_grade >= 0 And d02_class >= 0 And d02_year >= 0 And d02_month >= 0 Then
            ' The last page is still open after the loop and is totalled here.
            Call print_KikanMonth_CalSum(c4, CurDate2, Not cb3_NotDispZero.Checked)
        End If

        SQL_Rea.Close()
        SQL_Com.Dispose()
        XlsReportCtrlWrk.Page.End()   'ページ終了


        'EXCEL表示... 
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)  'プレビュー初期表示倍率          (Option) 
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized  'プレビュー初期表示形態        (Option) 
        XlsReportCtrlWrk.Option.ProgressDialog = False   'プログレスダイアログ       (Option) 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_3_Xl 'プレビューEXCELファイル (Option) 
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"       'プレビュー上書きタイトル  (Option) 
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True    'プレビュー中EXCEL一時非表示 (Option) 
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------print_ClassMonth
    'クラス・月別
    Private Sub print_ClassMonth(ByRef SQL_Con As SqlConnection, ByVal wh As String)

        ' One line per grade and class with twelve month columns starting at the month of
        ' l4_DateTimeS, plus grade subtotals and a grand total. Month arrays are indexed by month
        ' Mod 12, so months 1-11 use slots 1-11 and month 12 uses slot 0.
        Dim SQL_Com As SqlCommand
        Dim k As Integer
        Dim NDCn As Integer = 12
        Dim NDCa As Integer
        Dim MonthSum1(NDCn), MonthSum2(NDCn), MonthCnt(NDCn) As Integer
        Dim CurDate As Date
        Dim CurMonth As Integer
        Dim Month2 As Integer
        Dim d01_class As Integer = -1 '学年 
        Dim d02_class As Integer = -1 'クラス 

        '印字制御項目 
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_4_Fn
        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False 'False:新型 True:23形式・VB6形式 
        XlsReportCtrlWrk.Page.Begin(Prnt_4_Sh, "1")

        Dim c1 As Integer '行 
        Dim SQL_SQL As String
        Dim SQL_Rea As SqlDataReader

        Dim c4 As Integer
        Dim pckey_chg1 As Boolean
        Dim pckey_chg2 As Boolean

        ' YEAR * 12 + MONTH gives each month of each year its own number, and its Mod 12 is the
        ' month number. Month 12 of any year gives a multiple of 12, so December maps to 0.
        SQL_SQL = "SELECT (YEAR(d01_lendday) * 12 + MONTH(d01_lendday)),d01_m01_code,d01_m02_code,COUNT(*)" & " FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                  "GROUP BY d01_m01_code,d01_m02_code,(YEAR(d01_lendday) * 12 + MONTH(d01_lendday)) " & _
                  "ORDER BY d01_m01_code,d01_m02_code,(YEAR(d01_lendday) * 12 + MONTH(d01_lendday))"

        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        For k = 0 To NDCn
            MonthSum1(k) = 0
            MonthSum2(k) = 0
            MonthCnt(k) = 0
        Next

        c1 = 0
        c4 = 0
        pckey_chg1 = False
        pckey_chg2 = False

        CurDate = l4_DateTimeS.Value
        ' CurMonth, from 1 to 12, is the first column's month; bt4_ClassMonth_Click has already
        ' set the range to the twelve months starting there.
        CurMonth = CurDate.Month

        'テーブル作成 
        For k = 0 To NDCn - 1
            ' Headings wrap past December; a start of 4 gives 4月 to 12月, then 1月 to 3月.
            If CurMonth + k <= 12 Then
                XlsReportCtrlWrk.Cell("**月", k, 0).Value = (CurMonth + k).ToString & "月"
            Else
                XlsReportCtrlWrk.Cell("**月", k, 0).Value = (CurMonth + k - 12).ToString & "月"
            End If
        Next

        While SQL_Rea.Read()
            ' Column 0 holds the month number, so the break keys are read from columns 1 and 2.
            If d01_class <> SQL_Rea.GetSqlInt16(1).Value Then
                pckey_chg1 = True
            End If
            If d02_class <> SQL_Rea.GetSqlInt16(2).Value Then
                pckey_chg2 = True
            End If

            ' Same control break as print_ClassNDC: a class line on every key change, plus a grade
            ' subtotal when the grade changed.
            If d01_class >= 0 And d02_class >= 0 And (pckey_chg1 Or pckey_chg2) Then
                'ブレイク時の項目出力 

                '印刷行数の判定 
                '集計値の印刷 
                Call print_KikanDay_NewPage(c4, c1, 40, l4_DateTimeS.Value, l4_DateTimeE.Value)
                Call print_ClassMonth_1Line(0, c1, 0, Get_ClassNameNumber(d01_class, d02_class, -1), CurMonth, MonthCnt, MonthSum1, MonthSum2, NDCn)

                If pckey_chg1 = True And c4 >= 1 Then
                    Call print_KikanDay_NewPage(c4, c1, 40, l4_DateTimeS.Value, l4_DateTimeE.Value)
                    Call print_ClassMonth_Syoukei(c1, Get_m01_name(d01_class).TrimEnd("年") & "年【合計】", CurMonth, MonthSum1, NDCn)
                End If

            End If

            '集計の実行（読み込み） 
            d01_class = SQL_Rea.GetSqlInt16(1).Value
            d02_class = SQL_Rea.GetSqlInt16(2).Value
            ' Each grouped row is one class and month, so the count is stored in that month's
            ' slot.
            MonthCnt(SQL_Rea.GetSqlInt32(0).Value Mod 12) = SQL_Rea.GetSqlInt32(3).Value

            pckey_chg1 = False
            pckey_chg2 = False
        End While


        '○最終データのブレイク時処理 

        If d01_class >= 0 And d02_class >= 0 Then

            '印刷行数の判定 

            '集計値の印刷 
            Call print_KikanDay_NewPage(c4, c1, 40, l4_DateTimeS.Value, l4_DateTimeE.Value)
            Call print_ClassMonth_1Line(0, c1, 0, Get_ClassNameNumber(d01_class, d02_class, -1), CurMonth, MonthCnt, MonthSum1, MonthSum2, NDCn)
            Call print_KikanDay_NewPage(c4, c1, 40, l4_DateTimeS.Value, l4_DateTimeE.Value)
            Call print_ClassMonth_Syoukei(c1, Get_m01_name(d01_class).TrimEnd("年") & "年【合計】", CurMonth, MonthSum1, NDCn)
            Call print_KikanDay_NewPage(c4, c1, 40, l4_DateTimeS.Value, l4_DateTimeE.Value)
            Call print_ClassMonth_Syoukei(c1, "【総合計】", CurMonth, MonthSum2, NDCn)
        End If

        SQL_Rea.Close()
        SQL_Com.Dispose()
        XlsReportCtrlWrk.Page.End()   'ページ終了

        'EXCEL表示... 
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)  'プレビュー初期表示倍率          (Option) 
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized  'プレビュー初期表示形態        (Option) 
        XlsReportCtrlWrk.Option.ProgressDialog = False   'プログレスダイアログ       (Option) 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_4_Xl 'プレビューEXCELファイル (Option) 
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"       'プレビュー上書きタイトル  (Option) 
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True    'プレビュー中EXCEL一時非表示 (Option) 
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------print_PersonMonth
    '個人・月別
    Private Sub print_PersonMonth(ByRef SQL_Con As SqlConnection, ByVal wh As String)

        ' One line per student with twelve monthly counts, and a class total after each class. The
        ' total leaves the row at 99, so each class starts on a new page.
        Dim SQL_Com As SqlCommand
        Dim k As Integer
        Dim NDCn As Integer = 12
        Dim NDCa As Integer
        Dim MonthSum1(NDCn), MonthSum2(NDCn), MonthCnt(NDCn) As Integer
        Dim CurDate As Date
        Dim CurMonth As Integer
        Dim Month2 As Integer
        Dim d01_grade As Integer = -1 '学年 
        Dim d01_class As Integer = -1 'クラス 
        Dim d01_number As Integer = -1 '番号 
        Dim d01_name As String = Nothing

        '印字制御項目 
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_5_Fn
        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False 'False:新型 True:23形式・VB6形式 
        XlsReportCtrlWrk.Page.Begin(Prnt_5_Sh, "1")

        Dim c1 As Integer '行 
        Dim SQL_SQL As String
        Dim SQL_Rea As SqlDataReader

        Dim c4 As Integer
        Dim pckey_chg1 As Boolean
        Dim pckey_chg2 As Boolean
        Dim pckey_chg3 As Boolean


        ' Every active user whose m14_authuser row has m14_sumflg = 0 is added with month number 0
        ' and count 0, so students without lendings still get a zero line. Since 0 Mod 12 is 0,
        ' that row only adds 0 to the December slot. Lendings with no matching user get number
        ' 9999 and an empty name.
        SQL_SQL = "(SELECT   m22_m01_code,m22_m02_code,m22_number,m22_name,0,0" & " FROM m22_user INNER JOIN m14_authuser ON m22_m14_code = m14_code" & " WHERE m14_sumflg=0 AND m22_validflg=0)" & " UNION ALL " & "(SELECT d01_m01_code,d01_m02_code,MAX(ISNULL(m22_number,9999)),MAX(ISNULL(m22_name,'')),(YEAR(d01_lendday) * 12 + MONTH(d01_lendday)),COUNT(*) " & " FROM d01_lend LEFT JOIN m22_user ON d01_m22_code = m22_code " & " WHERE d01_valid=0 AND d01_sumflg=0 AND " & wh & " " & _
                  " GROUP BY d01_m01_code,d01_m02_code,ISNULL(m22_number,9999),(YEAR(d01_lendday) * 12 + MONTH(d01_lendday)) " & _
                  ")" & _
                  "ORDER BY m22_m01_code,m22_m02_code,m22_number"
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Rea = SQL_Com.ExecuteReader

        For k = 0 To NDCn
            MonthSum1(k) = 0
            MonthSum2(k) = 0
            MonthCnt(k) = 0
        Next

        c1 = 0
        c4 = 0
        pckey_chg1 = False
        pckey_chg2 = False

        CurDate = l5_DateTimeS.Value
        CurMonth = CurDate.Month

        'テーブル作成 
        For k = 0 To NDCn - 1
            If CurMonth + k <= 12 Then
                XlsReportCtrlWrk.Cell("**月", k, 0).Value = (CurMonth + k).ToString & "月"
            Else
                XlsReportCtrlWrk.Cell("**月", k, 0).Value = (CurMonth + k - 12).ToString & "月"
            End If
        Next
        While SQL_Rea.Read()
            If d01_grade <> SQL_Rea.GetSqlInt16(0).Value Then
                pckey_chg1 = True
            End If
            If d01_class <> SQL_Rea.GetSqlInt16(1).Value Then
                pckey_chg2 = True
            End If
            If d01_number <> SQL_Rea.GetSqlInt16(2).Value Then
                pckey_chg3 = True
            End If

            ' A change of student, class or grade prints the finished student's line; the -1 keys
            ' stop any print before the first row.
            If d01_grade >= 0 And d01_class >= 0 And d01_number >= 0 And (pckey_chg1 Or pckey_chg2 Or pckey_chg3) Then
                'ブレイク時の項目出力 

                '印刷行数の判定 
                '集計値の印刷 

                Call print_KikanDay_NewPage(c4, c1, 45, l5_DateTimeS.Value, l5_DateTimeE.Value)
                XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
                ' Ofs 0 puts the number in column 0, the name in column 1 and months from column
                ' 2. The line adds into MonthSum1 and clears MonthCnt.
                Call print_PersonMonth_1Line(0, c1, 0, d01_number, d01_name, CurMonth, MonthCnt, MonthSum1, NDCn)
                ' On a class or grade change, the class total follows. print_KikanDay_NewPage2
                ' repeats the class heading if it opens a page, and print_ClassMonth_Goukei sets
                ' c1 to 99 so the next line opens a new page.
                If (pckey_chg1 Or pckey_chg2) And c4 >= 1 Then
                    Call print_KikanDay_NewPage2(c4, c1, 40, l5_DateTimeS.Value, l5_DateTimeE.Value, Get_ClassNameNumber(d01_grade, d01_class, -1))
                    XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
                    Call print_ClassMonth_Goukei(c1, "【合計】", CurMonth, MonthSum1, NDCn)
                End If

            End If

            '集計の実行（読み込み） 
            d01_grade = SQL_Rea.GetSqlInt16(0).Value
            d01_class = SQL_Rea.GetSqlInt16(1).Value
            d01_number = SQL_Rea.GetSqlInt16(2).Value
            d01_name = SQL_Rea.GetSqlString(3).Value
            ' += because one student has a row per month plus the zero row from the user list.
            MonthCnt(SQL_Rea.GetSqlInt32(4).Value Mod 12) += SQL_Rea.GetSqlInt32(5).Value

            pckey_chg1 = False
            pckey_chg2 = False
            pckey_chg3 = False
        End While

        '○最終データのブレイク時処理 

        If d01_grade >= 0 And d01_class >= 0 Then

            '印刷行数の判定 

            '集計値の印刷 
            Call print_KikanDay_NewPage2(c4, c1, 40, l5_DateTimeS.Value, l5_DateTimeE.Value, Get_ClassNameNumber(d01_grade, d01_class, -1))
            XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
            ' The last student line and the last class total are still pending after the loop.
            Call print_PersonMonth_1Line(0, c1, 0, d01_number, d01_name, CurMonth, MonthCnt, MonthSum1, NDCn)
            Call print_KikanDay_NewPage(c4, c1, 40, l5_DateTimeS.Value, l5_DateTimeE.Value)
            XlsReportCtrlWrk.Cell("**学年・組", 0, 0).Value = Get_ClassNameNumber(d01_grade, d01_class, -1)
            Call print_ClassMonth_Goukei(c1, "【合計】", CurMonth, MonthSum1, NDCn)
        End If

        SQL_Rea.Close()
        SQL_Com.Dispose()
        XlsReportCtrlWrk.Page.End()   'ページ終了

        'EXCEL表示... 
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, VBReport.XlsReportCtrl.xlViewZoom)  'プレビュー初期表示倍率          (Option) 
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized  'プレビュー初期表示形態        (Option) 
        XlsReportCtrlWrk.Option.ProgressDialog = False   'プログレスダイアログ       (Option) 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_5_Xl 'プレビューEXCELファイル (Option) 
        XlsReportCtrlWrk.Option.ViewCaption = "貸出集計表"       'プレビュー上書きタイトル  (Option) 
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True    'プレビュー中EXCEL一時非表示 (Option) 
        XlsReportCtrlWrk.Out.PreView()

    End Sub


    '--------------------------------------------------------------------------------------------------------------------------------------print_PersonMonth_1Line
    '個人の１行出力
    Private Sub print_PersonMonth_1Line(ByVal Ofs As Integer, _
                                   ByRef nRow As Integer, _
                                   ByVal num As Integer, _
                                   ByVal m22_code As Integer, _
                                   ByVal m22_name As String, _
                                   ByVal MonthStart As Integer, _
                                   ByRef MonthCnt() As Integer, _
                                   ByRef MonthSum1() As Integer, _
                                   ByVal MonthMax As Integer)

        ' Writes one student row at sheet row 4 + nRow. The number goes in column Ofs when it is 1
        ' to 9998, the name in Ofs + 1 (or （未在籍） for 9999), twelve counts from Ofs + 2 in order
        ' from MonthStart, and their total in Ofs + 14. Counts are added into MonthSum1.
        Dim l As Integer
        Dim cck As Integer
        Dim ccMonthCnt As Integer
        Dim cc As Integer
        Dim k As Integer

        If m22_code < 9999 Then
            If m22_code > 0 Then XlsReportCtrlWrk.Pos(Ofs + 0, 4 + nRow).Value = m22_code
            XlsReportCtrlWrk.Pos(Ofs + 1, 4 + nRow).Value = m22_name
        Else
            XlsReportCtrlWrk.Pos(Ofs + 1, 4 + nRow).Value = "（未在籍）"
        End If

        ccMonthCnt = 0
        For l = 0 To MonthMax - 1
            ' k walks the twelve months from the first one; MonthStart 4 gives 4 to 11, then 0, 1,
            ' 2, 3, matching the Mod 12 slots filled from the query.
            k = (MonthStart + l) Mod 12
            XlsReportCtrlWrk.Pos(Ofs + 1 + 1 + l, 4 + nRow).Value = MonthCnt(k)
            ccMonthCnt = ccMonthCnt + MonthCnt(k)
            MonthSum1(k) += MonthCnt(k)
        Next
        '総計 
        XlsReportCtrlWrk.Pos(Ofs + 1 + 1 + MonthMax, 4 + nRow).Value = ccMonthCnt

        ' Clears all 13 slots, including slot 12, which Mod 12 never fills.
        For cck = 0 To MonthMax
            MonthCnt(cck) = 0
        Next

    End Sub

    ''' <summary>
    ''' Writes a class total row from MonthSum1 in the per-student layout: title in column 1, months
    ''' from column 2 and the total in column 14. The row is shaded with colour index 22, and
    ''' MonthSum1 is cleared afterwards.
    ''' </summary>
    Private Sub print_ClassMonth_Goukei(ByRef nRow As Integer, _
                               ByVal title As String, _
                               ByVal MonthStart As Integer, _
                               ByRef MonthSum1() As Integer, _
                               ByVal MonthMax As Integer)

        Dim l As Integer
        Dim cck As Integer
        Dim ccMonthCnt As Integer
        Dim cc As Integer
        Dim k As Integer

        XlsReportCtrlWrk.Pos(1, 4 + nRow).Value = title
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = 22
        XlsReportCtrlWrk.Pos(1, 4 + nRow).Attr.BackColor = 22

        ccMonthCnt = 0
        For l = 0 To MonthMax - 1
            k = (MonthStart + l) Mod 12
            XlsReportCtrlWrk.Pos(l + 1 + 1, 4 + nRow).Value = MonthSum1(k)
            XlsReportCtrlWrk.Pos(l + 1 + 1, 4 + nRow).Attr.BackColor = 22

            ccMonthCnt = ccMonthCnt + MonthSum1(k)
        Next
        '総計 
        XlsReportCtrlWrk.Pos(2 + MonthMax, 4 + nRow).Value = ccMonthCnt
        XlsReportCtrlWrk.Pos(2 + MonthMax, 4 + nRow).Attr.BackColor = 22

        '総計のクリア 
        For cck = 0 To MonthMax
            MonthSum1(cck) = 0
        Next

        ' 99 is past every page size used here, so the next print_KikanDay_NewPage or NewPage2
        ' call opens a new page.
        nRow = 99

    End Sub

    ''' <summary>
    ''' Like print_ClassMonth_Goukei, but in the class layout: title in column 0, months from column
    ''' 1 and the total in column 13. It leaves nRow unchanged and clears the array it is given.
    ''' </summary>
    Private Sub print_ClassMonth_Syoukei(ByRef nRow As Integer, _
                               ByVal title As String, _
                               ByVal MonthStart As Integer, _
                               ByRef MonthSum1() As Integer, _
                               ByVal MonthMax As Integer)

        Dim l As Integer
        Dim cck As Integer
        Dim ccMonthCnt As Integer
        Dim cc As Integer
        Dim k As Integer

        XlsReportCtrlWrk.Pos(0, 4 + nRow).Value = title
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = 22

        ccMonthCnt = 0
        For l = 0 To MonthMax - 1
            k = (MonthStart + l) Mod 12
            XlsReportCtrlWrk.Pos(l + 1, 4 + nRow).Value = MonthSum1(k)
            XlsReportCtrlWrk.Pos(l + 1, 4 + nRow).Attr.BackColor = 22

            ccMonthCnt = ccMonthCnt + MonthSum1(k)
        Next
        '総計 
        XlsReportCtrlWrk.Pos(1 + MonthMax, 4 + nRow).Value = ccMonthCnt
        XlsReportCtrlWrk.Pos(1 + MonthMax, 4 + nRow).Attr.BackColor = 22

        '総計のクリア 
        For cck = 0 To MonthMax
            MonthSum1(cck) = 0
        Next

    End Sub

    ''' <summary>
    ''' Writes a class line from MonthCnt and adds each month into both MonthSum1 (grade) and
    ''' MonthSum2 (grand total). Each slot is cleared once it is used; the twelve k values reach
    ''' slots 0 to 11.
    ''' </summary>
    Private Sub print_ClassMonth_1Line(ByVal Ofs As Integer, _
                               ByRef nRow As Integer, _
                               ByVal num As Integer, _
                               ByVal title As String, _
                               ByVal MonthStart As Integer, _
                               ByRef MonthCnt() As Integer, _
                               ByRef MonthSum1() As Integer, _
                               ByRef MonthSum2() As Integer, _
                               ByVal MonthMax As Integer)
        Dim l As Integer
        Dim ccMonthCnt As Integer
        Dim cc As Integer
        Dim k As Integer

        XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = title
        ccMonthCnt = 0
        For l = 0 To MonthMax - 1
            k = (MonthStart + l) Mod 12
            XlsReportCtrlWrk.Pos(Ofs + 1 + l, 4 + nRow).Value = MonthCnt(k)
            ccMonthCnt = ccMonthCnt + MonthCnt(k)
            MonthSum2(k) += MonthCnt(k)
            MonthSum1(k) += MonthCnt(k)
            MonthCnt(k) = 0
        Next
        XlsReportCtrlWrk.Pos(Ofs + 1 + MonthMax, 4 + nRow).Value = ccMonthCnt

    End Sub

    ''' <summary>
    ''' Reads cell (x + cx, y + cy) as an integer and treats a blank cell as 0, so sums work on
    ''' cells that were never written.
    ''' </summary>
    Private Function CellPos_GetValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer) As Integer
        If CStr(XlsReportCtrlWrk.Pos(x + cx, y + cy).Value) = "" Then
            CellPos_GetValue = 0
        Else
            CellPos_GetValue = CInt(XlsReportCtrlWrk.Pos(x + cx, y + cy).Value)
        End If
    End Function
    Private Function CellPos_SetValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal vl As Integer) As Integer
        XlsReportCtrlWrk.Pos(x + cx, y + cy).Value = vl
        CellPos_SetValue = vl
    End Function
    ''' <summary>
    ''' Read, add and write on one cell, used to accumulate counts directly in the sheet; two rows
    ''' of 3 and 2 for the same cell leave 5.
    ''' </summary>
    Private Function CellPos_AddValue(ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal vl As Integer) As Integer
        CellPos_AddValue = CellPos_SetValue(x, y, cx, cy, CellPos_GetValue(x, y, cx, cy) + vl)
    End Function

    ''' <summary>
    ''' Totals a finished sex/day page in place. For each day, the code rows of each block are
    ''' summed into that block's row 13, 26 or 39. Then, for each row, days 1 to the month's last
    ''' day are summed into offset column 31. Cnt 0 means no page has started, so nothing is
    ''' written.
    ''' </summary>
    Private Sub print_KikanMonth_CalSum(ByVal Cnt As Integer, ByVal CurDate As Date, ByVal ZeroP As Boolean)
        Dim DateMax As Integer
        Dim PrCurKn As Integer
        Dim CntAll As Integer
        Dim d04_cnt As Integer

        If Cnt >= 1 Then
            DateMax = DateTime.DaysInMonth(CurDate.Year, CurDate.Month)

            '日ごとの合計を計算する 
            For PrCurKn = 1 To DateMax
                Call print_KikanMonth_CalSum2(PrCurKn, ZeroP)
            Next

            ' DatePos 32 addresses offset column 31, the month-total column, and the loops below
            ' then write every row of that column, the total rows included.
            Call print_KikanMonth_CalSum2(32, ZeroP)

            '月の合計を計算する 
            For CntAll = 0 To 2
                ' PrCurKn runs from 1 to 13, covering the twelve code rows and the total row of a
                ' block. CntAll * 13 moves to the sex 2 and everyone blocks.
                For PrCurKn = 1 To (SexDay_NDCn + 1)
                    Call print_KikanMonth_CalSum3(PrCurKn + CntAll * (SexDay_NDCn + 1), DateMax, ZeroP)
                Next
            Next
        End If

    End Sub

    Private Sub print_KikanMonth_CalSum2(ByVal DatePos As Integer, ByVal ZeroP As Boolean)
        Dim CntAll As Integer
        Dim KnCount As Integer
        Dim d04_cnt As Integer

        '分類の合計値を求める 
        For CntAll = 0 To 2
            d04_cnt = 0
            For KnCount = 1 To SexDay_NDCn
                d04_cnt = d04_cnt + CellPos_GetValue(SexDay_CntX, SexDay_CntY, DatePos - 1, KnCount + CntAll * (SexDay_NDCn + 1))
            Next
            ' When ZeroP is False, a zero total is left blank like the blank code cells; when it
            ' is True, the zero is written.
            If d04_cnt > 0 Or ZeroP Then
                Call CellPos_SetValue(SexDay_CntX, SexDay_CntY, DatePos - 1, SexDay_NDCn + 1 + CntAll * (SexDay_NDCn + 1), d04_cnt)
            End If
        Next

    End Sub

    Private Sub print_KikanMonth_CalSum3(ByVal l As Integer, ByVal Days As Integer, ByVal ZeroP As Boolean)
        Dim CurKn As Integer
        Dim d04_cnt As Integer

        '日数分の合計を求める 
        d04_cnt = 0
        For CurKn = 1 To Days
            d04_cnt = d04_cnt + CellPos_GetValue(SexDay_CntX, SexDay_CntY, CurKn - 1, l)
        Next
        If d04_cnt > 0 Or ZeroP Then
            ' Offset 31 is the column after the 31 day columns.
            Call CellPos_SetValue(SexDay_CntX, SexDay_CntY, 31, l, d04_cnt)
        End If

    End Sub

    Private Sub print_KikanMonth_NewPage(ByRef Cnt As Integer, _
                               ByVal TmpDate As Date, _
                               ByVal hani As String, _
                               ByVal ZeroP As Boolean)

        Dim DateMax As Integer
        Dim PrCurKn As Integer
        Dim CntAll As Integer
        Dim KnCount As Integer

        ' Cnt counts pages here, so Page.Next is called only from the second page on; Page.Begin
        ' already opened the first.
        Cnt = Cnt + 1
        If Cnt > 1 Then
            XlsReportCtrlWrk.Page.Next(True)       '次頁... 
        End If
        XlsReportCtrlWrk.Page.Start(1, 45)
        XlsReportCtrlWrk.Cell("**集計期間").Value = TmpDate.ToString("yyyy年MM月")
        XlsReportCtrlWrk.Cell("**集計範囲").Value = hani

        ' Day numbers go in offset row 0 for each day of the month only; a 30-day month fills 30
        ' columns and leaves the 31st unwritten.
        DateMax = DateTime.DaysInMonth(TmpDate.Year, TmpDate.Month)
        '最初の行に日付の印字 
        For PrCurKn = 1 To DateMax
            Call CellPos_SetValue(SexDay_CntX, SexDay_CntY, PrCurKn - 1, 0, PrCurKn)
            If ZeroP Then
                '表示する場合にはゼロを代入する 
                For CntAll = 0 To 2
                    For KnCount = 1 To SexDay_NDCn
                        Call CellPos_SetValue(SexDay_CntX, SexDay_CntY, PrCurKn - 1, KnCount + CntAll * (SexDay_NDCn + 1), 0)
                    Next
                Next
            End If
        Next

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------------print_KikanDay_NewPage
    '改頁処理
    Private Sub print_KikanDay_NewPage(ByRef Cnt As Integer, _
                               ByRef nRow As Integer, _
                               ByVal PgSize As Integer, _
                               ByVal DateTimeS As Date, _
                               ByVal DateTimeE As Date)

        ' Cnt counts calls and nRow is the row offset for the coming line. The first call (both
        ' reach 1) or reaching PgSize opens a page and resets nRow to 0, so lines land on sheet
        ' rows 4 to 3 + PgSize. With PgSize 40, the 41st line goes to row 4 of the next page.
        Cnt = Cnt + 1
        nRow = nRow + 1
        If (Cnt = 1 And nRow = 1) Or nRow >= PgSize Then
            If Cnt > 1 Then
                XlsReportCtrlWrk.Page.Next(True)       '次頁... 
            End If
            XlsReportCtrlWrk.Page.Start(1)
            nRow = 0

            XlsReportCtrlWrk.Cell("**集計期間").Value = DateTimeS.ToString("yyyy/MM/dd") & "～" & DateTimeE.ToString("yyyy/MM/dd")

        End If

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------------------------------print_KikanDay_NewPage2
    '改頁処理（学年・組の見出し付き）
    Private Sub print_KikanDay_NewPage2(ByRef Cnt As Integer, _
                               ByRef nRow As Integer, _
                               ByVal PgSize As Integer, _
                               ByVal DateTimeS As Date, _
                               ByVal DateTimeE As Date, _
                               ByVal ClassName As String)

        ' Works like print_KikanDay_NewPage, but also writes ClassName into the 学年・組 heading of
        ' every page it opens.
        Cnt = Cnt + 1
        nRow = nRow + 1
        If (Cnt = 1 And nRow = 1) Or nRow >= PgSize Then
            If Cnt > 1 Then
                XlsReportCtrlWrk.Page.Next(True)       '次頁... 
            End If
            XlsReportCtrlWrk.Page.Start(1, 49)
            nRow = 0
            XlsReportCtrlWrk.Cell("**集計期間").Value = DateTimeS.ToString("yyyy/MM/dd") & "～" & DateTimeE.ToString("yyyy/MM/dd")
            XlsReportCtrlWrk.Cell("**学年・組").Value = ClassName
        End If

    End Sub

    ''' <summary>
    ''' Writes one line at sheet row 4 + nRow: title in column Ofs, digit counts in Ofs + 1 to Ofs +
    ''' 10 and present letter codes from Ofs + 11. Every printed count is added into both NdcSum1
    ''' and NdcSum2.
    ''' </summary>
    Private Sub print_ClassNDC_1Line(ByVal Ofs As Integer, _
                               ByRef nRow As Integer, _
                               ByVal num As Integer, _
                               ByVal title As String, _
                               ByRef NdcName() As Integer, _
                               ByRef NdcCnt() As Integer, _
                               ByRef NdcSum1() As Integer, _
                               ByRef NdcSum2() As Integer, _
                               ByVal NdcMax As Integer, _
                               ByVal NdcKind As Integer)

        Dim k As Integer '添字 
        Dim NdcSum As Integer
        Dim AddPos As Integer

        XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = title
        ' With Ofs 1, the number goes in column 0. A number of 0 leaves that column blank, and
        ' 9999 or more overwrites the title with （未在籍）.
        If Ofs = 1 Then
            If num < 9999 Then
                If num > 0 Then XlsReportCtrlWrk.Pos(Ofs - 1, 4 + nRow).Value = num
            Else
                XlsReportCtrlWrk.Pos(Ofs, 4 + nRow).Value = "（未在籍）"
            End If
        End If

        NdcSum = 0

        For k = 1 To 10
            XlsReportCtrlWrk.Pos(Ofs + k, 4 + nRow).Value = NdcCnt(k)
            NdcSum = NdcSum + NdcCnt(k)
            NdcSum2(k) += NdcCnt(k)
            NdcSum1(k) += NdcCnt(k)
        Next

        AddPos = 11

        ' Letter codes the caller's first pass did not find have no column, so they are neither
        ' printed nor summed, and AddPos stays aligned with the headings.
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then

                XlsReportCtrlWrk.Pos(Ofs + AddPos, 4 + nRow).Value = NdcCnt(k)
                NdcSum = NdcSum + NdcCnt(k)
                NdcSum2(k) += NdcCnt(k)
                NdcSum1(k) += NdcCnt(k)
                AddPos = AddPos + 1
            End If
        Next

        ' Index 0 holds codes outside 0-9A-Z, such as '~'. It is printed after the letter columns
        ' and is added to NdcSum and to the running sums.
        XlsReportCtrlWrk.Pos(Ofs + 1 + NdcKind, 4 + nRow).Value = NdcCnt(0)
        NdcSum = NdcSum + NdcCnt(0)
        NdcSum2(0) += NdcCnt(0)
        NdcSum1(0) += NdcCnt(0)
        XlsReportCtrlWrk.Pos(Ofs + 2 + NdcKind, 4 + nRow).Value = NdcSum

        ' Cleared so the next group starts from zero, so a stale value does not carry over.
        For k = 0 To NdcMax
            NdcCnt(k) = 0
        Next


    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------
    '小計
    Private Sub print_ClassNDC_Syoukei(ByRef nRow As Integer, _
                               ByVal title As String, _
                               ByRef NdcName() As Integer, _
                               ByRef NdcSum1() As Integer, _
                               ByVal NdcMax As Integer, _
                               ByVal NdcKind As Integer)

        ' Prints a subtotal row from NdcSum1 in the Ofs 0 layout, shaded with colour index 22,
        ' then clears the array. The same grade array serves the next grade, and when passed
        ' NdcSum2 it prints and clears the grand total.
        Dim AddPos As Integer
        Dim NdcSum As Integer
        Dim k As Integer

        XlsReportCtrlWrk.Pos(0, 4 + nRow).Value = title
        XlsReportCtrlWrk.Pos(0, 4 + nRow).Attr.BackColor = 22

        NdcSum = 0
        For k = 1 To 10
            XlsReportCtrlWrk.Pos(k, 4 + nRow).Value = NdcSum1(k)
            XlsReportCtrlWrk.Pos(k, 4 + nRow).Attr.BackColor = 22
            NdcSum = NdcSum + NdcSum1(k)
        Next

        AddPos = 11
        For k = 11 To NdcMax
            If NdcName(k) > 0 Then
                XlsReportCtrlWrk.Pos(AddPos, 4 + nRow).Value = NdcSum1(k)
                XlsReportCtrlWrk.Pos(AddPos, 4 + nRow).Attr.BackColor = 22

                NdcSum = NdcSum + NdcSum1(k)
                AddPos = AddPos + 1
            End If
        Next
        XlsReportCtrlWrk.Pos(1 + NdcKind, 4 + nRow).Value = NdcSum1(0)
        NdcSum = NdcSum + NdcSum1(0)
        XlsReportCtrlWrk.Pos(1 + NdcKind, 4 + nRow).Attr.BackColor = 22
        XlsReportCtrlWrk.Pos(2 + NdcKind, 4 + nRow).Value = NdcSum
        XlsReportCtrlWrk.Pos(2 + NdcKind, 4 + nRow).Attr.BackColor = 22

        For k = 0 To NdcMax
            NdcSum1(k) = 0
        Next

    End Sub

    '---------------------------------------------------------------------------------------------------------------------------------
    '抽出条件（WHERE句）の作成
    Private Function make_where_NDC(ByVal DateTimeS As Date, ByVal DateTimeE As Date, ByRef cb_grade As ComboBox, ByRef cb_class As ComboBox) As String

        ' The earlier of the two dates becomes the lower bound, whichever picker holds it, and the
        ' range runs from 00:00:00 of the first day to 23:59:59 of the last.
        Dim NDC_Ret As String = ""

        If DateTimeS < DateTimeE Then
            NDC_Ret = "( d01_lendday >= '" & DateTimeS.ToString("yyyy/MM/dd 00:00:00") & "' ) And ( d01_lendday <= '" & DateTimeE.ToString("yyyy/MM/dd 23:59:59") & "' )"
        Else
            NDC_Ret = "( d01_lendday >= '" & DateTimeE.ToString("yyyy/MM/dd 00:00:00") & "' ) And ( d01_lendday <= '" & DateTimeS.ToString("yyyy/MM/dd 23:59:59") & "' )"
        End If

        '学年が選択されている場合 
        If cb_grade.SelectedIndex > 0 Then
            ' Index 0 adds no grade filter; any other choice adds the code that code_m01_name
            ' returns for the selected text. The class filter below works the same way.
            NDC_Ret = NDC_Ret & " AND ( d01_m01_code=" & code_m01_name(cb_grade.Text).ToString & " ) "
        End If

        'クラスの選択がされている場合 
        If cb_class.SelectedIndex > 0 Then
            NDC_Ret = NDC_Ret & " AND ( d01_m02_code=" & code_m02_name(cb_class.Text).ToString & " ) "
        End If

        make_where_NDC = NDC_Ret

    End Function

    '---------------------------------------------------------------------------------------------------------------------------------------------------make_d01_NDC1
    'ＮＤＣ集計コード作成
    Private Sub make_d01_NDC1(ByRef SQL_Con As SqlConnection, ByVal wh As String, _
                                 ByRef cb_CountE As CheckBox, _
                                 ByRef cb_CountK As CheckBox, _
                                 ByRef cb_CountAll As CheckBox)

        ' Rewrites d01_NDC1 and d01_sumflg for every d01_lend row in the range before a report
        ' reads them. The report queries then count only rows with d01_valid = 0 and d01_sumflg =
        ' 0.
        Dim SQL_SQL As String
        Dim SQL_Com As SqlCommand
        Dim SQL_Rea As SqlDataReader

        ' The code is the first character of the item's m30_ndc, upper-cased. d01_sumflg copies
        ' the user's m14_sumflg, or becomes 1 when no m14_authuser row matches, which keeps that
        ' lending out of every report.
        SQL_SQL = "UPDATE d01_lend SET d01_NDC1 = " & "(SELECT UPPER(LEFT(m30_ndc,1)) FROM m30_collection WHERE d01_m30_code = m30_code)" & _
                  " ,d01_sumflg=ISNULL((SELECT m14_sumflg FROM m14_authuser WHERE m14_code=d01_m14_code),1)" & _
                  " WHERE " & wh

        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' With cb_CountAll checked, every single-character code that is not a digit becomes '~',
        ' so letter codes merge into the other-code column.
        If cb_CountAll.Checked Then
            SQL_SQL = "UPDATE d01_lend SET d01_NDC1 =" & "'~'" & _
                      " WHERE d01_NDC1" & " LIKE " & "'[^0-9]'" & " AND " & wh
            SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        ' Runs after the '~' step, so an E mark at the start of the item's m30_another still sets
        ' code 'E' even with cb_CountAll checked. K below works the same way.
        If cb_CountE.Checked Then
            'Eの小計コード付加 
            SQL_SQL = "UPDATE d01_lend SET d01_NDC1 =" & "'E'" & _
                      " WHERE d01_m30_code IN ( " & "SELECT m30_code FROM m30_collection WHERE ( m30_another LIKE 'E%' ) OR ( m30_another LIKE 'e%' )" & " ) AND " & wh
            SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        If cb_CountK.Checked Then
            'Kの小計コード付加 
            SQL_SQL = "UPDATE d01_lend SET d01_NDC1 =" & "'K'" & _
                         " WHERE d01_m30_code IN ( " & "SELECT m30_code FROM m30_collection WHERE ( m30_another LIKE 'K%' ) OR ( m30_another LIKE 'k%' )" & " ) AND " & wh
            SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        'どんな制御用文字も"~"で集計コードに変換する 

        SQL_SQL = "UPDATE d01_lend SET d01_NDC1 =" & "'~'" & _
                  " WHERE d01_NDC1" & " LIKE " & "'[^0-9A-Z]'" & " AND " & wh
        ' Last step: any single-character code outside 0-9 and A-Z becomes '~', which the reports
        ' map to index 0.
        SQL_Com = New SqlCommand(SQL_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub


    '入力処理：印刷１
    Private Sub bt1_ClassNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_ClassNDC.Click

        Dim SQL_Con As SqlConnection
        Dim wh As String = ""

        ' The Try/Finally re-enables the control and closes the connection even if a query or the
        ' report throws.
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        Try
            SQL_Con.Open()

            '選択欄から条件文の作成 
            wh = make_where_NDC(l1_DateTimeS.Value, l1_DateTimeE.Value, cb1_grade, cb1_class)

            '集計コードの作成 
            Call make_d01_NDC1(SQL_Con, wh, cb1_CountE, cb1_CountK, cb1_CountAll)

            '条件に合致する項目を印字 
            Me.Enabled = False
            ' The control stays disabled while the report is built and previewed.
            Call print_ClassNDC(SQL_Con, wh)
        Finally
            Me.Enabled = True

            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    '入力処理：印刷２
    Private Sub bt2_PersonNDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt2_PersonNDC.Click

        Dim SQL_Con As SqlConnection
        Dim wh As String = ""

        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        '選択欄から条件文の作成 
        wh = make_where_NDC(l2_DateTimeS.Value, l2_DateTimeE.Value, cb2_grade, cb2_class)

        '集計コードの作成 
        Call make_d01_NDC1(SQL_Con, wh, cb2_CountE, cb2_CountK, cb2_CountAll)

        '条件に合致する項目を印字 
        Me.Enabled = False
        ' Same order as bt1_ClassNDC_Click: WHERE fragment, code rewrite, then the report with the
        ' control disabled.
        Call print_PersonNDC(SQL_Con, wh)
        Me.Enabled = True

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    '入力処理：印刷３
    Private Sub bt3_SexDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3_SexDay.Click

        Dim WkDate As Date
        Dim SQL_Con As SqlConnection
        Dim wh As String = ""

        '期間を月初から月末に合わせる 
        WkDate = l3_DateTimeS.Value
        ' Snaps the range to whole months. The start moves to day 1 at 00:00:00, and the end moves
        ' to the last day of its month at 23:59:59; day 10 of a 30-day month, for example, becomes
        ' day 30. The pickers themselves are changed.
        l3_DateTimeS.Value = New Date(WkDate.Year, WkDate.Month, 1, 0, 0, 0)
        WkDate = l3_DateTimeE.Value
        l3_DateTimeE.Value = New Date(WkDate.Year, WkDate.Month, DateTime.DaysInMonth(WkDate.Year, WkDate.Month), 23, 59, 59)

        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        '選択欄から条件文の作成 
        wh = make_where_NDC(l3_DateTimeS.Value, l3_DateTimeE.Value, cb3_grade, cb3_class)

        '集計コードの作成 
        Call make_d01_NDC1(SQL_Con, wh, cb3_CountE, cb3_CountK, cb3_CountAll)

        '条件に合致する項目を印字 
        Me.Enabled = False
        Call print_SexDay(SQL_Con, wh)
        Me.Enabled = True

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    '入力処理：印刷４
    Private Sub bt4_ClassMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt4_ClassMonth.Click

        Dim WkDate As Date
        Dim SQL_Con As SqlConnection
        Dim wh As String = ""

        '期間を月初から１年間に合わせる 
        WkDate = l4_DateTimeS.Value
        ' Snaps the start to day 1 and sets the end to one year later minus one second, the last
        ' second of the twelfth month. A start in month 4 ends on the last day of month 3 of the
        ' next year at 23:59:59. print_ClassMonth reads its first month from the start picker.
        l4_DateTimeS.Value = New Date(WkDate.Year, WkDate.Month, 1, 0, 0, 0)
        l4_DateTimeE.Value = l4_DateTimeS.Value.AddYears(1).AddSeconds(-1)

        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        '選択欄から条件文の作成 
        wh = make_where_NDC(l4_DateTimeS.Value, l4_DateTimeE.Value, cb4_grade, cb4_class)

        '集計コードの作成 
        Call make_d01_NDC1(SQL_Con, wh, cb4_CountE, cb4_CountK, cb4_CountAll)

        '条件に合致する項目を印字 
        Me.Enabled = False
        Call print_ClassMonth(SQL_Con, wh)
        Me.Enabled = True

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    '入力処理：印刷５
    Private Sub bt5_PersonMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt5_PersonMonth.Click

        Dim WkDate As Date
        Dim SQL_Con As SqlConnection
        Dim wh As String = ""

        '期間を月初から１年間に合わせる 
        WkDate = l5_DateTimeS.Value
        ' Same twelve-month range as report 4, which print_PersonMonth reads its first month from.
        l5_DateTimeS.Value = New Date(WkDate.Year, WkDate.Month, 1, 0, 0, 0)
        l5_DateTimeE.Value = l5_DateTimeS.Value.AddYears(1).AddSeconds(-1)

        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        '選択欄から条件文の作成 
        wh = make_where_NDC(l5_DateTimeS.Value, l5_DateTimeE.Value, cb5_grade, cb5_class)

        '集計コードの作成 
        Call make_d01_NDC1(SQL_Con, wh, cb5_CountE, cb5_CountK, cb5_CountAll)

        '条件に合致する項目を印字 
        Me.Enabled = False
        Call print_PersonMonth(SQL_Con, wh)
        Me.Enabled = True

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    '学年選択時にクラスの選択肢を作成
    Private Sub cb1_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_grade.SelectedIndexChanged

        ' Rebuilds the class choices for the newly selected grade. Each report has its own grade
        ' and class pair, handled by these five routines.
        Call SetupSelect_m02_class(cb1_grade, cb1_class)

    End Sub

    Private Sub cb2_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2_grade.SelectedIndexChanged

        Call SetupSelect_m02_class(cb2_grade, cb2_class)

    End Sub

    Private Sub cb3_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb3_grade.SelectedIndexChanged

        Call SetupSelect_m02_class(cb3_grade, cb3_class)

    End Sub

    Private Sub cb4_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb4_grade.SelectedIndexChanged

        Call SetupSelect_m02_class(cb4_grade, cb4_class)

    End Sub

    Private Sub cb5_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb5_grade.SelectedIndexChanged

        Call SetupSelect_m02_class(cb5_grade, cb5_class)

    End Sub

End Class
