' Produces four loan-count reports in Excel from d01_lend joined to m22_user: per class by NDC
' class, per user by NDC class, per day by sex and NDC class, and per class by month. Each method
' points the shared XlsReportCtrlWrk at a template under InputXlsPath, calls Start.File and
' Page.Begin, runs one grouped and sorted query, and walks the rows while remembering the previous
' row's keys. When a key changes, the finished group is written through the print_ helpers before
' the new row is counted. These helpers share page and row counters passed by reference. Page.End
' must come before the view options, the save name under OutputXlsPath and Out.PreView.
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions
Imports VBReport.XlsReportCtrl
Imports JboxV5R2_Lib.JboxV5R2_Lib

Partial Public Class Sys400_09
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Template file, sheet name and save name for the class-by-NDC report. The template is read
    ''' from InputXlsPath and the result named under OutputXlsPath.
    ''' </summary>
    Private Const Prnt_1_Fn As String = "list352.xls"
    Private Const Prnt_1_Sh As String = "list352"
    Private Const Prnt_1_Xl As String = "Xls352.xls"


    ''' <summary>
    ''' The same three names for the per-user NDC report.
    ''' </summary>
    Private Const Prnt_2_Fn As String = "list353.xls"
    Private Const Prnt_2_Sh As String = "list353"
    Private Const Prnt_2_Xl As String = "Xls353.xls"


    ''' <summary>
    ''' Template and sheet opened by print_SexDay.
    ''' </summary>
    Private Const Prnt_3_Fn As String = "list341.xls"
    Private Const Prnt_3_Sh As String = "list341"

    ''' <summary>
    ''' Template, sheet and save name for the class-by-month report.
    ''' </summary>
    Private Const Prnt_4_Fn As String = "list365.xls"
    Private Const Prnt_4_Sh As String = "list365"
    Private Const Prnt_4_Xl As String = "Xls365.xls"

    ''' <summary>終了処理（右メニュー処理）</summary>
    Private Sub Sys409Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys409Menu08.Click
        '終了処理（右メニュー処理）
        MyBase.Dispose()
    End Sub

    'クラス分類別貸出数のプレビュー処理
    Private Sub print_ClassNDC(ByRef SQL_Con As SqlClient.SqlConnection, _
                      ByVal wh1 As String, _
                      ByVal wh2 As String)
        ' Lists loans per class with one column per NDC class, a subtotal after each grade and a
        ' grand total. wh1 or wh2 is pasted straight after an AND, so the caller's filter must be
        ' a non-empty SQL condition here. Rows come grouped and sorted by grade, class and NDC
        ' code, so each class is one contiguous run. Its counts gather in NDC_PageCnt and are
        ' written when the next run starts or the reader ends.
        Dim figW As Single
        Dim NDC As Integer = 13 'NDC分類数（0-9,Eの11項目）
        ' Arrays run 0 to NDC, which is 14 slots. The lookup in the loop fills slots 1 to 11 for
        ' '0' to '9' and 'E'.
        Dim NDC_PageCnt(NDC), NDC_PageCnt2(NDC) As Integer
        Dim ClsCnt(NDC) As Integer
        Dim ClsCnt2(NDC) As Integer

        Dim NDC_Nof_Cal As Integer = 13

        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim pt As String
        Dim i, j As Integer
        Dim rCnt As Integer


        ' cYear and cClass hold the grade and class codes of the previous row. A value of -1 means
        ' no row has been read yet, which keeps the first row from flushing an empty line.
        Dim cYear As Integer = -1
        Dim cClass As Integer = -1
        Dim chg_c_Class As Boolean = False
        Dim chg_c_HR As Boolean = False
        j = 0

        ' The template must be loaded and a sheet begun before any cell, column or option call
        ' below.
        pt = InputXlsPath & Prnt_1_Fn
        XlsReportCtrlWrk.FileName = pt
        XlsReportCtrlWrk.Start.File()

        With XlsReportCtrlWrk.Option
            .ExcelMode = False
        End With

        Dim g_strSheetNm As String = Prnt_1_Sh 'g_strSheetNm:帳票のシート名
        With XlsReportCtrlWrk.Page
            .Begin(g_strSheetNm, "1")
        End With

        ' Checked groups by the class currently on the user record and filters with wh2. Unchecked
        ' groups by the class stored on the loan and filters with wh1. Both take only valid,
        ' ungraduated users with a non-empty user code.
        If cb1_CountType.Checked = True Then
            SQL = "SELECT  MAX(m22_m01_code),MAX(m22_m02_code)," & _
                            "d01_NDC1,COUNT(*) FROM d01_lend " & _
                            "JOIN m22_user ON m22_code=d01_m22_code " & _
                            "WHERE d01_valid=0 AND m22_validflg= 0 AND m22_graduationflg= 0 AND d01_sumflg=0 " & _
                            "AND d01_m22_code > '' AND " & wh2 & " " & _
                            "GROUP BY m22_m01_code,m22_m02_code,d01_NDC1 " & _
                            "ORDER BY m22_m01_code,m22_m02_code,d01_NDC1"
        Else
            SQL = "SELECT  MAX(d01_m01_code),MAX(d01_m02_code)," & _
                            "d01_NDC1,COUNT(*) FROM d01_lend " & _
                            "JOIN m22_user ON m22_code=d01_m22_code " & _
                            "WHERE d01_valid=0 AND m22_validflg= 0 AND m22_graduationflg= 0 AND d01_sumflg=0 " & _
                            "AND d01_m22_code > '' AND " & wh1 & " " & _
                            "GROUP BY d01_m01_code,d01_m02_code,d01_NDC1 " & _
                            "ORDER BY d01_m01_code,d01_m02_code,d01_NDC1"
        End If

        SQL_Cmd = New SqlClient.SqlCommand(SQL, SQL_Con)

        Dim mySqlReader As SqlClient.SqlDataReader
        mySqlReader = SQL_Cmd.ExecuteReader()

        Dim PageCnt As Integer
        Dim DayPageCnt As Integer

        For j = 0 To NDC
            ClsCnt2(j) = 0
            NDC_PageCnt(j) = 0
            NDC_PageCnt2(j) = 0

        Next
        PageCnt = 0
        DayPageCnt = 0
        chg_c_Class = False
        chg_c_HR = False


        '            Cell.size
        figW = SetCellWidth * 1.2 / NDC_Nof_Cal


        ' Inserts a column at 11 and copies column 12 into it to make room for the E class, then
        ' labels it in row 3. Columns 2 to 14 then each get 1.2 times SetCellWidth divided by 13.
        With XlsReportCtrlWrk
            .ColumnInsert(11, 1)
            .ColumnCopy(12, 11)
            .Pos(11, 3).Value = "E分類"
            For i = 1 To 13
                .Pos(1 + i, 0).ColWidth = figW
            Next
        End With

        ' rCnt counts rows only to choose between preview and the no-data message.
        While mySqlReader.Read()
            rCnt += 1
            ' These checks compare with the previous row. Until the new values are stored further
            ' down, cYear and cClass still describe the class that just ended, so the flush below
            ' prints that class.
            If cYear <> mySqlReader.GetSqlInt16(0).Value Then
                chg_c_Class = True
            End If
            If cClass <> mySqlReader.GetSqlInt16(1).Value Then
                chg_c_HR = True
            End If

            ' Flush on a change of grade or class, but not on the first row, where both are still
            ' -1.
            If cYear >= 0 And cClass >= 0 _
              And (chg_c_Class = True Or chg_c_HR = True) Then

                ' Page check before each written line, with 40 lines per page and the period taken
                ' from the l1_ date pickers.
                print_KikanDay_NewPage(DayPageCnt, PageCnt, 40, _
                                    l1_DateTimeS.Value, l1_DateTimeE.Value)
                ' Writes the finished class line from NDC_PageCnt, with ClsCnt, ClsCnt2 and
                ' NDC_PageCnt2 passed along. ClsCnt2 is later read for the grade subtotal and
                ' NDC_PageCnt2 for the grand total. No line of this method clears NDC_PageCnt
                ' between classes.
                print_ClassNDC_1Line(0, PageCnt, 0, _
                                     Get_ClassNameNumber(cYear, cClass, -1), ClsCnt, _
                                      NDC_PageCnt, ClsCnt2, NDC_PageCnt2, NDC, NDC_Nof_Cal)

                '学月単位の小計(当行に表示する小計)
                If chg_c_Class = True And DayPageCnt >= 1 Then

                    ' Runs only on a grade change and after at least one page has started. The
                    ' label strips any trailing 年 from the grade name and adds one back, so a name
                    ' of '1年' and a name of '1' both give '1年【合計】'.
                    print_KikanDay_NewPage(DayPageCnt, PageCnt, 40, _
                        l1_DateTimeS.Value, l1_DateTimeE.Value)
                    print_ClassNDC_Syoukei(PageCnt, _
                                 Get_m01_name(cYear).TrimEnd("年") & "年【合計】", _
                                     ClsCnt, ClsCnt2, NDC, NDC_Nof_Cal)

                End If

            End If

            cYear = mySqlReader.GetSqlInt16(0).Value
            cClass = mySqlReader.GetSqlInt16(1).Value
            ' InStr finds the code's position in '0123456789E', so '0' goes to slot 1, '5' to slot
            ' 6 and 'E' to slot 11. A code that is not found returns 0 and is added to slot
            ' NdcKindNforPrn instead. Counts are added, so all NDC rows of one class accumulate.
            If InStr("0123456789E", mySqlReader.GetSqlString(2).Value) > 0 Then
                NDC_PageCnt(InStr("0123456789E", mySqlReader.GetSqlString(2).Value)) _
                += mySqlReader.GetSqlInt32(3).Value
            Else
                NDC_PageCnt(NdcKindNforPrn) += mySqlReader.GetSqlInt32(3).Value
            End If

            chg_c_Class = False
            chg_c_HR = False

        End While
        '最後の項目の改行とクラス分布の小計の出力
        If cYear >= 0 And cClass >= 0 Then
            ' After the last row, the final class line, its grade subtotal and the grand total are
            ' still pending. If cYear is still -1, no row was read and nothing is written.
            print_KikanDay_NewPage(DayPageCnt, PageCnt, 40, _
                                l1_DateTimeS.Value, l1_DateTimeE.Value)

            print_ClassNDC_1Line(0, PageCnt, 0, _
                                 Get_ClassNameNumber(cYear, cClass, -1), ClsCnt, _
                                  NDC_PageCnt, ClsCnt2, NDC_PageCnt2, NDC, NDC_Nof_Cal)

            print_KikanDay_NewPage(DayPageCnt, PageCnt, 40, _
                                l1_DateTimeS.Value, l1_DateTimeE.Value)

            print_ClassNDC_Syoukei(PageCnt, _
                         Get_m01_name(cYear).TrimEnd("年") & "年【合計】", _
                             ClsCnt, ClsCnt2, NDC, NDC_Nof_Cal)


            print_KikanDay_NewPage(DayPageCnt, PageCnt, 40, _
                                l1_DateTimeS.Value, l1_DateTimeE.Value)

            ' The grand total reads NDC_PageCnt2, the array handed to each class line after
            ' ClsCnt2.
            print_ClassNDC_Syoukei(PageCnt, "【総合計】", _
                         ClsCnt, NDC_PageCnt2, NDC, NDC_Nof_Cal)
        End If
        ' Only the reader and command are released. The connection stays open and belongs to the
        ' caller.
        mySqlReader.Close()
        SQL_Cmd.Dispose()

        ' Page.End closes the sheet before the view and save options are set. The preview opens
        ' only when rows were read; otherwise NodataMessage is shown.
        With XlsReportCtrlWrk
            .Page.End()
            .Option.ViewZoom = xlViewZoom.xlFit
            .Option.ViewWindowState = FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.SaveName = OutputXlsPath & Prnt_1_Xl
            .Option.ViewCaption = "貸出集計表"
            .Option.ViewUseExcelHide = True
            If rCnt > 0 Then
                .Out.PreView()
            Else
                Call NodataMessage()
            End If
        End With

    End Sub
    'クラス分類別利用者数のプレビュー処理
    Private Sub print_PersonNDC(ByRef SQL_Con As SqlClient.SqlConnection, _
                      ByVal wh1 As String, _
                      ByVal wh2 As String, _
                      ByVal wh1gc As String, _
                      ByVal wh2gc As String)
        ' Lists loans per user, one row per attendance number and name with a column per NDC
        ' class, followed by a 合計 row after each class. Unlike print_ClassNDC, each filter string
        ' gets its own leading AND here, so empty filters are allowed. When cb2_PrintNotAll is
        ' clear, users with no loans are listed too.
        Dim NDC As Integer = 13 'NDC分類数（0-9,Eの11項目）
        Dim cnt As Integer

        Dim NDC_PageCnt(), NDC_PageCnt2() As Integer
        ' ReDim gives each array slots 0 to NDC, all zero.
        ReDim NDC_PageCnt(NDC)
        ReDim NDC_PageCnt2(NDC)
        Dim ClsCnt2(), JobCnt2(), JobCnt() As Integer
        ReDim ClsCnt2(NDC)
        ReDim JobCnt2(NDC)
        ReDim JobCnt(NDC)
        Dim NDC_Nof_Cal As Integer = 13

        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim pt As String
        Dim i, j As Integer


        Dim cYear As Integer = -1
        Dim cClass As Integer = -1
        ' cHR holds the previous row's attendance number and LastUser its user code. A change in
        ' either starts a new user line.
        Dim cHR As Integer = -1
        Dim LastUser As String = ""
        Dim LastHRName As String = ""
        Dim num11 As Integer
        Dim cNdc As String
        Dim chg_c_Class As Boolean = False
        Dim chg_c_HR As Boolean = False
        Dim chg_c_User As Boolean = False
        j = 0
        ' Each non-empty filter gets a leading AND so it can follow the fixed conditions. An empty
        ' filter adds nothing.
        If wh1.Length > 0 Then
            wh1 = " AND " & wh1
        End If
        If wh2.Length > 0 Then
            wh2 = " AND " & wh2
        End If
        If wh1gc.Length > 0 Then
            wh1gc = " AND " & wh1gc
        End If
        If wh2gc.Length > 0 Then
            wh2gc = " AND " & wh2gc
        End If
        cYear = -1
        cClass = -1
        cHR = -1
        LastUser = ""
        LastHRName = ""
        pt = InputXlsPath & Prnt_2_Fn
        XlsReportCtrlWrk.FileName = pt
        XlsReportCtrlWrk.Start.File()

        With XlsReportCtrlWrk.Option
            .ExcelMode = False
        End With

        Dim g_strSheetNm As String = Prnt_2_Sh 'g_strSheetNm:帳票のシート名
        With XlsReportCtrlWrk.Page
            .Begin(g_strSheetNm, "1")
        End With

        ' Checked lists only users with loans, grouped per user and NDC code. A missing attendance
        ' number reads as 9999 and a missing name as ''. Both branches filter the loans with wh2.
        If cb2_PrintNotAll.Checked = True Then
            SQL = "(SELECT  " & _
                        "MAX(m22_m01_code),MAX(m22_m02_code)," & _
                        "MAX(ISNULL(m22_number,9999)),MAX(ISNULL(m22_name,''))," & _
                        "d01_NDC1,COUNT(*),MAX(m22_code) FROM d01_lend " & _
                    "LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                    "WHERE " & _
                        "d01_valid=0 AND " & _
                        "d01_sumflg=0 AND " & _
                        "m22_code IS NOT NULL " & wh2 & " " & _
                    "GROUP BY m22_m01_code,m22_m02_code,ISNULL(m22_number,9999),m22_code,d01_NDC1 " & _
                ")" & _
                "ORDER BY m22_m01_code,m22_m02_code,ISNULL(m22_number,9999),m22_code,d01_NDC1"
        Else
            ' Unchecked adds, through UNION ALL, one row per valid user whose m14 group has
            ' m14_sumflg 0, carrying NDC '~' and count 0. '~' is not in '0123456789E', so it adds
            ' 0 to slot NdcKindNforPrn, but the row still makes the user appear. Sorting here is
            ' by grade, class, number and user code only.
            SQL = "((SELECT  " & _
                        " m22_m01_code,m22_m02_code,m22_number,m22_name,'~',0,m22_code " & _
                        " FROM m22_user " & _
                            "INNER JOIN m14_authuser ON m22_m14_code = m14_code " & _
                        "WHERE m14_sumflg=0 AND m22_validflg=0 " & wh2gc & " " & _
                    ") UNION ALL (" & _
                    "SELECT  " & _
                        "MAX(m22_m01_code),MAX(m22_m02_code)," & _
                        "MAX(ISNULL(m22_number,9999)),MAX(ISNULL(m22_name,'')),d01_NDC1,COUNT(*),MAX(m22_code) " & _
                        "FROM d01_lend " & _
                        "LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                    "WHERE d01_valid=0 AND d01_sumflg=0 AND m22_code IS NOT NULL " & wh2 & " " & _
                    "GROUP BY m22_m01_code,m22_m02_code,ISNULL(m22_number,9999),m22_code,d01_NDC1 " & _
                    "))" & _
                     " ORDER BY m22_m01_code,m22_m02_code,m22_number,m22_code"
        End If

        SQL_Cmd = New SqlClient.SqlCommand(SQL, SQL_Con)

        Dim mySqlReader As SqlClient.SqlDataReader
        mySqlReader = SQL_Cmd.ExecuteReader()

        Dim PageCnt As Integer
        Dim DayPageCnt As Integer
        For j = 0 To NDC
            NDC_PageCnt2(j) = 0
            NDC_PageCnt(j) = 0

        Next
        PageCnt = 0
        DayPageCnt = 0
        chg_c_Class = False
        chg_c_HR = False
        chg_c_User = False


        '            Cell.size
        Dim figW As Single
        figW = SetCellWidth * 1.2 / NDC_Nof_Cal


        ' Same column work as print_ClassNDC, except the E column goes in at 12, one column
        ' further right on this template.
        With XlsReportCtrlWrk
            .ColumnInsert(12, 1)
            .ColumnCopy(13, 12)
            .Pos(12, 3).Value = "E分類"
            For i = 1 To 13
                .Pos(1 + i, 0).ColWidth = figW
            Next
        End With
        ' cnt and cntIn both count every row. cnt chooses preview or no-data, and cntIn gates the
        ' final flush.
        Dim cntIn As Integer
        cnt = 0
        cntIn = 0
        While mySqlReader.Read()
            cnt = cnt + 1
            If cYear <> mySqlReader.GetSqlInt16(0).Value Then
                chg_c_Class = True
            End If
            If cClass <> mySqlReader.GetSqlInt16(1).Value Then
                chg_c_HR = True
            End If
            ' A change of attendance number or user code, as well as grade or class, ends the
            ' previous user's line. Comparing the code too keeps apart two users who share a
            ' number.
            If cHR <> mySqlReader.GetSqlInt16(2).Value Then
                chg_c_User = True
            End If
            If LastUser <> mySqlReader.GetSqlString(6).Value Then
                chg_c_User = True
            End If

            ' cHR is -1 only before the first row, so the first row never flushes.
            If cYear >= 0 And cClass >= 0 And cHR >= 0 _
              And (chg_c_Class = True Or chg_c_HR = True Or chg_c_User = True) Then

                ' Page check with 45 lines per page and the period from the l2_ date pickers.
                print_KikanDay_NewPage(DayPageCnt, PageCnt, 45, _
                                    l2_DateTimeS.Value, l2_DateTimeE.Value)


                ' The class heading gets the class of the user just finished, because cYear and
                ' cClass are not yet updated.
                XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value _
                    = Get_ClassNameNumber(cYear, cClass, -1)
                ' Writes the finished user's line from NDC_PageCnt under number cHR and name
                ' LastHRName, with NDC_PageCnt2 in the slot that follows.
                print_ClassNDC_1Line(1, PageCnt, cHR, LastHRName, JobCnt, NDC_PageCnt, _
                                     NDC_PageCnt2, ClsCnt2, NDC, NDC_Nof_Cal)

                ' On a change of grade or class, once a page has started, a 合計 line follows for
                ' the class just finished.
                If (chg_c_Class = True Or chg_c_HR = True) And DayPageCnt >= 1 Then

                    print_KikanDay_NewPage(DayPageCnt, PageCnt, 45, _
                        l2_DateTimeS.Value, l2_DateTimeE.Value)

                    XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value _
                  = Get_ClassNameNumber(cYear, cClass, -1)

                    ' PageCnt is forced to 45, the same limit passed to print_KikanDay_NewPage.
                    ' The total line then takes NDC_PageCnt2 as its counts and JobCnt2 in the
                    ' following slot.
                    PageCnt = 45
                    print_ClassNDC_1Line(1, PageCnt, 0 _
                    , "合計", JobCnt, NDC_PageCnt2, JobCnt2, ClsCnt2, NDC, NDC_Nof_Cal)

                End If

            End If

            ' The current row becomes the previous one. Its number, name and code are kept for the
            ' flush that happens when the next user begins.
            cYear = mySqlReader.GetSqlInt16(0).Value
            cClass = mySqlReader.GetSqlInt16(1).Value
            cHR = mySqlReader.GetSqlInt16(2).Value
            LastUser = mySqlReader.GetSqlString(6).Value
            LastHRName = mySqlReader.GetSqlString(3).Value
            cNdc = mySqlReader.GetSqlString(4).Value
            num11 = mySqlReader.GetSqlInt32(5).Value

            ' Same slot lookup as print_ClassNDC: '0' to '9' go to slots 1 to 10, 'E' to slot 11,
            ' and anything else to NdcKindNforPrn.
            If InStr("0123456789E", mySqlReader.GetSqlString(4).Value) > 0 Then
                NDC_PageCnt(InStr("0123456789E", mySqlReader.GetSqlString(4).Value)) _
                += mySqlReader.GetSqlInt32(5).Value
            Else
                NDC_PageCnt(NdcKindNforPrn) += mySqlReader.GetSqlInt32(5).Value
            End If

            chg_c_Class = False
            chg_c_HR = False
            chg_c_User = False
            cntIn = cntIn + 1
        End While
        '最後の項目の改行とクラス分布の小計の出力
        If cntIn > 0 Then
            print_KikanDay_NewPage(DayPageCnt, PageCnt, 45, _
                                l2_DateTimeS.Value, l2_DateTimeE.Value)

            print_ClassNDC_1Line(1, PageCnt, cHR, LastHRName, JobCnt, NDC_PageCnt, _
                                 NDC_PageCnt2, ClsCnt2, NDC, NDC_Nof_Cal)

            '合計
            If DayPageCnt >= 1 Then
                print_KikanDay_NewPage(DayPageCnt, PageCnt, 45, _
                                    l2_DateTimeS.Value, l2_DateTimeE.Value)

                XlsReportCtrlWrk.Cell("**学年・ｸﾗｽ", 0, 0).Value _
              = Get_ClassNameNumber(cYear, cClass, -1)

                PageCnt = 45
                print_ClassNDC_1Line(1, PageCnt, 0 _
                , "合計", JobCnt, NDC_PageCnt2, JobCnt2, ClsCnt2, NDC, NDC_Nof_Cal)
            End If

        End If
        mySqlReader.Close()
        SQL_Cmd.Dispose()

        With XlsReportCtrlWrk
            .Page.End()
            .Option.ViewZoom = xlViewZoom.xlFit
            .Option.ViewWindowState = FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.SaveName = OutputXlsPath & Prnt_2_Xl
            .Option.ViewCaption = "貸出集計表"
            .Option.ViewUseExcelHide = True

            If cnt > 0 Then
                .Out.PreView()
            Else
                Call NodataMessage()
            End If
        End With

    End Sub
    'SexDay
    Private Sub print_SexDay(ByRef SQL_Con As SqlClient.SqlConnection, _
                      ByVal wh1 As String, _
                      ByVal wh2 As String, _
                      ByRef wh1gc As String, _
                      ByRef wh2gc As String)
        ' Fills one block per class and month with daily loan counts split by sex and NDC class,
        ' plus a total block. Rows come sorted by class and loan day. A change of grade, class,
        ' year or month closes the previous month with print_KikanMonth_CalSum and opens the next
        ' with print_KikanMonth_NewPage.
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim CalSumCnt As Integer
        Dim CalEndDate As DateTime
        Dim LastMonth As Integer
        Dim LastYear As Integer
        Dim LastGrade As Integer
        Dim LastClass As Integer
        Dim cnt As Integer = 0
        Dim j As Integer
        Dim mySqlReader As SqlClient.SqlDataReader
        Dim SQL As String
        Dim pt As String
        Dim change_Grade As Boolean
        Dim change_Class As Boolean
        Dim change_Year As Boolean
        Dim change_Month As Boolean
        Dim NDC_Cnt As Integer = 0
        Dim cNdc As String = ""
        Dim NdcPos As Integer = -1
        Dim cSex As Integer
        Dim DayOnly1 As DateTime
        Dim cDay As Integer
        Dim cMonth As Integer
        Dim cYear As Integer
        Dim cGrade As Integer = -1
        Dim cClass As Integer = -1

        cSex = 0
        DayOnly1 = Today
        cYear = -1
        cMonth = -1
        cDay = -1
        ' Setting the Last values to -1 makes the first row count as a change but skips the
        ' closing call, which needs all four at 0 or more.
        LastGrade = -1
        LastClass = -1
        CalEndDate = Today
        LastYear = -1
        LastMonth = -1

        ' Non-empty filters get a leading AND. wh1gc and wh2gc are passed by reference, so after
        ' this call the caller holds them with the prefix.
        If wh1.Length > 0 Then
            wh1 = " AND " & wh1
        End If
        If wh2.Length > 0 Then
            wh2 = " AND " & wh2
        End If
        If wh1gc.Length > 0 Then
            wh1gc = " AND " & wh1gc
        End If
        If wh2gc.Length > 0 Then
            wh2gc = " AND " & wh2gc
        End If

        '－－－－日付機能チェックと印刷確認----------其の−
        If DateDiff(DateInterval.Month, l3_DateTimeS.Value, l3_DateTimeE.Value) > 3 Then
            If MessageBox.Show("３ヶ月を超える期間は修理時間がかかります。本当に印刷しますか？", _
                              "読書傾向一覧", MessageBoxButtons.YesNo, _
                              MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If
        '----------------------------------------------以下，プレビュー                

        '－－－印刷帳票の設計
        pt = InputXlsPath & Prnt_3_Fn
        ' As in the other reports, these calls must come before any cell access.
        XlsReportCtrlWrk.FileName = pt
        XlsReportCtrlWrk.Start.File()
        With XlsReportCtrlWrk.Option
            .ExcelMode = False
        End With
        Dim g_strSheetNm As String = Prnt_3_Sh 'g_strSheetNm:帳票のシート名
        With XlsReportCtrlWrk.Page
            .Begin(g_strSheetNm, "1")
        End With
        '－－グループ数－－


        If cb3_CountType.Checked = True Then

            ' Checked uses the user's current class and sex with wh2 and wh2gc. Unchecked uses the
            ' class and sex stored on the loan with wh1 and wh1gc. Rows are ordered by class and
            ' then by loan day, so each month of a class arrives as one contiguous run.
            SQL = "SELECT COUNT(*), d01_lendday, m22_m01_code, m22_m02_code, m22_sex, d01_NDC1 FROM d01_lend LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                " WHERE d01_valid=0 AND d01_sumflg=0 AND m22_code IS NOT NULL " & wh2 & " " & wh2gc & " " & _
                " GROUP BY m22_m01_code, m22_m02_code, d01_lendday, m22_sex, d01_NDC1" & _
                " ORDER BY m22_m01_code, m22_m02_code, d01_lendday, m22_sex, d01_NDC1"
        Else

            SQL = "SELECT COUNT(*), d01_lendday, d01_m01_code, d01_m02_code, d01_sex, d01_NDC1 FROM d01_lend LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                " WHERE d01_valid=0 AND d01_sumflg=0 AND d01_m22_code IS NOT NULL " & wh1 & " " & wh1gc & " " & _
                " GROUP BY d01_m01_code, d01_m02_code, d01_lendday, d01_sex, d01_NDC1" & _
                " ORDER BY d01_m01_code, d01_m02_code, d01_lendday, d01_sex, d01_NDC1"
        End If
        SQL_Cmd = New SqlClient.SqlCommand(SQL, SQL_Con)

        mySqlReader = SQL_Cmd.ExecuteReader()

        j = 0
        CalSumCnt = 0
        change_Grade = False
        change_Class = False

        '月の処理－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        While mySqlReader.Read()
            ' Each row is one day, grade, class, sex and NDC code with its loan count. cnt decides
            ' between preview and the no-data message.
            cnt = cnt + 1
            NDC_Cnt = mySqlReader.GetSqlInt32(0).Value
            DayOnly1 = mySqlReader.GetSqlDateTime(1).Value
            cYear = DayOnly1.Year
            cMonth = DayOnly1.Month
            cDay = DayOnly1.Day
            cGrade = mySqlReader.GetSqlInt16(2).Value
            cClass = mySqlReader.GetSqlInt16(3).Value
            cSex = mySqlReader.GetSqlInt16(4).Value

            cNdc = mySqlReader.GetSqlString(5).Value
            ' Only the first character of the code is looked up, and the padding gives Mid a
            ' character to return. '9' gives 10 and 'E' gives 11. A character outside the list
            ' gives 0, and that count goes to column SexDay_NDCn.
            NdcPos = InStr("0123456789E", Mid(cNdc & "  ", 1, 1))
            If NdcPos = 0 Then
                NdcPos = SexDay_NDCn
            End If

            '印刷帳票の設計
            '－－データ領域の書字
            change_Grade = IIf(LastGrade = cGrade, False, True)
            change_Class = IIf(LastClass = cClass, False, True)
            change_Year = IIf(LastYear = cYear, False, True)
            change_Month = IIf(LastMonth = cMonth, False, True)

            ' Year and month are both compared, so January of one year followed by January of the
            ' next still starts a new month. The previous month is closed with CalEndDate, then
            ' the new one opened from this row's date and class name. The inverse of
            ' cb3_NotDispZero is passed to both calls.
            If change_Grade = True Or change_Class = True Or _
                change_Year = True Or change_Month = True Then
                '月
                If LastGrade >= 0 And LastClass >= 0 And LastYear >= 0 And LastMonth >= 0 Then

                    '月のわきに（最終行（）
                    print_KikanMonth_CalSum(CalSumCnt, CalEndDate, _
                    Not cb3_NotDispZero.Checked)
                End If
                '新月の処理
                print_KikanMonth_NewPage(CalSumCnt, DayOnly1, _
                Get_ClassNameNumber(cGrade, cClass, -1), Not cb3_NotDispZero.Checked)

            End If

            If cGrade >= 0 And cClass >= 0 And cYear >= 0 And cMonth >= 0 Then
                '現行の処理
                If cSex = 1 Then
                    ' The row is the day of month minus one, so day 1 is row 0. Sex 1 fills the
                    ' block at column offset 0 and sex 2 the block at 13. Every row, whatever its
                    ' sex value, also adds to the total block at 26. Example: the 5th, class "3"
                    ' (NdcPos 4), sex 2 adds to row 4, column 17 and column 30.
                    CellPos_AddValue(SexDay_CntX, SexDay_CntY, cDay - 1, 0 + NdcPos, NDC_Cnt)
                End If
                If cSex = 2 Then
                    CellPos_AddValue(SexDay_CntX, SexDay_CntY, cDay - 1, 13 + NdcPos, NDC_Cnt)
                End If
                CellPos_AddValue(SexDay_CntX, SexDay_CntY, cDay - 1, 26 + NdcPos, NDC_Cnt)
            End If

            ' Because rows are ordered by day within a class, CalEndDate ends up holding the last
            ' loan date of the month when that month closes.
            CalEndDate = DayOnly1

            LastYear = cYear
            LastMonth = cMonth
            LastGrade = cGrade
            LastClass = cClass

            change_Grade = False
            change_Class = False
            change_Year = False
            change_Month = False
        End While

        ' The last month has no following change to close it, so it is closed here if any row was
        ' read.
        If LastGrade >= 0 And LastClass >= 0 And LastYear >= 0 And LastMonth >= 0 Then
            '月のわきに（最終行（）
            print_KikanMonth_CalSum(CalSumCnt, CalEndDate, _
              Not cb3_NotDispZero.Checked)
        End If

        mySqlReader.Close()
        SQL_Cmd.Dispose()

        ' The sheet is ended before the view options, and the preview runs only when rows came
        ' back.
        With XlsReportCtrlWrk
            .Page.End()
            .Option.ViewZoom = xlViewZoom.xlFit
            .Option.ViewWindowState = FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.SaveName = OutputXlsPath & Prnt_3_Xl
            .Option.ViewCaption = "貸出集計表"
            .Option.ViewUseExcelHide = True
            If cnt > 0 Then
                .Out.PreView()
            Else
                Call NodataMessage()
            End If
        End With
    End Sub

    'クラス月別貸出数のプレビュー処理
    Private Sub print_ClassMonth(ByRef SQL_Con As SqlClient.SqlConnection, _
                      ByVal wh1 As String, _
                      ByVal wh2 As String)
        ' Lists loans per class with one column per month of the period, a subtotal per grade and
        ' a grand total. Months are keyed as YEAR * 12 + MONTH and stored at that key modulo
        ' NdcKindNforPrn, which is also the number of month columns. Unlike the other reports, the
        ' preview runs even when no row was read.
        Dim NDC As Integer = NdcKindNforPrn '月数項目
        Dim NDC_PageCnt(NDC), NDC_PageCnt2(NDC) As Integer
        Dim ClsCnt2(NDC) As Integer

        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL As String
        Dim pt As String
        Dim i, j As Integer
        Dim cnt As Integer


        ' cYear is the previous row's grade code and cClass its class code. A value of -1 means no
        ' row yet.
        Dim cYear As Integer = -1
        Dim cClass As Integer = -1
        Dim chg_c_Class As Boolean = False
        Dim chg_c_HR As Boolean = False
        Dim CalTime As Date
        Dim CalMonth As Integer

        pt = InputXlsPath & Prnt_4_Fn
        XlsReportCtrlWrk.FileName = pt
        XlsReportCtrlWrk.Start.File()

        With XlsReportCtrlWrk.Option
            .ExcelMode = False
        End With

        Dim g_strSheetNm As String = Prnt_4_Sh 'g_strSheetNm:帳票のシート名
        With XlsReportCtrlWrk.Page
            .Begin(g_strSheetNm, "1")
        End With

        ' Checked uses the user's current class with wh2; unchecked uses the class on the loan
        ' with wh1. The filter follows AND and must not be empty. The m22 conditions in WHERE drop
        ' loans with no m22_user row despite the LEFT JOIN.
        If cb4_CountType.Checked = True Then
            ' The month key for March 2024 is 2024 * 12 + 3 = 24291. Consecutive months give
            ' consecutive keys across a year end: December 2023 is 24288 and January 2024 is
            ' 24289.
            SQL = "SELECT (YEAR(d01_lendday) * 12 + MONTH(d01_lendday))," & _
                        "m22_m01_code,m22_m02_code,COUNT(*) FROM d01_lend " & _
                        "LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                        "WHERE d01_m22_code> '' AND d01_valid=0 AND d01_sumflg=0 AND" & _
                        " m22_validflg= 0 AND m22_graduationflg= 0 AND " & wh2 & " " & _
                        "GROUP BY m22_m01_code,m22_m02_code," & _
                            "(YEAR(d01_lendday) * 12 + MONTH(d01_lendday)) " & _
                        "ORDER BY m22_m01_code,m22_m02_code," & _
                            "(YEAR(d01_lendday) * 12 + MONTH(d01_lendday))"
        Else
            SQL = "SELECT (YEAR(d01_lendday) * 12 + MONTH(d01_lendday))," & _
                        "d01_m01_code,d01_m02_code,COUNT(*) FROM d01_lend " & _
                        "LEFT JOIN m22_user ON d01_m22_code = m22_code " & _
                        "WHERE d01_m22_code> '' AND d01_valid=0 AND d01_sumflg=0 AND" & _
                        " m22_validflg= 0 AND m22_graduationflg= 0 AND " & wh1 & " " & _
                        "GROUP BY d01_m01_code,d01_m02_code," & _
                            "(YEAR(d01_lendday) * 12 + MONTH(d01_lendday)) " & _
                        "ORDER BY d01_m01_code,d01_m02_code," & _
                            "(YEAR(d01_lendday) * 12 + MONTH(d01_lendday))"
        End If


        SQL_Cmd = New SqlClient.SqlCommand(SQL, SQL_Con)

        Dim mySqlReader As SqlClient.SqlDataReader
        mySqlReader = SQL_Cmd.ExecuteReader()

        For i = 0 To NDC
            NDC_PageCnt2(i) = 0
            ClsCnt2(i) = 0
            NDC_PageCnt(i) = 0
        Next

        cnt = 0
        j = 0
        chg_c_Class = False
        chg_c_HR = False

        ' Header cells start at the month of l4_DateTimeS and wrap once CalMonth + i passes
        ' NdcKindNforPrn. CalMonth is also handed to every line and subtotal writer.
        CalTime = l4_DateTimeS.Value
        CalMonth = CalTime.Month
        For i = 0 To NDC - 1
            If CalMonth + i <= NdcKindNforPrn Then
                XlsReportCtrlWrk.Cell("**月", i, 0).Value = _
                    CStr(CalMonth + i) & "月"
            Else
                XlsReportCtrlWrk.Cell("**月", i, 0).Value = _
                    CStr(CalMonth + i - NdcKindNforPrn) & "月"
            End If
        Next

        While mySqlReader.Read()

            ' Same grade-and-class boundary logic as print_ClassNDC. Here j and cnt serve as the
            ' page and line counters for print_KikanDay_NewPage.
            If cYear <> mySqlReader.GetSqlInt16(1).Value Then
                chg_c_Class = True
            End If
            If cClass <> mySqlReader.GetSqlInt16(2).Value Then
                chg_c_HR = True
            End If
            If cYear >= 0 And cClass >= 0 _
              And (chg_c_Class = True Or chg_c_HR = True) Then
                print_KikanDay_NewPage(j, cnt, 40, _
                                    l4_DateTimeS.Value, l4_DateTimeE.Value)
                ' Writes the finished class from NDC_PageCnt, with NDC_PageCnt2 and ClsCnt2 passed
                ' along. The grade subtotal reads NDC_PageCnt2 and the grand total reads ClsCnt2.
                print_ClassMonth_1Line(0, cnt, 0, _
                                     Get_ClassNameNumber(cYear, cClass, -1), CalMonth, _
                                      NDC_PageCnt, NDC_PageCnt2, ClsCnt2, NDC)

                If chg_c_Class = True And j >= 1 Then

                    print_KikanDay_NewPage(j, cnt, 40, _
                        l4_DateTimeS.Value, l4_DateTimeE.Value)
                    print_ClassMonth_Syoukei(cnt, _
                                 Get_m01_name(cYear).TrimEnd("年") & "年【合計】", _
                                  CalMonth, NDC_PageCnt2, NDC)
                End If
            End If

            cYear = mySqlReader.GetSqlInt16(1).Value
            cClass = mySqlReader.GetSqlInt16(2).Value
            ' The count is assigned, not added, because the query yields one row per class and
            ' month key.
            NDC_PageCnt(mySqlReader.GetSqlInt32(0).Value Mod NdcKindNforPrn) _
             = mySqlReader.GetSqlInt32(3).Value
            chg_c_Class = False
            chg_c_HR = False

        End While
        ' After the loop come the last class, its grade subtotal and the grand total. Nothing is
        ' written when no row was read.
        If cYear >= 0 And cClass >= 0 Then
            print_KikanDay_NewPage(j, cnt, 40, _
                                l4_DateTimeS.Value, l4_DateTimeE.Value)
            print_ClassMonth_1Line(0, cnt, 0, _
                                 Get_ClassNameNumber(cYear, cClass, -1), CalMonth, _
                                  NDC_PageCnt, NDC_PageCnt2, ClsCnt2, NDC)
            print_KikanDay_NewPage(j, cnt, 40, _
                        l4_DateTimeS.Value, l4_DateTimeE.Value)

            print_ClassMonth_Syoukei(cnt, _
                         Get_m01_name(cYear).TrimEnd("年") & "年【合計】", _
                          CalMonth, NDC_PageCnt2, NDC)

            print_KikanDay_NewPage(j, cnt, 40, _
                         l4_DateTimeS.Value, l4_DateTimeE.Value)

            print_ClassMonth_Syoukei(cnt, "【総合計】", _
                     CalMonth, ClsCnt2, NDC)
        End If
        mySqlReader.Close()
        SQL_Cmd.Dispose()

        With XlsReportCtrlWrk
            .Page.End()
            .Option.ViewZoom = xlViewZoom.xlFit
            .Option.ViewWindowState = FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.SaveName = OutputXlsPath & Prnt_4_Xl
            .Option.ViewCaption = "貸出集計表"
            .Option.ViewUseExcelHide = True
            ' No row check here, so an empty period still previews the sheet with its month
            ' headers.
            .Out.PreView()
        End With

    End Sub


End Class
