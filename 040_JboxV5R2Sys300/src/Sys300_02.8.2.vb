' Imports lending-history rows into the database and drives the import screen's buttons and option
' checks. TableAdd_d01_d02 normalizes one record's lend and return date strings, reads the
' collection item and user rows, and shifts the grade code by elapsed April-based years. It then
' numbers and writes a d01_lend row, updates m30_collection, and creates a linked return record.
' It calls TableAdd_d01_d02_w repeatedly to close older open lends of the same item.
' Read_m01_grade_for_lend must run first so lnd_m01_validflg reflects m01_grade, and problems are
' appended to Lend_Check_Error_Data instead of being thrown.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Imports one lend record, where n indexes the d_ arrays used only for error lines. If the
    ''' lend date cannot be parsed, nothing is written and only a lend-date error line is added. If
    ''' return text is present, the item is marked returned and a return record is created; if it is
    ''' absent, the item stays marked as lent.
    ''' </summary>
    Private Sub TableAdd_d01_d02(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String, ByVal w_m22_code As String, ByVal w_d01_lenddaytime As String, ByVal w_d02_returnday As String, ByVal n As Integer)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_tx As String
        Dim SQL_dr As SqlClient.SqlDataReader

        Dim w_d01_code As Long
        Dim w_d02_code As Long
        Dim w_lenddaytime As String
        Dim w_returnday As String
        Dim w_ksno As String
        Dim w_m04_code As Integer
        Dim w_m05_code As Integer
        Dim w_j23_code As Integer
        Dim w_m15_code As Integer
        Dim w_stopflg As Integer
        Dim w_newbook As Integer

        Dim w_year As Integer
        Dim w_year2 As Integer
        Dim w_TougetsuNendo As Integer

        Dim w_m14_code As Integer
        Dim w_m01_code As Integer
        Dim w_m02_code As Integer
        Dim w_sex As Integer

        Dim chk_d02_code As Long

        Dim Match1 As Match
        Dim ResTemp1 As String

        Dim w_d02_returnday_char As String
        Dim w_planday As String
        Dim w_delayday As String
        w_lenddaytime = ""
        w_returnday = ""
        w_planday = ""
        w_delayday = ""

        w_ksno = ""
        w_m04_code = 0
        w_m05_code = 0
        w_j23_code = 0
        w_m15_code = 0
        w_stopflg = 0
        w_newbook = 0

        w_m14_code = 0
        w_m01_code = 0
        w_m02_code = 0
        w_sex = 0

        w_TougetsuNendo = 0

        chk_d02_code = 0

        ' The error list gets its header only on first use, so repeated calls keep appending to
        ' the same text.
        If Lend_Check_Error_Data.Length = 0 Then
            Lend_Check_Error_Data = "#  履歴登録エラーリスト  #" & vbCrLf
        End If

        '*** 貸出日の整理
        ResTemp1 = StrConv(w_d01_lenddaytime, 8, 0)

        '通常の検索
        Match1 = Regex.Match(ResTemp1, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        ' The first pattern needs six digit groups, giving date and time. Date parts may be
        ' separated by spaces, slashes or hyphens, and time parts by spaces, colons or hyphens.
        With Match1.Groups
            If Match1.Success Then
                ' The groups are rejoined without padding: input "a-b-c d-e-f" becomes "a/b/c
                ' d:e:f", and single digits stay single.
                w_lenddaytime = .Item(1).ToString & "/" & .Item(2).ToString & "/" & .Item(3).ToString & " " & .Item(4).ToString & ":" & .Item(5).ToString & ":" & .Item(6).ToString
            Else
                ' This fallback accepts a date with no time part. If it also fails, w_lenddaytime
                ' stays empty, and that is what later routes the record to the lend-date error.
                Match1 = Regex.Match(ResTemp1, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
                With Match1.Groups
                    If Match1.Success Then
                        ' A date-only lend value is given midnight as its time.
                        w_lenddaytime = .Item(1).ToString & "/" & .Item(2).ToString & "/" & .Item(3).ToString & " 00:00:00"
                    End If
                End With
            End If
        End With


        '*** 返却日の整理
        If w_lenddaytime.Length > 0 Then
            ' The return field is parsed only after a lend date was found, because the NEXT_DAY
            ' case is computed from it.
            w_d02_returnday_char = StrConv(w_d02_returnday, 8, 0)

            '通常の検索
            Match1 = Regex.Match(w_d02_returnday_char, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
            With Match1.Groups
                If Match1.Success Then
                    w_returnday = .Item(1).ToString & "/" & .Item(2).ToString & "/" & .Item(3).ToString & " " & .Item(4).ToString & ":" & .Item(5).ToString & ":" & .Item(6).ToString
                Else
                    Match1 = Regex.Match(w_d02_returnday_char, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
                    With Match1.Groups
                        If Match1.Success Then
                            w_returnday = .Item(1).ToString & "/" & .Item(2).ToString & "/" & .Item(3).ToString & " 00:00:00"
                        Else
                            ' If the return field holds neither a date-time nor a date but
                            ' contains NEXT_DAY, the return is set to one day after the lend time.
                            ' Any other text leaves w_returnday empty, so the item is treated as
                            ' still lent.
                            Match1 = Regex.Match(w_d02_returnday_char, "NEXT_DAY")
                            With Match1.Groups
                                If Match1.Success Then
                                    w_returnday = CDate(w_lenddaytime).AddDays(1).ToString("yyyy/MM/dd HH:mm:ss")
                                End If
                            End With
                        End If
                    End With
                End If
            End With
        End If

        '貸出可の場合
        If w_lenddaytime.Length > 0 Then

            ' Both strings start empty, and an empty string compares below "1800/01/01", so plan
            ' and delay days are always derived from the lend day. For example, with
            ' OptPlandayDays set to 14, the plan day is 14 days after the lend date.
            If w_planday < "1800/01/01" Then
                w_planday = CDate(w_lenddaytime).AddDays(OptPlandayDays).ToString("yyyy/MM/dd")
            End If
            If w_delayday < "1800/01/01" Then
                w_delayday = CDate(w_lenddaytime).AddDays(OPtDelayDays).ToString("yyyy/MM/dd")
            End If

            ' The filter is passed as a raw WHERE fragment, so single quotes in the item code are
            ' doubled to keep the literal intact.
            Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" & If(w_m30_code, "").Replace("'", "''") & "'")

            '図書登録データからKSNO、資料機器番号を得る
            SQL_tx = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_m05_code,m30_stopflg,m30_newbook FROM m30_collection WHERE m30_code=@m30_code"
            SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
            SQL_cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_dr = SQL_cmd.ExecuteReader
            ' If the item code is not found, the KSNO stays empty and the numeric fields stay 0,
            ' and those defaults are written into d01 below.
            If SQL_dr.Read Then
                w_ksno = SQL_dr.GetSqlString(0).Value
                w_j23_code = SQL_dr.GetInt32(1)
                w_m15_code = SQL_dr.GetInt16(2)
                w_m05_code = SQL_dr.GetInt16(3)
                w_stopflg = SQL_dr.GetInt16(4)
                w_newbook = SQL_dr.GetInt16(5)
            End If
            SQL_dr.Close()
            SQL_cmd.Dispose()

            '利用者データテーブルから利用者情報を得る
            SQL_tx = "SELECT m22_m14_code,m22_m01_code,m22_m02_code,m22_sex FROM m22_user WHERE m22_code=@m22_code"
            SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
            SQL_cmd.Parameters.AddWithValue("@m22_code", If(w_m22_code, ""))
            SQL_dr = SQL_cmd.ExecuteReader
            ' A missing user likewise leaves grade, class and sex codes at 0.
            If SQL_dr.Read Then
                w_m14_code = SQL_dr.GetInt16(0)
                w_m01_code = SQL_dr.GetInt16(1)
                w_m02_code = SQL_dr.GetInt16(2)
                w_sex = SQL_dr.GetInt16(3)
            End If
            SQL_dr.Close()
            SQL_cmd.Dispose()

            ' Grade codes up to lnd_m01_max below 50 are aged back by the number of April-based
            ' years between the lend date and today. For example, a lend in month 3 of year Y
            ' counts as Y-1; if today is month 5 of Y+2, the difference is 3, so code 6 becomes 3.
            ' Codes of 50 or more are left unchanged.
            If w_m01_code <= lnd_m01_max Then
                w_year = CDate(w_lenddaytime).Year
                If CDate(w_lenddaytime).Month < 4 Then
                    w_year = w_year - 1
                End If
                w_year2 = Today.Year
                If Today.Month < 4 Then
                    w_year2 = w_year2 - 1
                End If
                If w_m01_code < 50 Then
                    w_m01_code = w_m01_code - (w_year2 - w_year)
                End If
                ' The adjustment floors at 0 so the code stays a valid index into
                ' lnd_m01_validflg.
                If w_m01_code < 0 Then
                    w_m01_code = 0
                End If
            End If

            ' A record is written when lend checking is off or its grade flag is 0. Or evaluates
            ' both sides, so the flag array is indexed in either case.
            If Lend_Check_on = False Or (lnd_m01_validflg(w_m01_code) = 0) Then
                '履歴番号を得る
                Call JboxV5R2_Book.GetNext_d01(SQL_Con, w_d01_code)

                'd02 返却データ作成
                If w_returnday.Length > 0 Then
                    ' For a returned item, the item row is cleared of its lending flag and records
                    ' both dates. In every case m30_syncflg is incremented and m30_d01_code points
                    ' to the new lend number.
                    SQL_tx = "UPDATE m30_collection SET " & _
                        " m30_lendingflg = 0, m30_updtime=getDate(), m30_d01_code=" & w_d01_code.ToString & _
                        ", m30_lendday='" & w_lenddaytime & "', m30_syncflg=m30_syncflg+1, m30_returnday='" & w_returnday & _
                        "' WHERE m30_code=@m30_code"
                Else
                    ' An item still out keeps its lending flag set and gets '1799/1/1' as its
                    ' return day. That value sorts below the "1799/12/31" threshold used further
                    ' down, so no return record is made for it.
                    SQL_tx = "UPDATE m30_collection SET " & _
                        " m30_lendingflg = 1, m30_updtime=getDate(), m30_d01_code=" & w_d01_code.ToString & _
                        ", m30_lendday='" & w_lenddaytime & "', m30_syncflg=m30_syncflg+1, m30_returnday=    '1799/1/1'     WHERE m30_code=@m30_code"
                End If

                SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
                SQL_cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()


                'd01 貸出データ作成
                SQL_tx = "UPDATE d01_lend SET " & _
                    "d01_m22_code=@m22_code" & _
                    ",d01_m30_code=@m30_code" & _
                    ",d01_m23_code=@ksno" & _
                    ",d01_j23_code=" & w_j23_code.ToString & _
                    ",d01_m15_code=" & w_m15_code.ToString & _
                    ",d01_m30_stopflg=" & w_stopflg.ToString & _
                    ",d01_newbook=" & w_newbook.ToString & _
                    ",d01_lenddaytime='" & w_lenddaytime & "'" & _
                    ",d01_lendday='" & w_lenddaytime & "'" & _
                    ",d01_lendflg=" & w_stopflg.ToString & _
                    ",d01_planday='" & w_planday & "'" & _
                    ",d01_delayday='" & w_delayday & "'" & _
                    ",d01_m14_code=" & w_m14_code.ToString & _
                    ",d01_m01_code=" & w_m01_code.ToString & _
                    ",d01_m02_code=" & w_m02_code.ToString & _
                    ",d01_sex=" & w_sex.ToString & _
                    ",d01_sumflg=ISNULL((SELECT m14_sumflg FROM m14_authuser WHERE m14_code=" & w_m14_code.ToString & "),0)" & _
                    ",d01_m05_code=" & w_m05_code.ToString & _
                    " WHERE d01_code=" & w_d01_code.ToString

                ' This is an UPDATE keyed on w_d01_code, so nothing is stored unless a row with
                ' that code exists after numbering. Both d01_lenddaytime and d01_lendday receive
                ' the full time string, and d01_lendflg is given the same value as
                ' d01_m30_stopflg. d01_sumflg is copied from m14_authuser and falls back to 0 when
                ' the user's class row is missing.
                SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
                SQL_cmd.Parameters.AddWithValue("@m22_code", If(w_m22_code, ""))
                SQL_cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
                SQL_cmd.Parameters.AddWithValue("@ksno", If(w_ksno, ""))
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()

                ' The comparison is string ordering, so "1799/1/1" falls below "1799/12/31"
                ' (because "/" sorts before "2") and is excluded, while any year from 1800 on
                ' passes.
                If w_returnday.Length > 0 AndAlso w_returnday > "1799/12/31" Then
                    JboxV5R2_Book.d02_new_d01_code(SQL_Con, w_d02_code, CDate(w_returnday), w_d01_code, 0, 1)
                Else
                    w_d02_code = 0
                End If

                ' The lend row is linked to its return record only when a positive return code
                ' came back from the creation call.
                If w_d02_code > 0 Then
                    SQL_tx = "UPDATE d01_lend SET d01_d02_code=" & w_d02_code.ToString & " WHERE d01_code=" & w_d01_code.ToString
                    SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
                    SQL_cmd.ExecuteNonQuery()
                    SQL_cmd.Dispose()
                End If
                ' Each pass closes at most one earlier open lend of the same item, and the loop
                ' repeats until a pass finds none. It ends only because each closed row's
                ' d01_d02_code is overwritten, which stops it matching the d01_d02_code<0 filter
                ' again.
                chk_d02_code = TableAdd_d01_d02_w(SQL_Con, w_m30_code, w_d01_code, w_lenddaytime)
                Do While chk_d02_code > 0
                    chk_d02_code = TableAdd_d01_d02_w(SQL_Con, w_m30_code, w_d01_code, w_lenddaytime)
                Loop
            End If
            ' The grade-range error is logged whenever the flag is 1, independently of
            ' Lend_Check_on, so with checking off the record is both written and listed.
            If lnd_m01_validflg(w_m01_code) = 1 Then
                Lend_Check_Error_Data &= "学齢範囲エラー(" & w_m01_code.ToString & ")" & vbTab & d_j23_bname(n) & vbTab & d_j23_nname(n) & vbTab & d_j23_cnote(n) & vbTab & d_m30_receiveday(n) & vbTab & d_m30_m04_code(n) & vbTab & d_m30_m03_code(n) & vbCrLf
            End If
        Else    '貸出日がセットされてない場合
            Lend_Check_Error_Data &= "貸出日エラー" & vbTab & d_j23_bname(n) & vbTab & d_j23_nname(n) & vbTab & d_j23_cnote(n) & vbTab & d_m30_receiveday(n) & vbTab & d_m30_m04_code(n) & vbTab & d_m30_m03_code(n) & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 when it found an earlier open lend (d01_valid=0, no return link, smaller d01 code,
    ''' earlier lend time) for this item and gave it a return record. Returns 0 when none is left.
    ''' The new lend's time is used as that older lend's return date.
    ''' </summary>
    Private Function TableAdd_d01_d02_w(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String, ByVal d01_code As Long, ByVal w_d01_lenddaytime As String) As Integer
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_tx As String
        Dim SQL_dr As SqlClient.SqlDataReader

        Dim w_d01_code As Long
        Dim w_d02_code As Long

        TableAdd_d01_d02_w = 0

        'd01_valid=0 AND d01_d02_code<0 の場合 

        SQL_tx = "SELECT d01_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<0 AND d01_m30_code=@m30_code" & _
            " AND d01_code<" & d01_code.ToString & " AND d01_lenddaytime<'" & w_d01_lenddaytime & "'"
        SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
        SQL_cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        SQL_dr = SQL_cmd.ExecuteReader
        ' Only the first matching row is handled per call, and the caller's loop picks up the
        ' rest.
        If SQL_dr.Read Then
            w_d01_code = SQL_dr.GetInt64(0)
            TableAdd_d01_d02_w = 1
        End If
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If TableAdd_d01_d02_w > 0 Then

            ' w_d02_code is passed uninitialized (0) and is then written into the older lend row.
            JboxV5R2_Book.d02_new_d01_code(SQL_Con, w_d02_code, CDate(w_d01_lenddaytime), w_d01_code, 0, 1)

            SQL_tx = "UPDATE d01_lend SET d01_d02_code=" & w_d02_code.ToString & " WHERE d01_code=" & w_d01_code.ToString
            SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

        End If
    End Function

    ''' <summary>
    ''' Moves one collection item to another m05 and m31 code pair, matching the row by its item
    ''' code.
    ''' </summary>
    Private Sub TableMod_m30_location(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String, ByVal w_m05_code As Integer, ByVal w_31_code As Integer)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_tx As String

        SQL_tx = "UPDATE m30_collection SET m30_m05_code=" & w_m05_code.ToString & ",m30_m31_code=" & w_31_code.ToString & " WHERE m30_code=@m30_code"
        SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
        SQL_cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the grade validity table used by TableAdd_d01_d02. Every slot from 0 to lnd_m01_max
    ''' starts at 1 and is then overwritten from m01_grade, so grades absent from the table count as
    ''' flag 1. With checking on, those grades are neither imported nor left unreported.
    ''' </summary>
    Private Sub Read_m01_grade_for_lend(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_tx As String
        Dim SQL_dr As SqlClient.SqlDataReader
        Dim wi As Integer

        ' lnd_m01_validflg must be sized to at least lnd_m01_max + 1 entries.
        For wi = 0 To lnd_m01_max
            lnd_m01_validflg(wi) = 1
        Next wi

        SQL_tx = "SELECT m01_code,m01_validflg FROM m01_grade WHERE 0<=m01_code AND m01_code<=" & lnd_m01_max.ToString
        SQL_cmd = New SqlClient.SqlCommand(SQL_tx, SQL_Con)
        SQL_dr = SQL_cmd.ExecuteReader
        Do While SQL_dr.Read
            ' Codes come from the query range 0..lnd_m01_max, so each value read is an index
            ' inside the array.
            lnd_m01_validflg(SQL_dr.GetInt16(0)) = SQL_dr.GetInt16(1)
        Loop
        SQL_dr.Close()
        SQL_cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Performs a test read: the file is loaded and checked through DataConv_Test, and the result
    ''' list is shown. The read and write buttons are hidden, and the write button is moved onto the
    ''' read button's position. The form stays disabled until the try block finishes either way.
    ''' </summary>
    Private Sub bt_ReadTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ReadTest.Click
        Dim PV As New Sys300_02_progress
        Dim ResNG As Boolean = True

        Me.Enabled = False

        ConvertNow = True
        cb_OnlyErrorDisp.Enabled = False

        bt_ReadGo.Visible = False
        bt_ReadGo.Enabled = False

        bt_WriteGo.Visible = False
        bt_WriteGo.Enabled = False

        '位置調整
        bt_WriteGo.Location = bt_ReadGo.Location

        ' The count is reset here so the reserve-column prompt below reflects only this read.
        Reserve1_res_n = 0

        Try
            If ReadAllFile() Then

                PV.l_Title.Text = "テスト読み込み中"
                l_res_err.Text = "エラー件数：0"

                PV.Show()
                Application.DoEvents()

                ' The buffer is split into lines on CRLF, falling back to LF when that yields one
                ' piece or fewer. The buffer is then cleared, so rd_dat holds the only copy of the
                ' lines, and the write-out later uses it.
                rd_dat = Split(rd_buf, vbCrLf)
                If rd_dat.Length <= 1 Then
                    rd_dat = Split(rd_buf, vbLf)
                End If
                rd_buf = ""

                ResNG = DataConv_Test(PV)

                PV.Dispose()

                DataDispDa = 0
                DataDispDe = 0

                Call DispDataList()

                ' The prompt appears only when the reserve column held data and the option is
                ' currently off; answering No keeps it at 0.
                If Reserve1_res_n > 0 And Reserve1_res = 0 Then
                    If MsgBox("予備（１）の項目にデータが入っています。" & vbCrLf & "備考欄にデータを取りますか？", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "データテキスト取込：予備（１）") = vbYes Then
                        Reserve1_res = 1
                    Else
                        Reserve1_res = 0
                    End If
                End If

            End If

        Catch sa As Exception
            ' On any exception the counters and display positions are zeroed so the list does not
            ' show partial results.
            MsgBox("データの読み込み中にエラーが発生しました。" & vbCrLf & _
                   "ファイルが壊れているか読込が出来ません。", MsgBoxStyle.OkOnly, "テキスト取込")
            DataCountNa = 0
            DataCountNe = 0
            DataDispDa = 0
            DataDispDe = 0
            PV.Dispose()
        End Try


        ' These resets run after both the success and failure paths, restoring the filter checkbox
        ' and the form.
        ConvertNow = False
        cb_OnlyErrorDisp.Enabled = True
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Redraws the list when the error-only filter changes. It is ignored before initialization
    ''' finishes and while a conversion is running, because the conversion redraws the list itself.
    ''' </summary>
    Private Sub cb_OnlyErrorDisp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_OnlyErrorDisp.CheckedChanged
        If InitFin = False Then
            Exit Sub
        End If
        If ConvertNow = True Then
            Exit Sub
        End If
        Call DispDataList()
    End Sub

    ''' <summary>
    ''' Runs the real import through DataConv_Data with a progress window. The completion message
    ''' appears only when it returns True, and the list is redrawn either way.
    ''' </summary>
    Private Sub bt_ReadGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ReadGo.Click
        Dim PV As New Sys300_02_progress
        Dim ResNG As Boolean = True

        Me.Enabled = False

        ConvertNow = True
        cb_OnlyErrorDisp.Enabled = False

        PV.l_Title.Text = "取込中"
        PV.Show()
        Application.DoEvents()

        ResNG = DataConv_Data(PV)
        If ResNG = True Then
            MsgBox("読み込みが完了しました。", MsgBoxStyle.OkOnly, "一括取込")
        End If

        PV.Dispose()

        Call DispDataList()

        ConvertNow = False
        cb_OnlyErrorDisp.Enabled = True
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Rebuilds the warning panel from scratch on every option change. The only combination that
    ''' produces text is the ZZ checkbox together with the third KSNO radio option. The panel is
    ''' shown only when text was produced.
    ''' </summary>
    Private Sub CheckCheck()
        pnl_CheckWarning.Visible = False
        l_CheckWarning.Text = ""

        If cb_KSNO_ZZ_Check.Checked Then    'ZZ
            If rb_KSNO_Only_Check3.Checked Then
                l_CheckWarning.Text &= "『KSNOを「ＮＸ，ZZ」にする時、下位８桁を残す』と『同一書誌判定「NN以外」：全て上書き』の指定は『既存ＫＳＮＯ』と偶然一致することがあります。その場合『既存データ』が『新データ（内容が異なるもの）』に上書きされ問題を生じることがあります。『同一書誌判定「NN以外」：既存番号はエラー』または『同一書誌判定「NN以外」：既存の場合は署名の一致が必要』を指定するようにして下さい。"
            End If
        End If
        If l_CheckWarning.Text.Length > 0 Then
            pnl_CheckWarning.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Each of these option handlers just re-evaluates the warning.
    ''' </summary>
    Private Sub cb_m30_code_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_m30_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_ISBN_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_ISBN_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m05_code_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_m05_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m04_code_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_m04_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m03_code_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_m03_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_KSNO_NN_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_KSNO_NN_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_KSNO_ZZ_Check_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_KSNO_ZZ_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check1.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check2.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check3.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub bt_OptOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OptOther.Click
        ' The current option fields are handed to the options dialog. After the modal dialog
        ' closes, the same fields are passed to GetOptVar.
        Dim PV As New Sys300_02_OptOther(rd_moji_code, ResFileOut_none, ResFileOut_error, ResFileOut_both, Lend_Check_on, Reserve1_res, OptPlandayDays, OPtDelayDays)
        Me.Enabled = False

        PV.ShowDialog()

        PV.GetOptVar(rd_moji_code, ResFileOut_none, ResFileOut_error, ResFileOut_both, Lend_Check_on, Reserve1_res, OptPlandayDays, OPtDelayDays)

        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the source lines back out using the read encoding, next to the input file. Lines
    ''' whose c_LineNo entry is positive go to name_NG with the original extension, and the rest go
    ''' to name_OK. For example, list.txt in folder D yields D\list_NG.txt and D\list_OK.txt.
    ''' </summary>
    Private Sub bt_WriteGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_WriteGo.Click
        Dim wd As String
        Dim wf As String
        Dim we As String
        Dim wg As String
        Dim we_encode As Encoding = Encoding.GetEncoding(rd_moji_code)

        Dim wi As Integer

        Me.Enabled = False
        Try

        wd = System.IO.Path.GetDirectoryName(ReadFileName.Text)
        wf = System.IO.Path.GetFileNameWithoutExtension(ReadFileName.Text)
        we = System.IO.Path.GetExtension(ReadFileName.Text)

        wg = wd & "\" & wf & "_NG" & we

        ' The NG file is written when either the error-only or the both option is set; the OK file
        ' is written only for both.
        If ResFileOut_error Or ResFileOut_both Then
            Using sw_ng As New System.IO.StreamWriter(wg, False, we_encode)

            ' Record numbers are 1-based while rd_dat is 0-based, so record wi maps to rd_dat(wi -
            ' 1).
            For wi = 1 To DataCountNa
                If c_LineNo(wi) > 0 Then
                    sw_ng.WriteLine(rd_dat(wi - 1))
                End If
            Next
            End Using
        End If

        wg = wd & "\" & wf & "_OK" & we

        ' Records with c_LineNo of 0 or less are written here, the complement of the NG file.
        If ResFileOut_both Then
            Dim sw_ok As New System.IO.StreamWriter(wg, False, we_encode)

            For wi = 1 To DataCountNa
                If c_LineNo(wi) <= 0 Then
                    sw_ok.WriteLine(rd_dat(wi - 1))
                End If
            Next
            sw_ok.Close()
        End If

        Finally
        ' The form is re-enabled even if writing throws; the exception itself still propagates
        ' after this.
        Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Adds the control returned by DebugVerDisp to this screen when it loads.
    ''' </summary>
    Private Sub Sys300_02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())

    End Sub


End Class
