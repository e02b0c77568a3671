' Builds and previews the printed lending reports for this control, and handles the filter, tab
' and button events that reload its three data lists. Each print routine opens a sheet template
' through XlsReportCtrlWrk, runs the query text from MakeSql_DispData1 or MakeSql_DispData2 and
' writes one row block per record. It starts a new page after a fixed number of records or, when
' ordering by cb_Order_YCN and the matching page-break box are both checked, whenever the grouping
' columns change. The click handlers own the SqlConnection built from DB_Sql_Cons and pass it into
' the print routines, closing it afterwards. Every entry point that touches the database first
' checks InitFin, so events raised before setup finishes do nothing.
Imports CvIME
Imports System.Data.SqlClient


Partial Public Class Sys400_05
    Inherits System.Windows.Forms.UserControl

    '////////////////////////////////////////////////////////////////////////////////////////////
    '//　印　刷　系
    '////////////////////////////////////////////////////////////////////////////////////////////

    '' 貸出中一覧

    '' 貸出返却操作一覧

    '' 貸出返却操作一覧（貸出日のみ）

    '' PrintLendListGo
    '-------------------------------------------------------------------------------
    '   印刷処理実行
    '-------------------------------------------------------------------------------
    '
    '<入  力> SQL_Con           : データベース接続オブジェクト
    '
    '<機能詳細> 【貸出中一覧】を印刷します。
    '

    Private Sub PrintLendListGo(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim RecordCount As Integer
        ' atr_class and atr_num remember the last grouping values seen; starting at -1 makes the
        ' first record always count as a change.
        Dim atr_class As Integer = -1
        Dim atr_num As Integer = -1

        ' The template is InputXlsPath plus List_1_Fn; Start.File must run before any Option, Page
        ' or Cell call, and Page.Begin selects sheet List_1_Sh as the page source.
        XlsReportCtrlWrk.FileName = InputXlsPath & List_1_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_1_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.xlPageCenter_Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, , 4)
        ' &P and &N are the standard header/footer codes for the current page number and the total
        ' page count.
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        ' Starting True makes the first record open the first page, so Page.Start always runs
        ' before any Cell write.
        Dim Bnewpage As Boolean = True
        Dim rec_pageLimit As Integer = 0
        RecordCount = 0
        Dim print_pagecnt As Integer = 0
        Dim SQL_DataReader As SqlDataReader
        Dim sqlStr As String = MakeSql_DispData1(False)
        SQL_Cmd = New SqlCommand(sqlStr, SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        Do While SQL_DataReader.Read '' レコード単位
            RecordCount = RecordCount + 1
            rec_pageLimit = rec_pageLimit + 1
            ' rec_pageLimit is raised before this test and reset to 0 when a page starts, so a
            ' page holds offsets 0 to 24. Trace: record 1 resets it to 0, records 2 to 25 reach 1
            ' to 24, and record 26 reaches 25, which starts page 2 at offset 0. That gives 25
            ' records per page.
            If rec_pageLimit >= 25 Then
                Bnewpage = True
            End If

            ' A page break by group applies only when both boxes are checked. A change in column 4
            ' or column 5 forces a new page. These are the same columns later passed to
            ' Get_ClassNameNumber.
            If cb_Order_YCN.Checked And cb_NewPage1.Checked Then
                If atr_class <> SQL_DataReader.GetSqlInt16(4).Value Then
                    Bnewpage = True
                    atr_class = SQL_DataReader.GetSqlInt16(4).Value
                End If
                If atr_num <> SQL_DataReader.GetSqlInt16(5).Value Then
                    Bnewpage = True
                    atr_num = SQL_DataReader.GetSqlInt16(5).Value
                End If
            End If
            If Bnewpage Then
                ' Page.Next is skipped for the first record because no page has been started yet;
                ' for later records it closes the page being filled before Page.Start opens the
                ' next one.
                If RecordCount > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                Bnewpage = False
                print_pagecnt = print_pagecnt + 1
                XlsReportCtrlWrk.Page.Start(1)
                rec_pageLimit = 0

                ' The print date cell is written only when m13_dateflg is 0; otherwise the
                ' template's cell keeps whatever it holds.
                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If
            ' Each record takes two template rows, so the row offset is rec_pageLimit * 2; offsets
            ' 0 to 24 map to rows 0, 2, … 48 below each named cell.
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(0).Value
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(9).Value
            XlsReportCtrlWrk.Cell("**請求記号", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(12).Value
            ' Column 13 is a type code turned into its display name by Gets_m15_name.
            XlsReportCtrlWrk.Cell("**資料種別", 0, rec_pageLimit * 2).Value = Gets_m15_name(SQL_DataReader.GetSqlInt16(13).Value)

            XlsReportCtrlWrk.Cell("**利用者番号", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(2).Value

            ' Columns 4, 5 and 6 are combined by Get_ClassNameNumber. Columns 4 and 5 also drive
            ' the page break above.
            XlsReportCtrlWrk.Cell("**利用者年組番号", 0, rec_pageLimit * 2).Value = _
                    Get_ClassNameNumber(SQL_DataReader.GetSqlInt16(4).Value, SQL_DataReader.GetSqlInt16(5).Value, SQL_DataReader.GetSqlInt16(6).Value)

            XlsReportCtrlWrk.Cell("**貸出者", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**貸出日", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
            XlsReportCtrlWrk.Cell("**返却予定日", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")

            ' The label is "通常貸出" only when columns 10 and 14 are both 0. Any nonzero value in
            ' either gives "一時貸出". For example, 0 and 1 gives "一時貸出".
            If SQL_DataReader.GetSqlInt16(10).Value = 0 And SQL_DataReader.GetSqlInt16(14).Value = 0 Then
                XlsReportCtrlWrk.Cell("**貸出状態", 0, rec_pageLimit * 2).Value = "通常貸出"
            Else
                XlsReportCtrlWrk.Cell("**貸出状態", 0, rec_pageLimit * 2).Value = "一時貸出"
            End If

            XlsReportCtrlWrk.Cell("**備考", 0, rec_pageLimit * 2).Value = SQL_DataReader.GetSqlString(11).Value
        Loop
        ' Page.End runs even when the query returned no rows, in which case Page.Start was never
        ' called.
        XlsReportCtrlWrk.Page.End()

        'Open Excel WorkSheet
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_1_Xl
        ' These options set how the preview window opens: fit to page width, maximized, no
        ' progress dialog, with the caption below.
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlWidthPages
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        XlsReportCtrlWrk.Option.ViewCaption = "貸出中一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        'Excel Out World
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '' PrintOperationListGo
    '-------------------------------------------------------------------------------
    '   印刷処理実行
    '-------------------------------------------------------------------------------
    '
    '<入  力> SQL_Con           : データベース接続オブジェクト
    '
    '<機能詳細> 【貸出返却操作一覧】を印刷します。
    '

    Private Sub PrintOperationListGo1(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Follows the same flow as PrintLendListGo but uses the list_2 template, the
        ' MakeSql_DispData2 query, 30 records per page and one template row per record.
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim RecordCount As Integer
        Dim atr_class As Integer = -1
        Dim atr_num As Integer = -1

        XlsReportCtrlWrk.FileName = InputXlsPath & list_2_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_2_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.xlPageCenter_Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, , 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        Dim Bnewpage As Boolean = True
        Dim rec_pageLimit As Integer = 0
        RecordCount = 0
        Dim print_pagecnt As Integer = 0
        Dim SQL_DataReader As SqlDataReader
        ' This is the same query PrintOperationListGo2 runs; the two routines differ in template
        ' and in the lend date column.
        Dim sqlStr As String = MakeSql_DispData2(False)
        SQL_Cmd = New SqlCommand(sqlStr, SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        Do While SQL_DataReader.Read '' レコード単位
            RecordCount = RecordCount + 1
            rec_pageLimit = rec_pageLimit + 1
            ' The same counting as in PrintLendListGo gives offsets 0 to 29: record 31 reaches 30
            ' and starts a new page, so each page holds 30 records.
            If rec_pageLimit >= 30 Then
                Bnewpage = True
            End If

            ' Here the grouping columns are 6 and 7, and the break is controlled by cb_NewPage2
            ' rather than cb_NewPage1.
            If cb_Order_YCN.Checked And cb_NewPage2.Checked Then
                If atr_class <> SQL_DataReader.GetSqlInt16(6).Value Then
                    Bnewpage = True
                    atr_class = SQL_DataReader.GetSqlInt16(6).Value
                End If
                If atr_num <> SQL_DataReader.GetSqlInt16(7).Value Then
                    Bnewpage = True
                    atr_num = SQL_DataReader.GetSqlInt16(7).Value
                End If
            End If

            If Bnewpage Then

                ' Page.Next only runs after the first record, once a page is already open.
                If RecordCount > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                Bnewpage = False
                print_pagecnt = print_pagecnt + 1
                XlsReportCtrlWrk.Page.Start(1)
                rec_pageLimit = 0

                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If
            ' The row offset is rec_pageLimit itself, one template row per record, unlike the
            ' doubled offset in the lend list.
            XlsReportCtrlWrk.Cell("**処理日時", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")
            ' When column 1 is positive, column 16 picks the label: 0 gives "通常" and any other
            ' value gives "一時". When column 1 is zero or negative, the cell is blanked.
            If SQL_DataReader.GetSqlInt64(1).Value > 0 Then
                If SQL_DataReader.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = ""
            End If
            ' The return cell follows the same rule using column 2. Both cells can be filled on
            ' one row if columns 1 and 2 are both positive, and both share column 16 for the
            ' label.
            If SQL_DataReader.GetSqlInt64(2).Value > 0 Then
                If SQL_DataReader.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = ""
            End If
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(3).Value

            ' The title comes from column 14 here, not column 1 as in the lend list query.
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(14).Value

            XlsReportCtrlWrk.Cell("**利用者番号", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(5).Value


            ' Columns 6, 7 and 8 feed Get_ClassNameNumber. Columns 6 and 7 are also the page-break
            ' grouping values.
            XlsReportCtrlWrk.Cell("**年組番", 0, rec_pageLimit).Value = _
                    Get_ClassNameNumber(SQL_DataReader.GetSqlInt16(6).Value, SQL_DataReader.GetSqlInt16(7).Value, SQL_DataReader.GetSqlInt16(8).Value)
            XlsReportCtrlWrk.Cell("**貸出者", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(9).Value
            ' This variant always leaves the lend date blank; PrintOperationListGo2 fills it from
            ' column 15.
            XlsReportCtrlWrk.Cell("**貸出日", 0, rec_pageLimit).Value = ""
        Loop
        XlsReportCtrlWrk.Page.End()

        'Open Excel WorkSheet
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_2_Xl
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlWidthPages
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        ' Both operation list variants open the preview under the same caption.
        XlsReportCtrlWrk.Option.ViewCaption = "貸出返却履歴一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        'Excel Out World
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    '
    ''<機能詳細> 【貸出返却操作一覧】を印刷します。（貸出日）
    '

    Private Sub PrintOperationListGo2(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Identical to PrintOperationListGo1 apart from the list_3 template and the lend date
        ' column filled at the end of each row.
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim RecordCount As Integer
        Dim atr_class As Integer = -1
        Dim atr_num As Integer = -1

        XlsReportCtrlWrk.FileName = InputXlsPath & list_3_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_3_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.xlPageCenter_Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, , 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        Dim Bnewpage As Boolean = True
        Dim rec_pageLimit As Integer = 0
        RecordCount = 0
        Dim print_pagecnt As Integer = 0
        Dim SQL_DataReader As SqlDataReader
        ' This is the same query as PrintOperationListGo1, so the column positions used below
        ' match that routine.
        Dim sqlStr As String = MakeSql_DispData2(False)
        SQL_Cmd = New SqlCommand(sqlStr, SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        Do While SQL_DataReader.Read '' レコード単位
            RecordCount = RecordCount + 1
            rec_pageLimit = rec_pageLimit + 1
            If rec_pageLimit >= 30 Then
                Bnewpage = True
            End If

            If cb_Order_YCN.Checked And cb_NewPage2.Checked Then

                If atr_class <> SQL_DataReader.GetSqlInt16(6).Value Then
                    Bnewpage = True
                    atr_class = SQL_DataReader.GetSqlInt16(6).Value
                End If
                If atr_num <> SQL_DataReader.GetSqlInt16(7).Value Then
                    Bnewpage = True
                    atr_num = SQL_DataReader.GetSqlInt16(7).Value
                End If
            End If

            If Bnewpage Then

                If RecordCount > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                Bnewpage = False
                print_pagecnt = print_pagecnt + 1
                XlsReportCtrlWrk.Page.Start(1)
                rec_pageLimit = 0

                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If
            XlsReportCtrlWrk.Cell("**処理日時", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")
            If SQL_DataReader.GetSqlInt64(1).Value > 0 Then
                If SQL_DataReader.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**貸出", 0, rec_pageLimit).Value = ""
            End If
            If SQL_DataReader.GetSqlInt64(2).Value > 0 Then
                If SQL_DataReader.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**返却", 0, rec_pageLimit).Value = ""
            End If
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(14).Value
            XlsReportCtrlWrk.Cell("**利用者番号", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(5).Value
            XlsReportCtrlWrk.Cell("**年組番", 0, rec_pageLimit).Value = _
                    Get_ClassNameNumber(SQL_DataReader.GetSqlInt16(6).Value, SQL_DataReader.GetSqlInt16(7).Value, SQL_DataReader.GetSqlInt16(8).Value)
            XlsReportCtrlWrk.Cell("**貸出者", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlString(9).Value

            '' 貸出
            If SQL_DataReader.GetSqlInt64(2).Value > 0 Then
                ' The formatted date is compared with "1800" as text. "1799/12/31" sorts before
                ' "1800" and leaves the cell blank, while "2020/04/01" sorts after it and is
                ' printed.
                If SQL_DataReader.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd") > "1800" Then
                    XlsReportCtrlWrk.Cell("**貸出日", 0, rec_pageLimit).Value = SQL_DataReader.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd")
                Else
                    XlsReportCtrlWrk.Cell("**貸出日", 0, rec_pageLimit).Value = ""
                End If
            Else
                XlsReportCtrlWrk.Cell("**貸出日", 0, rec_pageLimit).Value = ""
            End If

        Loop
        XlsReportCtrlWrk.Page.End()

        'Open Excel WorkSheet
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_3_Xl
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlWidthPages
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        ' The caption matches PrintOperationListGo1, so both variants look the same to the user
        ' apart from the extra column.
        XlsReportCtrlWrk.Option.ViewCaption = "貸出返却履歴一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        'Excel Out World
        XlsReportCtrlWrk.Out.PreView()

    End Sub


    Private Sub Sys404Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys405Menu08.Click
        ' Disposing the control removes it from its parent and ends this screen.
        Me.Dispose()            '終了
    End Sub

    ''' <summary>
    ''' Reloads list 1 on a connection of its own. bt_job1_executing is True only while
    ''' ReadDispData1 and DataList1_DispPage run, and the connection is closed and disposed once
    ''' they finish.
    ''' </summary>
    Private Sub RefreshDataList1_DispPage()
        If InitFin = False Then Exit Sub

        Dim conAccess As SqlConnection
        conAccess = New SqlConnection(DB_Sql_Cons)
        conAccess.Open()
        bt_job1_executing = True
        ReadDispData1(conAccess)
        DataList1_DispPage()
        bt_job1_executing = False
        conAccess.Close()
        conAccess.Dispose()
    End Sub

    ''' <summary>
    ''' This is the list 2 counterpart of RefreshDataList1_DispPage, using bt_job2_executing,
    ''' ReadDispData2 and DataList2_DispPage.
    ''' </summary>
    Private Sub RefreshDataList2_DispPage()
        If InitFin = False Then Exit Sub

        Dim conAccess As SqlConnection
        conAccess = New SqlConnection(DB_Sql_Cons)
        conAccess.Open()
        bt_job2_executing = True
        ReadDispData2(conAccess)
        DataList2_DispPage()
        bt_job2_executing = False
        conAccess.Close()
        conAccess.Dispose()
    End Sub
    ''' <summary>
    ''' This is the list 3 counterpart, using bt_job3_executing, ReadDispData3 and
    ''' DataList3_DispPage.
    ''' </summary>
    Private Sub RefreshDataList3_DispPage()
        If InitFin = False Then Exit Sub

        Dim conAccess As SqlConnection
        conAccess = New SqlConnection(DB_Sql_Cons)
        conAccess.Open()
        bt_job3_executing = True
        ReadDispData3(conAccess)
        DataList3_DispPage()
        bt_job3_executing = False
        conAccess.Close()
        conAccess.Dispose()
    End Sub
    ''' <summary>
    ''' Hooked on CloseUp, so the lists reload once the calendar drop-down closes. Lists 1 and 2
    ''' depend on the date range; list 3 is not reloaded.
    ''' </summary>
    Private Sub l_DateTimeS_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l_DateTimeS.CloseUp
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    Private Sub l_DateTimeE_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l_DateTimeE.CloseUp
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Both lists are reloaded for the new ordering. The page-break boxes are only shown while
    ''' ordering is on, since the print routines apply them only when cb_Order_YCN is also checked.
    ''' </summary>
    Private Sub cb_Order_YCN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Order_YCN.CheckedChanged
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
        If cb_Order_YCN.Checked Then
            cb_NewPage1.Visible = True
            cb_NewPage2.Visible = True
        Else
            cb_NewPage1.Visible = False
            cb_NewPage2.Visible = False
        End If

    End Sub

    Private Sub cb_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_class.SelectedIndexChanged
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' This box filters only list 1, so only that list reloads, and the label is updated to name
    ''' the current filter.
    ''' </summary>
    Private Sub cb_WithoutNormal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_WithoutNormal1.CheckedChanged
        RefreshDataList1_DispPage()
        If cb_WithoutNormal1.Checked Then
            l_FilterMode1.Text = "一時貸出中"
        Else
            l_FilterMode1.Text = "通用貸出中・一時貸出中"
        End If
    End Sub

    ''' <summary>
    ''' This is the list 2 counterpart: list 2 reloads and l_FilterMode2 names the current filter.
    ''' </summary>
    Private Sub cb_WithoutNormal2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_WithoutNormal2.CheckedChanged
        RefreshDataList2_DispPage()
        If cb_WithoutNormal2.Checked Then
            l_FilterMode2.Text = "一時貸出返却処理一覧"
        Else
            l_FilterMode2.Text = "貸出返却処理一覧"
        End If
    End Sub

    Private Sub bt_LendList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_LendList.Click
        ' Printing is skipped until InitFin is set, the same guard the refresh routines use.
        If InitFin = False Then Exit Sub

        Dim conAccess As SqlConnection
        conAccess = New SqlConnection(DB_Sql_Cons)
        conAccess.Open()
        bt_job1_executing = True
        ' The control is disabled for the whole print. The Finally block re-enables it, clears the
        ' flag and closes the connection even if printing throws. Open runs before the Try, so a
        ' failed Open leaves nothing to undo.
        Me.Enabled = False
        Try
            PrintLendListGo(conAccess)
        Finally
            Me.Enabled = True
            bt_job1_executing = False
            conAccess.Close()
            conAccess.Dispose()
        End Try
    End Sub

    Private Sub bt_OperationList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OperationList.Click
        If InitFin = False Then Exit Sub

        Dim conAccess As SqlConnection
        conAccess = New SqlConnection(DB_Sql_Cons)
        conAccess.Open()
        ' The operation list print sets the same bt_job1_executing flag as the lend list print.
        bt_job1_executing = True
        Me.Enabled = False
        Try
            ' cb_WithLendday is read only here: checked prints the list_3 layout with lend dates,
            ' unchecked prints the list_2 layout.
            If cb_WithLendday.Checked Then
                PrintOperationListGo2(conAccess)
            Else
                PrintOperationListGo1(conAccess)
            End If
        Finally
            Me.Enabled = True
            bt_job1_executing = False

            conAccess.Close()
            conAccess.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts the panels and date controls for the selected tab, then reloads only the list that
    ''' tab shows.
    ''' </summary>
    Private Sub Check_TimeALL()
        If InitFin = False Then Exit Sub
        Dim Selected_Tab_Name As String
        ' The tab is chosen by its Name text. A tab whose name matches none of the three literals
        ' changes nothing and reloads nothing.
        Selected_Tab_Name = Me.TabControl1.SelectedTab.Name
        If Selected_Tab_Name = "tab_lending" Then
            pnl_book.Visible = False
            pnl_lend.Visible = True
            ' cb_TimeAll matters only on the lending tab. When checked, the date pickers are
            ' disabled and the preset range buttons are hidden.
            If cb_TimeAll.Checked Then
                l_TimeALL.Visible = True
                l_DateTimeS.Enabled = False
                l_DateTimeE.Enabled = False
                bt_Set1w.Visible = False
                bt_Set1m.Visible = False
                bt_Set3m.Visible = False
            Else
                l_TimeALL.Visible = False
                l_DateTimeS.Enabled = True
                l_DateTimeE.Enabled = True
                bt_Set1w.Visible = True
                bt_Set1m.Visible = True
                bt_Set3m.Visible = True
            End If
            RefreshDataList1_DispPage()
        ElseIf Selected_Tab_Name = "tab_log" Then
            ' The log tab always uses a date range, so these controls are re-enabled whatever
            ' cb_TimeAll says.
            pnl_book.Visible = False
            pnl_lend.Visible = True
            l_TimeALL.Visible = False
            l_DateTimeS.Enabled = True
            l_DateTimeE.Enabled = True
            bt_Set1w.Visible = True
            bt_Set1m.Visible = True
            bt_Set3m.Visible = True

            RefreshDataList2_DispPage()
        ElseIf Selected_Tab_Name = "tab_booklend" Then
            pnl_lend.Visible = False
            ' pnl_book is moved to pnl_lend's position so it appears in the same spot when the two
            ' panels are swapped.
            pnl_book.Location = pnl_lend.Location
            pnl_book.Visible = True
            RefreshDataList3_DispPage()
        End If
    End Sub

    Private Sub cb_TimeAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_TimeAll.CheckedChanged
        Check_TimeALL()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Check_TimeALL()
    End Sub

    Private Sub bt_Set1w_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Set1w.Click
        Dim cl As System.Globalization.Calendar
        cl = System.Globalization.CultureInfo.InvariantCulture.Calendar

        ' The invariant culture's calendar is Gregorian. If Today is a Wednesday, the start
        ' becomes the Wednesday one week earlier and the end is Today.
        l_DateTimeS.Value = cl.AddWeeks(Today, -1)
        l_DateTimeE.Value = Today

        ' The pickers are refreshed here only through CloseUp, so setting Value in code needs an
        ' explicit reload of lists 1 and 2.
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    Private Sub bt_Set1m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Set1m.Click
        Dim cl As System.Globalization.Calendar
        cl = System.Globalization.CultureInfo.InvariantCulture.Calendar
        ' AddMonths clamps to the last valid day, so a Today of March 31 gives a start of February
        ' 28, or February 29 in a leap year.
        l_DateTimeS.Value = cl.AddMonths(Today, -1)
        l_DateTimeE.Value = Today
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    Private Sub bt_Set3m_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Set3m.Click
        Dim cl As System.Globalization.Calendar
        cl = System.Globalization.CultureInfo.InvariantCulture.Calendar
        ' A three-month step clamps the same way: May 31 gives February 28 or 29.
        l_DateTimeS.Value = cl.AddMonths(Today, -3)
        l_DateTimeE.Value = Today
        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' The box has no immediate effect; its state is read when the operation list is printed.
    ''' </summary>
    Private Sub cb_WithLendday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_WithLendday.CheckedChanged
        If InitFin = False Then Exit Sub
    End Sub

    Private Sub bt3_Set_m30_code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3_Set_m30_code.Click
        ' Setting the book number filter clears the other filter, so at most one of wh3_m30_code
        ' and wh3_m23_code is non-empty after either button.
        wh3_m30_code = get_Zousyono(tx3_m30_code.Text)
        wh3_m23_code = ""
        RefreshDataList3_DispPage()
    End Sub

    Private Sub bt3_Set_m23_code_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3_Set_m23_code.Click
        wh3_m30_code = ""
        ' The typed code is converted by StrToHankaku and then passed to StrChkAlpNum with 30
        ' before it becomes the filter.
        wh3_m23_code = StrChkAlpNum(StrToHankaku(tx3_m23_code.Text), 30)
        RefreshDataList3_DispPage()
    End Sub

    ''' <summary>
    ''' The stored form of a typed book number (cal_Zousyono), or "" when it is not a valid one.
    ''' </summary>
    Private Function get_Zousyono(ByVal in_m30_code As String) As String
        Dim db_m30_code As String = ""
        JboxV5R2_Lib.cal_Zousyono(in_m30_code, db_m30_code, True)
        Return db_m30_code
    End Function
End Class
