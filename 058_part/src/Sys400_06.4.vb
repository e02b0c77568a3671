' Loads, refreshes and prints two ranking lists for a Windows Forms user control. List 1 ranks
' users and list 2 ranks books. When a filter control changes, a handler opens a connection, sets
' the list's busy flag and calls the matching ReadDispData and DataList_DispPage pair. The flag
' and connection are released in a Finally block. The two print buttons work the same way but lock
' the whole control and call a PrintRank…Go routine instead. That routine streams a query's rows
' into the XlsReportCtrlWrk template page by page, then saves the workbook and opens a preview.
Imports JboxV5R2_ConfigIO

Partial Public Class Sys400_06
    Inherits UserControl

    ''' <summary>
    ''' Writes every row of PrintSQL_1 into the List_1 template, 30 rows per page, then saves to
    ''' OutputXlsPath and shows a preview. The caller owns and closes the connection.
    ''' </summary>
    Private Sub PrintRankUserListGo(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        Dim i, PageCount As Integer

        ' Previous grade and class values. Because they start at -1, the first row always differs
        ' from them.
        Dim prank As Integer = -1
        Dim pclass As Integer = -1

        With XlsReportCtrlWrk
            .FileName = InputXlsPath + List_1_Fn
            .Start.File()
            .Option.ExcelMode = False
            .Page.Begin(List_1_Sh, "1")
        End With
        Dim TopPage As Boolean = True
        Dim t As Integer = 0
        Dim ListLimit As Integer = 30
        i = 0
        PageCount = 0
        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim SQL_Cmd As String = PrintSQL_1
        cmd = New SqlClient.SqlCommand(SQL_Cmd, SQL_Con)
        dr = cmd.ExecuteReader
        While dr.Read
            i += 1
            t += 1
            ' t counts rows already written on the current page. It reaches 30 on the 31st row, so
            ' each page holds rows at offsets 0 through 29.
            If t >= ListLimit Then
                TopPage = True
            End If
            ' When both of these boxes are checked, a change of grade (column 3) or class (column
            ' 4) forces a new page. For example, a row for grade 1 class 3 after one for grade 1
            ' class 2 starts a new page even if only a few rows were written.
            If cb1_Order_YCN.Checked And cb1_NewPage1.Checked = True Then
                If prank <> dr.GetSqlInt16(3).Value Then
                    TopPage = True
                    prank = dr.GetSqlInt16(3).Value
                End If
                If pclass <> dr.GetSqlInt16(4).Value Then
                    TopPage = True
                    pclass = dr.GetSqlInt16(4).Value
                End If
            End If
            If TopPage Then
                ' The first row has no earlier page to close, so Page.Next runs only from the
                ' second page on.
                If i > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                TopPage = False
                PageCount += 1
                XlsReportCtrlWrk.Page.Start(1)
                ' Resets the row offset so the row that opened this page is written at offset 0.
                t = 0
                ' The print-date cell is filled only when m13_dateflg is 0. Otherwise the
                ' template's own content is left as it is.
                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " + Today.ToString("yyyy/MM/dd")
                End If
            End If

            XlsReportCtrlWrk.Cell("**学校順位", 0, t).Value = dr.GetSqlInt32(0).Value
            XlsReportCtrlWrk.Cell("**学年順位", 0, t).Value = dr.GetSqlInt32(1).Value
            XlsReportCtrlWrk.Cell("**組内順位", 0, t).Value = dr.GetSqlInt32(2).Value
            ' Grade is shown through Get_m01_name. Class and number are shown as the raw value
            ' with a suffix appended.
            XlsReportCtrlWrk.Cell("**学年", 0, t).Value = Get_m01_name(dr.GetSqlInt16(3).Value)
            XlsReportCtrlWrk.Cell("**クラス", 0, t).Value = dr.GetSqlInt16(4).ToString + "組"
            XlsReportCtrlWrk.Cell("**番号", 0, t).Value = dr.GetSqlInt16(5).ToString + "番"
            XlsReportCtrlWrk.Cell("**名前", 0, t).Value = dr.GetSqlString(8).Value

            ' Column 6 holds a code: 1 and 2 map to the two labels, and any other value leaves the
            ' cell blank.
            Select Case dr.GetSqlInt16(6).Value
                Case 1
                    XlsReportCtrlWrk.Cell("**性別", 0, t).Value = "男"
                Case 2
                    XlsReportCtrlWrk.Cell("**性別", 0, t).Value = "女"
                Case Else
                    XlsReportCtrlWrk.Cell("**性別", 0, t).Value = ""
            End Select
            XlsReportCtrlWrk.Cell("**利用者番号", 0, t).Value = dr.GetSqlString(7).Value
            ' Columns 9 and 10 are read as 64-bit values, unlike the book list, which reads its
            ' counts as 32-bit.
            XlsReportCtrlWrk.Cell("**貸出数", 0, t).Value = dr.GetSqlInt64(9).Value
            XlsReportCtrlWrk.Cell("**ページ数", 0, t).Value = dr.GetSqlInt64(10).Value

        End While
        ' Runs after the last row, so an empty result still produces a workbook holding only the
        ' first page setup from Page.Begin.
        With XlsReportCtrlWrk
            .Page.End()
            .Option.SaveName = OutputXlsPath + List_1_Xl
            .Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.ZoomNormal
            .Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.ViewCaption = "利用者別ランキング中一覧"
            .Option.ViewUseExcelHide = True
            .Out.PreView()
        End With
    End Sub
    ''' <summary>
    ''' Writes every row of PrintSQL_2 into the List_2 template, 15 entries per page, then saves to
    ''' OutputXlsPath and shows a preview.
    ''' </summary>
    Private Sub PrintRankBookListGo(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        With XlsReportCtrlWrk
            .FileName = InputXlsPath + list_2_Fn
            .Start.File()
            .Option.ExcelMode = False
            .Page.Begin(List_2_Sh, "1")
        End With
        Dim TopPage As Boolean = True
        Dim t As Integer = 0
        Const ListLimit As Integer = 15
        Dim i As Integer = 0
        Dim pageCount As Integer = 0
        Dim dr As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim SQL_Cmd As String = PrintSQL_2
        cmd = New SqlClient.SqlCommand(SQL_Cmd, SQL_Con)
        dr = cmd.ExecuteReader
        While dr.Read
            i = i + 1
            t = t + 1
            ' This uses the same paging rule as the user list, but each entry takes two template
            ' rows. Offsets are therefore t*2, and a page uses rows 0, 2, … 28.
            If t >= ListLimit Then
                TopPage = True
            End If
            If TopPage Then
                If i > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                TopPage = False
                pageCount += 1
                XlsReportCtrlWrk.Page.Start(1)
                t = 0
                ' Without the page option, the page-count heading two rows above the first entry
                ' is blanked on each page, and the per-row page cell below is never written.
                If cb2_WithPage.Checked = False Then
                    XlsReportCtrlWrk.Cell("**ページ数", 0, -2).Value = ""
                End If
                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " + Today.ToString("yyyy/MM/dd")
                End If
            End If

            ' Columns 1 and 4 of the result are not read here.
            XlsReportCtrlWrk.Cell("**順位", 0, t * 2).Value = dr.GetSqlInt32(0).Value
            XlsReportCtrlWrk.Cell("**書名", 0, t * 2).Value = dr.GetSqlString(5).Value
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, t * 2).Value = dr.GetSqlString(6).Value
            XlsReportCtrlWrk.Cell("**著者名", 0, t * 2).Value = dr.GetSqlString(7).Value
            XlsReportCtrlWrk.Cell("**出版社名", 0, t * 2).Value = dr.GetSqlString(8).Value
            XlsReportCtrlWrk.Cell("**請求記号", 0, t * 2).Value = dr.GetSqlString(9).Value
            XlsReportCtrlWrk.Cell("**貸出数", 0, t * 2).Value = dr.GetSqlInt32(2).Value
            If cb2_WithPage.Checked Then
                XlsReportCtrlWrk.Cell("**ページ数", 0, t * 2).Value = dr.GetSqlInt32(3).Value
            End If

        End While
        With XlsReportCtrlWrk
            .Page.End()
            .Option.SaveName = OutputXlsPath + List_2_Xl
            .Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.ZoomNormal
            .Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
            .Option.ProgressDialog = False
            .Option.ViewCaption = "人気図書ランキング一覧"
            .Option.ViewUseExcelHide = True
            .Out.PreView()
        End With
    End Sub

    ''' <summary>
    ''' Disposing the control removes it from its parent, which closes this screen.
    ''' </summary>
    Private Sub Sys406Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys406Menu08.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Reloads list 1 with a connection that lives only for this call. InitFin blocks the reload
    ''' while the form is still being set up. The flag is set only once the connection is open, and
    ''' the Finally block clears it and closes the connection even if reading or display throws.
    ''' </summary>
    Private Sub RefreshDataList1_DispPage()
        If Not InitFin Then Exit Sub
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)

        SQL_Con.Open()
        Try
            bt_job1_executing = True
            ReadDispData1(SQL_Con)
            DataList1_DispPage()
        Finally
            bt_job1_executing = False
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    Private Sub cb1_Rank_Page_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb1_Rank_Page.CheckedChanged
        RefreshDataList1_DispPage()
    End Sub
    Private Sub l1_DateTimeS_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l1_DateTimeS.CloseUp
        RefreshDataList1_DispPage()
    End Sub
    Private Sub l1_DateTimeE_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l1_DateTimeE.CloseUp
        RefreshDataList1_DispPage()
    End Sub


    Private Sub cb1_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_class.SelectedIndexChanged
        RefreshDataList1_DispPage()
    End Sub

    ''' <summary>
    ''' The list is refreshed before the page-break option's visibility is updated. That option only
    ''' matters while ordering by grade and class is on.
    ''' </summary>
    Private Sub cb1_Order_YCN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_Order_YCN.CheckedChanged
        RefreshDataList1_DispPage()
        If cb1_Order_YCN.Checked Then
            cb1_NewPage1.Visible = True
        Else
            cb1_NewPage1.Visible = False
        End If
    End Sub

    Private Sub cb1_m15_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_m15_code.SelectedIndexChanged
        RefreshDataList1_DispPage()

    End Sub

    Private Sub cb1_m07_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_m07_code.SelectedIndexChanged
        RefreshDataList1_DispPage()
    End Sub

    ''' <summary>
    ''' The refresh button is enabled only while either count box differs from its value at the
    ''' last refresh.
    ''' </summary>
    Private Sub i1_CountS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i1_CountS.TextChanged
        If i1_CountS_w = i1_CountS.Text AndAlso i1_CountE_w = i1_CountE.Text Then
            bt1_refresh.Enabled = False
        Else
            bt1_refresh.Enabled = True
        End If
    End Sub

    Private Sub i1_CountE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i1_CountE.TextChanged
        If i1_CountS_w = i1_CountS.Text AndAlso i1_CountE_w = i1_CountE.Text Then
            bt1_refresh.Enabled = False
        Else
            bt1_refresh.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Takes the snapshot first, so the comparison in the TextChanged handlers uses the values the
    ''' list was just reloaded with.
    ''' </summary>
    Private Sub bt1_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_refresh.Click
        i1_CountS_w = i1_CountS.Text
        i1_CountE_w = i1_CountE.Text
        bt1_refresh.Enabled = False
        RefreshDataList1_DispPage()
    End Sub

    Private Sub cb1_PrintLimit1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb1_PrintLimit1.SelectedIndexChanged
        RefreshDataList1_DispPage()
    End Sub
    ''' <summary>
    ''' Same pattern as RefreshDataList1_DispPage, but for list 2. It uses bt_job2_executing,
    ''' ReadDispData2 and DataList2_DispPage.
    ''' </summary>
    Private Sub RefreshDataList2_DispPage()
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        If Not InitFin Then Exit Sub
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)

        SQL_Con.Open()
        Try
            bt_job2_executing = True
            ReadDispData2(SQL_Con)
            DataList2_DispPage()
        Finally
            bt_job2_executing = False
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    Private Sub cb2_Rank_Page_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb2_Rank_Page.CheckedChanged
        RefreshDataList2_DispPage()
    End Sub
    Private Sub l2_DateTimeS_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeS.CloseUp
        RefreshDataList2_DispPage()
    End Sub
    Private Sub l2_DateTimeE_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeE.CloseUp
        RefreshDataList2_DispPage()
    End Sub
    Private Sub l2_DateTimeSu_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeSu.CloseUp
        RefreshDataList2_DispPage()
    End Sub
    Private Sub l2_DateTimeEu_ValueChanged_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeEu.CloseUp
        RefreshDataList2_DispPage()
    End Sub

    Private Sub cb2_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2_class.SelectedIndexChanged
        RefreshDataList2_DispPage()
    End Sub

    Private Sub cb2_m15_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2_m15_code.SelectedIndexChanged
        RefreshDataList2_DispPage()

    End Sub

    Private Sub cb2_m07_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb2_m07_code.SelectedIndexChanged
        RefreshDataList2_DispPage()
    End Sub

    Private Sub i2_CountS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i2_CountS.TextChanged
        If i2_CountS_w = i2_CountS.Text Then Exit Sub
    End Sub

    Private Sub i2_CountE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i2_CountE.TextChanged
        If i2_CountE_w = i2_CountE.Text Then Exit Sub

    End Sub

    ''' <summary>
    ''' Unlike bt1_refresh_Click, this handler stores the count snapshots but leaves the button
    ''' enabled.
    ''' </summary>
    Private Sub bt2_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt2_refresh.Click
        i2_CountS_w = i2_CountS.Text
        i2_CountE_w = i2_CountE.Text
        RefreshDataList2_DispPage()
    End Sub

    Private Sub cb2_PrintLimit1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb2_PrintLimit1.SelectedIndexChanged
        RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' The whole control is disabled while the report is built, so filters cannot change mid-print.
    ''' The Finally block re-enables it and closes the connection even if printing fails.
    ''' </summary>
    Private Sub bt_RankUserList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_RankUserList.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        If Not InitFin Then Exit Sub
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)

        SQL_Con.Open()
        bt_job1_executing = True
        Me.Enabled = False
        Try
            PrintRankUserListGo(SQL_Con)
        Finally
            Me.Enabled = True
            bt_job1_executing = False
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the book ranking. Apart from the routine called and the list-2 busy flag, it follows
    ''' the same lock, print and release order as the user-list button.
    ''' </summary>
    Private Sub bt_OperationList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_OperationList.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        If Not InitFin Then Exit Sub
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)

        SQL_Con.Open()
        bt_job2_executing = True
        Me.Enabled = False
        Try
            PrintRankBookListGo(SQL_Con)
        Finally
            Me.Enabled = True
            bt_job2_executing = False
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Turns the second pair of date pickers on or off together. List 2 is reloaded in both
    ''' branches so the result reflects the new state.
    ''' </summary>
    Private Sub cb_DateTimeSu_Use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DateTimeSu_Use.CheckedChanged
        If cb_DateTimeSu_Use.Checked Then
            l2_DateTimeSu.Enabled = True
            l2_DateTimeEu.Enabled = True
            RefreshDataList2_DispPage()
        Else
            l2_DateTimeSu.Enabled = False
            l2_DateTimeEu.Enabled = False
            RefreshDataList2_DispPage()
        End If
    End Sub

    ''' <summary>
    ''' Date pickers reload their list only on CloseUp. A value changed without the dropdown (for
    ''' example, by keyboard) just enables the refresh button so the user can apply it.
    ''' </summary>
    Private Sub l1_DateTimeS_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l1_DateTimeS.ValueChanged
        bt1_refresh.Enabled = True
    End Sub
    Private Sub l1_DateTimeE_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l1_DateTimeE.ValueChanged
        bt1_refresh.Enabled = True
    End Sub
    Private Sub l2_DateTimeS_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeS.ValueChanged
        bt2_refresh.Enabled = True
    End Sub
    Private Sub l2_DateTimeSu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeSu.ValueChanged
        bt2_refresh.Enabled = True
    End Sub
    Private Sub l2_DateTimeE_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeE.ValueChanged
        bt2_refresh.Enabled = True
    End Sub
    Private Sub l2_DateTimeEu_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l2_DateTimeEu.ValueChanged
        bt2_refresh.Enabled = True
    End Sub
End Class
