' Exports library holding records from SQL Server as delimited text files and drives the count and
' export buttons of this user control. Each button opens one connection and runs the Count_n or
' Exec_n routine matching each checked list radio button, passing empty SELECT, FROM, WHERE and
' ORDER BY strings by reference. Count results come back through Output_Count_Max and
' date_error_msg. The 6.23S export reads rows from a data reader and writes one quoted line per
' row through EscCsvField, while the Disp_ routines update a status label during long work.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VBReport
Imports VBReport.XlsReportCtrl
Imports VBReport.XlsReportCtrl.Consts

Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl


    '***********************************************************************************************
    '*  処理概要   :   実行処理（６．２３Ｓ）
    '*
    '*  戻            り:   無し
    '*
    '*  機能説明   :   資料を６．２３Ｓ形式で出力する
    '*
    '*  備            考:   なし
    '*
    '*  特殊な使い方:   なし
    '***********************************************************************************************
    Private Sub Exec_6_23s(ByRef SQL_Con As SqlClient.SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String, ByRef fn As String, ByVal TrmChr As String, ByVal QuaChr As String)

        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim strSqlCmd As String
        Dim SQL_Reader As SqlClient.SqlDataReader
        Dim l_bibaino As String
        Dim Bf As System.IO.StreamWriter
        Dim TitalLine, TrmChrs, DataLines As String
        Dim strPreChr, nxtChr As String
        ' With QuaChr = """" and TrmChr = ",", TrmChrs becomes ""","""; wrapping the line in
        ' QuaChr turns fields A and B into "A","B". With an empty QuaChr, fields are joined by
        ' TrmChr alone.
        strPreChr = QuaChr
        TrmChrs = QuaChr & TrmChr & QuaChr
        nxtChr = QuaChr

        ' The four clause strings are joined as given, so the caller controls every part of the
        ' query text.
        strSqlCmd = "SELECT " & sl & " FROM " & fr & " WHERE " & wh & "ORDER BY " & od

        SQL_Cmd = New SqlClient.SqlCommand(strSqlCmd, SQL_Con)

        SQL_Reader = SQL_Cmd.ExecuteReader

        'ファイルをオープンする
        If rb_ChrCode1_1.Checked = True Then
            ' Code page 932 is Shift_JIS. The False argument overwrites any existing file of the
            ' same name rather than appending to it.
            Bf = New System.IO.StreamWriter(SvFilePath & fn, False, System.Text.Encoding.GetEncoding(932))
        Else
            Bf = New System.IO.StreamWriter(SvFilePath & fn, False, System.Text.Encoding.UTF8)
        End If

        'タイトル行・固定セルを書き込む
        With Bf
            ' The header has 19 titles in the same order as the fields of each data line below.
            ' The titles are written as they stand, without going through EscCsvField.
            TitalLine = strPreChr & _
            "'蔵書番号" & _
            TrmChrs & _
            "'書名　巻次" & _
            TrmChrs & _
            "'著者名" & _
            TrmChrs & _
            "'各巻書名・独立著作" & _
            TrmChrs & _
            "'出版社" & _
            TrmChrs & _
            "'出版年" & _
            TrmChrs & _
            "'価格" & _
            TrmChrs & _
            "'請求記号" & _
            TrmChrs & _
            "'ＩＳＢＮ" & _
            TrmChrs & _
            "'新ＩＳＢＮ" & _
            TrmChrs & _
            "'備考" & _
            TrmChrs & _
            "'受入年月日" & _
            TrmChrs & _
            "'受入先" & _
        TrmChrs & _
            "'サイズ／ページ" & _
            TrmChrs & _
            "'財源" & _
            TrmChrs & _
            "'資料種別" & _
            TrmChrs & _
            "'除籍日付" & _
            TrmChrs & _
            "'除籍事由" & _
        TrmChrs & _
            "'点検日" & _
            nxtChr
            .WriteLine(TitalLine)
        End With

        ' 取り出し可能なデータがなくなるまで、読み込みを繰り返す
        Do While (SQL_Reader.Read())

            ' A price of 0 or below is written as an empty field. For example, 1500 becomes "1500"
            ' and 0 becomes "".
            If SQL_Reader.GetSqlInt32(4).Value > 0 Then

                l_bibaino = SQL_Reader.GetSqlInt32(4).ToString

            Else
                l_bibaino = ""

            End If

            With Bf

                ' Reader columns are taken out of query order to match the header: 0, 11, 17, 12,
                ' 13, 14, price, 2, 15, 16, 3, date 5, then codes 6, 18/19, 22, 20, date 23, code
                ' 24, date 25. Size and pages share one field joined by "/". Dates are formatted
                ' as yyyy/MM/dd before Gets_Date, and the code columns are turned into text by the
                ' Get_ and Gets_ name routines.
                DataLines = strPreChr & _
                EscCsvField(SQL_Reader.GetSqlString(0).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(11).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(17).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(12).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(13).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(14).Value, QuaChr) & _
                TrmChrs & _
                l_bibaino & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(2).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(15).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(16).Value, QuaChr) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(3).Value, QuaChr) & _
                TrmChrs & _
                Gets_Date(SQL_Reader.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")) & _
                TrmChrs & _
                Get_m04_name(SQL_Reader.GetSqlInt16(6).Value) & _
                TrmChrs & _
                EscCsvField(SQL_Reader.GetSqlString(18).Value, QuaChr) & "/" & EscCsvField(SQL_Reader.GetSqlString(19).Value, QuaChr) & _
                 TrmChrs & _
                Get_m03_name(SQL_Reader.GetSqlInt16(22).Value) & _
                TrmChrs & _
                Gets_m15_name(SQL_Reader.GetSqlInt16(20).Value) & _
                TrmChrs & _
                Gets_Date(SQL_Reader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd")) & _
                TrmChrs & _
                Get_m06_name(SQL_Reader.GetSqlInt16(24).Value) & _
                TrmChrs & _
                Gets_Date(SQL_Reader.GetSqlDateTime(25).Value.ToString("yyyy/MM/dd")) & _
                nxtChr
                .WriteLine(DataLines)
            End With
        Loop

        ' Closing the writer flushes buffered text to the file. The reader is closed before the
        ' caller reuses the connection for another command.
        Bf.Close()

        SQL_Reader.Close()

        SQL_Cmd.Dispose()


    End Sub
    '***********************************************************************************************
    '*  処理概要    :   CSV の項目値を出力用に整える
    '***********************************************************************************************
    Private Function EscCsvField(ByVal s As String, ByVal q As String) As String
        ' Without a quote character, fields are unquoted, so line breaks become spaces to keep
        ' each record on one line.
        If q.Length = 0 Then
            Return s.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        End If
        ' Inside quotes, an embedded quote is doubled, so ab"c becomes ab""c. Line breaks are kept
        ' here because the quotes enclose them.
        Return s.Replace(q, q & q)
    End Function
    '***********************************************************************************************
    '*  処理概要    :   変換の進捗割合を表示する
    '***********************************************************************************************
    Private Sub Disp_Percent(ByVal n As Integer)
        Dim ParStr As String

        ' Adding 1 to Output_Count_Max avoids a division by zero when no rows are found. Halving
        ' the fraction lets this phase fill only the first half of the scale. For example, with a
        ' maximum of 99 and n = 50, 50 / 100 / 2 gives "25.0%".
        ParStr = Format(n / (Output_Count_Max + 1) / 2, "0.0%")
        l_convPercent.Text = "変換中 " & ParStr
        ' DoEvents lets the label repaint while the calling loop keeps the UI thread busy.
        Application.DoEvents()
    End Sub
    Private Sub Disp_OpenPreView()
        ' This and the next two routines set a fixed stage message instead of a percentage, each
        ' repainting at once.
        l_convPercent.Text = "表示準備中"
        Application.DoEvents()
    End Sub
    Private Sub Disp_XlsMake()
        l_convPercent.Text = "データ作成中"
        Application.DoEvents()
    End Sub
    Private Sub Disp_XlsWrite()
        l_convPercent.Text = "データ出力中"
        Application.DoEvents()
    End Sub
    Private Sub XlsReportCtrl1_Error(ByVal sender As Object, ByVal e As XlsReportCtrl.XlsReportEventArgs) Handles XlsReportCtrlWrk.Error
        ' Errors from the report control are shown with both the message and its number.
        MsgBox(XlsReportCtrlWrk.ErrorMessage & " " & XlsReportCtrlWrk.ErrorNo.ToString)
    End Sub


    '***********************************************************************************************
    '*  処理概要    :   対象件数を表示する
    '***********************************************************************************************
    Private Sub Bt_TEST_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bt_TEST.Click
        Dim SQL_Con As SqlClient.SqlConnection = Nothing

        Dim wh As String = ""   'WHERE 句
        Dim sl As String = ""   'SELECT 句
        Dim fr As String = ""   'FROM 句
        Dim od As String = ""     'ORDER_BY 句


        '対象件数表示枠をクリア
        l_disp_count.Visible = False

        'データベースのオープン
        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ' Each radio button is tested on its own, and the label is updated after whichever Count_n
        ' ran. Each Count_n sets Output_Count_Max and date_error_msg.
        If rb_list1.Checked = True Then
            Call Count_1(SQL_Con, wh, sl, fr, od, "")

            ' The count is shown only when the date check left date_error_msg empty.
            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If


        If rb_list2.Checked = True Then
            Call Count_2(SQL_Con, wh, sl, fr, od, "")

            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If

        If rb_list3.Checked = True Then
            Call Count_3(SQL_Con, wh, sl, fr, od, "")

            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If

        If rb_list4.Checked = True Then
            Call Count_4(SQL_Con, wh, sl, fr, od, "")

            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If

        If rb_list5.Checked = True Then
            Call Count_5(SQL_Con, wh, sl, fr, od, "")

            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If

        If rb_list6.Checked = True Then
            Call Count_6(SQL_Con, wh, sl, fr, od, "")

            If date_error_msg.Length = 0 Then
                l_disp_count.Text = Output_Count_Max.ToString & "件"
                l_disp_count.Visible = True
            End If

        End If

        SQL_Con.Close()

        SQL_Con.Dispose()

        ' The date error is reported after the connection has been closed, so the modal box does
        ' not hold it open.
        If date_error_msg.Length > 0 Then

            MsgBox(date_error_msg, , "日付エラー")

        End If

    End Sub

    '***********************************************************************************************
    '*  処理概要   :   実行処理
    '***********************************************************************************************
    Private Sub Bt_EXEC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bt_EXEC.Click
        Dim SQL_Con As SqlClient.SqlConnection = Nothing

        Dim wh As String = ""   'WHERE 句
        Dim sl As String = ""   'SELECT 句
        Dim fr As String = ""   'FROM 句
        Dim od As String = ""     'ORDER_BY 句

        'データベースのオープン
        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        ' Open happens before the Try block, so if it throws, the control has not yet been
        ' disabled and nothing needs undoing.
        SQL_Con.Open()

        ' Disabling the whole control blocks a second click while an export runs.
        Me.Enabled = False

        Try
        If rb_list1.Checked = True Then

            Call Exec_1(SQL_Con, wh, sl, fr, od)

        End If

        If rb_list2.Checked = True Then

            Call Exec_2(SQL_Con, wh, sl, fr, od)

        End If

        If rb_list3.Checked = True Then

            Call Exec_3(SQL_Con, wh, sl, fr, od)

        End If

        If rb_list4.Checked = True Then

            Call Exec_4(SQL_Con, wh, sl, fr, od)

        End If

        If rb_list5.Checked = True Then

            Call Exec_5(SQL_Con, wh, sl, fr, od)

        End If

        If rb_list6.Checked = True Then

            Call Exec_6(SQL_Con, wh, sl, fr, od)

        End If

        Finally
        ' The Finally block re-enables the control and releases the connection even when an Exec_n
        ' routine throws.
        Me.Enabled = True
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try

    End Sub

End Class
