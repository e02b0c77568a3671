''' <summary>
''' Pushes the local d01_lend table to a sync server over HTTP, one step per round, until a round
''' reports nothing left to do. DBSync_d01 drives the loop. Each DBSyncGo_d01 round asks the server
''' for a status, then takes one of three paths. The first is a five-step code-list phase: flag all
''' rows, send the lowest code, send the highest code, send delta-encoded code lists, then reset.
''' The second is a data phase that sends rows whose d01_syncflg is above 0 and lowers the flag once
''' the server accepts them. The third, chosen when the force value is 3 or more, sends codes from
''' del_d01_lend and deletes them after acceptance. Module fields carry the phase state between
''' rounds, and the builders fill d01_code_block, d01_data_block and db_d01_codes for the send and
''' reset calls that follow them in the same round.
''' </summary>
Module ZenviVex_Lib3_d01
    Private ls_d01_code_max As Long = 0
    ''' <summary>
    ''' db_d01_code_max and db_d01_lenddaytime hold the highest local code and its lend time, set by
    ''' Ge_d01_code_max_lendtime; they keep their previous values, starting at 0 and the 1799 date,
    ''' when d01_lend is empty or the read fails.
    ''' </summary>
    Private db_d01_code_max As Long = 0
    Private db_d01_lenddaytime As Date = #1/1/1799#

    ''' <summary>
    ''' Resume point of the code list: -1 means no block has been sent yet; send_d01_code_block_LP
    ''' reads from this code upward, moves it to the last code read, and puts it back when a read or
    ''' send fails.
    ''' </summary>
    Private d01_code_last As Long = -1

    ''' <summary>
    ''' 0 means the next code-list round must first set the phase up; set to 1 once that is done and
    ''' back to 0 when step 1 completes.
    ''' </summary>
    Private resF_d01_old As Integer = 0
    ''' <summary>
    ''' Copy of GoForce for the run: above 0 forces the code-list phase, 1 also skips raising
    ''' d01_syncflg, and 3 or more selects only the deletion path; cleared to 0 when the code-list
    ''' phase ends.
    ''' </summary>
    Private resF_d01_Force As Integer = 0
    ''' <summary>
    ''' Code-list step counter, running from 5 down to 1, with 0 meaning no phase is running; a step
    ''' lowers it only after it succeeds, so a failed step repeats next round.
    ''' </summary>
    Private d01_code_list_send_mode As Integer = 0

    Public Sub DBSync_d01(ByVal GoForce As Integer)
        ' The data and deletion paths both use db_d01_codes to remember which codes a block held;
        ' an upper bound of SyncCount_d01_data gives one more slot than the data query's TOP can
        ' return.
        ReDim db_d01_codes(SyncCount_d01_data)
        Ge_d01_code_max_lendtime()
        ' A nonzero NET_syncFlg skips the run and only reports that status.
        If NET_syncFlg = 0 Then
            resF_d01_Force = GoForce
            Status_d01_run()
            ' A positive result means the round did work (a code-list step, rows or deletion
            ' codes), so another round follows; a failed status request returns 0 and ends the
            ' run.
            While DBSyncGo_d01() > 0
                System.Threading.Thread.Sleep(TimeDBSync_d01)
                If SyncMeCheckOff() = True Then Exit While
            End While
            Status_d01_fin()
        Else
            Status_d01_non()
        End If
    End Sub

    ''' <summary>
    ''' Performs one round and returns nonzero to keep DBSync_d01 looping. Example: with force 0 and
    ''' a server resF of 0 the round sends one data block and returns its row count; with resF 1 the
    ''' code-list phase starts and each round returns 1 until step 1 has run.
    ''' </summary>
    Private Function DBSyncGo_d01() As Integer
        Dim resD As Integer = 0
        Dim resF As Integer

        If GetRRcv_d01(resF) Then
            ' Clamps d01_syncflg to at most 1 every round, so one accepted send followed by the
            ' decrement in reset_d01_data_sync clears a row's flag.
            d01_data_sync_to1()
            If resF_d01_Force < 3 Then
                ' Once started, the phase keeps running through d01_code_list_send_mode being
                ' above 0, even if the server stops answering with resF 1.
                If resF = 1 Or 0 < resF_d01_Force Or 0 < d01_code_list_send_mode Then
                    ' Set-up runs once per phase: start at step 5, restart the code list from the
                    ' lowest code, and raise every row's flag unless the force value is 1.
                    If resF_d01_old = 0 Then
                        d01_code_list_send_mode = 5
                        Reset_d01_control_list_cd()
                        If resF_d01_Force <> 1 Then
                            d01_data_sync_Set()
                        End If
                        resF_d01_old = 1
                    End If
                    ' Only one step runs per round; step 5 runs in the same round as the set-up.
                    Select Case d01_code_list_send_mode
                        ' Final step: reports completion through server step 6, then clears the
                        ' mode, the force value and the set-up marker, so the next round chooses
                        ' its path afresh.
                        Case 1
                            ResetRRcv_d01()
                            d01_code_list_send_mode -= 1
                            ResetNewDbSync_d01(resF_d01_Force)
                            resF_d01_Force = 0
                            resF_d01_old = 0
                        Case 2
                            send_d01_code_block_LP(d01_code_list_send_mode, resF)
                        Case 3
                            send_d01_code_block_AF(d01_code_list_send_mode, resF)
                        Case 4
                            send_d01_code_block_BF(d01_code_list_send_mode, resF)
                        Case 5
                            send_d01_code_block_UP(d01_code_list_send_mode, resF)
                        Case Else
                            d01_code_list_send_mode = 0
                    End Select
                    resD = 1
                Else
                    ' Data path: the returned row count keeps the loop going while flagged rows
                    ' remain.
                    resD = send_d01_data_block_LP(resF)
                End If
            Else
                ' With force 3 or more only deletion codes are sent, and the run ends once
                ' del_d01_lend yields no codes.
                resD = send_d01_code_block_DL(resF)
            End If
            SyncTimeSet()
        Else
            ' The resF values -1, 8 and 9 from a failed status request are shown as messages only
            ' when test_on8 is set.
            If test_on8 And resF = -1 Then MsgBox("認証エラー")
            If test_on8 And resF = 8 Then MsgBox("今、同期中")
            If test_on8 And resF = 9 Then MsgBox("通信エラー？")
        End If

        Return resD
    End Function

    ''' <summary>
    ''' Reads the highest d01_code and its lend time as one row; returns False on any exception,
    ''' first closing the connection if it was opened.
    ''' </summary>
    Private Function Ge_d01_code_max_lendtime() As Boolean
        Dim DB_Sql_Con As SqlClient.SqlConnection
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_reader As SqlClient.SqlDataReader
        Dim db_source As String
        Try
            DB_Sql_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
            DB_Sql_Con.Open()
            Try
                db_source = "SELECT TOP 1 d01_code,d01_lenddaytime FROM d01_lend" & " ORDER BY d01_code DESC"
                db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
                db_reader = db_cmd.ExecuteReader
                If db_reader.Read = True Then
                    db_d01_code_max = db_reader.GetSqlInt64(0).Value
                    db_d01_lenddaytime = db_reader.GetSqlDateTime(1).Value
                End If
                db_reader.Close()
                db_cmd.Dispose()

            Catch e As Exception
                DB_Sql_Con.Close()
                Return False
            End Try
            DB_Sql_Con.Close()
        Catch e As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds one code-list block of valid rows from d01_code_last upward and sends it. The first
    ''' code is absolute and each later one is the difference from the one before, so codes 100,
    ''' 103, 110 give "100,3,7". Because the query uses &gt;=, the next block starts again with 110;
    ''' reading 110, 115, 120 gives "110,5,5", so every block carries its own base.
    ''' </summary>
    Private Sub send_d01_code_block_LP(ByRef mode As Integer, ByVal resF As Integer)
        Dim db_cmd As SqlClient.SqlCommand
        Dim code_no As Integer = 0
        Dim code As Long
        Dim DB_Sql_Con As SqlClient.SqlConnection
        d01_code_block = ""
        Dim code_start As Long = d01_code_last
        Try
            DB_Sql_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
            DB_Sql_Con.Open()
            Dim db_source As String
            db_source = "SELECT TOP " & SyncCount_d01_code.ToString & " d01_code FROM d01_lend" & _
            " WHERE d01_valid=" & 0 & " AND d01_code>=" & d01_code_last.ToString & _
            " ORDER BY d01_code"
            db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
            Dim db_reader As SqlClient.SqlDataReader
            db_reader = db_cmd.ExecuteReader
            Do While db_reader.Read() = True
                code = db_reader.GetSqlInt64(0).Value
                If code_no = 0 Then
                    d01_code_block = d01_code_block & code.ToString
                Else
                    d01_code_block = d01_code_block & "," & (code - d01_code_last).ToString
                End If
                d01_code_last = code
                ' The size check comes after appending, so the code that pushes the block past
                ' SyncBolckSize stays in the block and in d01_code_last but is not counted in
                ' code_no; a block can exceed SyncBolckSize by one entry.
                If SyncBolckSize < d01_code_block.Length Then Exit Do
                code_no += 1
                ' Pauses 50 ms after every 100 codes unless test_on7 is set.
                If test_on7 = False And code_no Mod 100 = 0 Then System.Threading.Thread.Sleep(50)
            Loop
            db_reader.Close()
            db_cmd.Dispose()
            DB_Sql_Con.Close()
        Catch e As Exception
            ' On a read failure the resume point returns to where this block began and mode stays
            ' unchanged, so the same block is rebuilt next round.
            d01_code_last = code_start
            If DB_Sql_Con IsNot Nothing Then DB_Sql_Con.Close()
            Exit Sub
        End Try
        ' After the first block, one code or none read means only the starting code came back and
        ' the list is finished, so mode advances. The first block has no repeated code, so one code
        ' is enough there. A failed send leaves mode unchanged and this step runs again next round.
        If 1 < code_no Or (code_no = 1 And code_start < 0) Then
            If send_d01_code_block(resF) = False Then
                d01_code_last = code_start
                Exit Sub
            End If
        Else
            mode -= 1
        End If
    End Sub

    ''' <summary>
    ''' Step 3 sends "AF," with the highest valid code, or "ALL" when no valid row exists; mode
    ''' drops only after the server accepts it.
    ''' </summary>
    Private Sub send_d01_code_block_AF(ByRef mode As Integer, ByVal resF As Integer)
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        Dim last_code As Long
        DB_Sql_Con.Open()
        Dim db_source As String = "SELECT TOP 1 d01_code FROM d01_lend" & _
        " WHERE d01_valid=" & 0 & _
        " ORDER BY d01_code DESC"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        Dim db_reader As SqlClient.SqlDataReader
        db_reader = db_cmd.ExecuteReader
        If db_reader.Read = True Then
            last_code = db_reader.GetSqlInt64(0).Value
        Else
            last_code = -1
        End If
        db_reader.Close()
        db_cmd.Dispose()
        DB_Sql_Con.Close()
        If 0 <= last_code Then
            d01_code_block = "AF," & last_code.ToString
            If send_d01_code_block(resF) = False Then Exit Sub
        Else
            d01_code_block = "ALL"
            If send_d01_code_block(resF) = False Then Exit Sub
        End If
        mode -= 1
    End Sub

    ''' <summary>
    ''' Step 4 works like step 3 but sends "BF," with the lowest valid code.
    ''' </summary>
    Private Sub send_d01_code_block_BF(ByRef mode As Integer, ByVal resF As Integer)
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        Dim last_code As Long
        DB_Sql_Con.Open()
        Dim db_source As String = "SELECT TOP 1 d01_code FROM d01_lend" & _
        " WHERE d01_valid=" & 0 & _
        " ORDER BY d01_code"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        Dim db_reader As SqlClient.SqlDataReader
        db_reader = db_cmd.ExecuteReader
        If db_reader.Read = True Then
            last_code = db_reader.GetSqlInt64(0).Value
        Else
            last_code = -1
        End If
        db_reader.Close()
        db_cmd.Dispose()
        DB_Sql_Con.Close()
        If 0 <= last_code Then
            d01_code_block = "BF," & last_code.ToString
            If send_d01_code_block(resF) = False Then Exit Sub
        Else
            d01_code_block = "ALL"
            If send_d01_code_block(resF) = False Then Exit Sub
        End If
        mode -= 1
    End Sub

    ''' <summary>
    ''' Step 5 sets d01_syncflg to 1 on every row, so the data phase later resends them all; with
    ''' force 1 the update is skipped and only the step advances.
    ''' </summary>
    Private Sub send_d01_code_block_UP(ByRef mode As Integer, ByVal resF As Integer)
        If resF_d01_Force = 1 Then
            mode -= 1
            Exit Sub
        End If
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        DB_Sql_Con.Open()
        Dim db_source As String = "UPDATE d01_lend SET d01_syncflg=1"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        db_cmd.ExecuteNonQuery()
        db_cmd.Dispose()
        DB_Sql_Con.Close()
        mode -= 1
    End Sub

    ''' <summary>
    ''' Sends codes recorded in del_d01_lend and returns how many were read. Codes are written as
    ''' absolute values separated by commas, with no delta encoding and no ordering.
    ''' </summary>
    Private Function send_d01_code_block_DL(ByVal resF As Integer) As Integer
        Dim DB_Sql_Con As SqlClient.SqlConnection
        Dim db_cmd As SqlClient.SqlCommand
        Dim code_no As Integer = 0
        Dim code As Long
        d01_code_block = ""
        db_d01_codes_n = 0
        Try
            DB_Sql_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
            DB_Sql_Con.Open()
            Dim db_source As String
            ' Drops deletion entries whose code still exists in d01_lend, so only codes absent
            ' from d01_lend are sent.
            db_source = "DELETE FROM del_d01_lend WHERE del_d01_code IN ( SELECT d01_code FROM d01_lend)"
            db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
            db_cmd.ExecuteNonQuery()
            db_cmd.Dispose()
            db_source = "SELECT TOP " & SyncCount_d01_code.ToString & " del_d01_code FROM del_d01_lend"
            db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
            Dim db_reader As SqlClient.SqlDataReader
            db_reader = db_cmd.ExecuteReader
            Do While db_reader.Read() = True
                code = db_reader.GetSqlInt64(0).Value
                If code_no = 0 Then
                    d01_code_block = d01_code_block & code.ToString
                Else
                    d01_code_block = d01_code_block & "," & code.ToString
                End If
                ' The entry that crosses SyncBolckSize goes out in the block but is not stored in
                ' db_d01_codes, so its del_d01_lend row survives and is sent again next round.
                If SyncBolckSize < d01_code_block.Length Then Exit Do
                code_no += 1
                db_d01_codes(db_d01_codes_n) = code
                db_d01_codes_n += 1
                If test_on7 = False And code_no Mod 100 = 0 Then System.Threading.Thread.Sleep(50)
            Loop
            db_reader.Close()
            db_cmd.Dispose()
            DB_Sql_Con.Close()
        Catch e As Exception
        End Try
        If 0 < code_no Then
            ' Local deletion rows are removed only after the server accepts the block.
            If send_d01_code_blockD(resF) = True Then reset_d01_data_syncD()
        End If
        Return code_no
    End Function
    ''' <summary>
    ''' Sets d01_code_last to -1, so the next code-list block starts from the lowest valid code and
    ''' is sent even if it holds one code.
    ''' </summary>
    Private Sub Reset_d01_control_list_cd()
        d01_code_last = -1
    End Sub
    ''' <summary>
    ''' Deletes each accepted code, as stored in db_d01_codes by send_d01_code_block_DL, from
    ''' del_d01_lend with its own statement.
    ''' </summary>
    Private Sub reset_d01_data_syncD()
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_source As String
        Dim i As Integer
        DB_Sql_Con.Open()
        For i = 0 To db_d01_codes_n - 1
            db_source = "DELETE FROM del_d01_lend WHERE del_d01_code=" & db_d01_codes(i).ToString
            db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
            db_cmd.ExecuteNonQuery()
            db_cmd.Dispose()
        Next
        DB_Sql_Con.Close()
    End Sub
    ''' <summary>
    ''' Builds one data block from valid flagged rows in code order, sends it, and returns its row
    ''' count. Each row becomes one line of 19 comma-separated fields ending in LF; columns 7, 8,
    ''' 10, 14 and 17 are selected but not written.
    ''' </summary>
    Private Function send_d01_data_block_LP(ByVal resF As Integer) As Integer
        Dim no_next As Boolean = False
        db_d01_codes_n = 0
        d01_data_block = ""
        Dim DB_Sql_Con As SqlClient.SqlConnection
        DB_Sql_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
        DB_Sql_Con.Open()
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_source As String
        Dim db_reader As SqlClient.SqlDataReader
        db_source = "SELECT TOP " & SyncCount_d01_data.ToString & _
            " d01_code,d01_valid,d01_m22_code,d01_m30_code,d01_m23_code,d01_m15_code,d01_m30_stopflg,d01_NDC1,d01_m05_code" & _
            ",d01_lenddaytime,d01_lendday,d01_planday,d01_delayday,d01_lendflg,d01_newbook" & _
            ",d01_d02_code,d01_extension,d01_m14_code,d01_m01_code,d01_m02_code,d01_sex" & _
            ",d01_sumflg,d01_instime,d01_updtime " & _
            "FROM d01_lend WHERE d01_valid=" & 0 & " AND d01_syncflg>0" & _
            " ORDER BY d01_code"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        db_reader = db_cmd.ExecuteReader

        Dim data_block As String
        Do While db_reader.Read = True
            ' In the "yyyy/MM/dd HH:mm:ss" format, .NET writes the current culture's separators
            ' for "/" and ":". A NULL in any column read through .Value throws, and the catch then
            ' returns 0, ending the run.
            data_block = db_reader.GetSqlInt64(0).ToString & _
            "," & db_reader.GetSqlInt16(1).ToString & _
            "," & db_reader.GetSqlString(2).Value & _
            "," & db_reader.GetSqlString(3).Value & _
            "," & db_reader.GetSqlString(4).Value & _
            "," & db_reader.GetSqlInt16(5).ToString & _
            "," & db_reader.GetSqlInt16(6).ToString & _
            "," & db_reader.GetSqlDateTime(9).Value.ToString("yyyy/MM/dd HH:mm:ss") & _
            "," & db_reader.GetSqlDateTime(11).Value.ToString("yyyy/MM/dd HH:mm:ss") & _
            "," & db_reader.GetSqlDateTime(12).Value.ToString("yyyy/MM/dd HH:mm:ss") & _
            "," & db_reader.GetSqlInt16(13).ToString & _
            "," & db_reader.GetSqlInt64(15).ToString & _
            "," & db_reader.GetSqlInt16(16).ToString & _
            "," & db_reader.GetSqlInt16(18).ToString & _
            "," & db_reader.GetSqlInt16(19).ToString & _
            "," & db_reader.GetSqlInt16(20).ToString & _
            "," & db_reader.GetSqlInt16(21).ToString & _
            "," & db_reader.GetSqlDateTime(22).Value.ToString("yyyy/MM/dd HH:mm:ss") & _
            "," & db_reader.GetSqlDateTime(23).Value.ToString("yyyy/MM/dd HH:mm:ss") & _
            vbLf
            ' Unlike the code list, a row that would push the block past SyncBolckSize is left out
            ' and read again next round; if even the first row is too long, the block stays empty,
            ' send_d01_data_none is called and 0 is returned.
            If SyncBolckSize < d01_data_block.Length + data_block.Length Then
                Exit Do
            Else
                d01_data_block = d01_data_block & data_block
                db_d01_codes(db_d01_codes_n) = db_reader.GetSqlInt64(0).Value
                db_d01_codes_n += 1
            End If
        Loop
        db_reader.Close()
        db_cmd.Dispose()
        Catch e As Exception
            DB_Sql_Con.Close()
            DB_Sql_Con.Dispose()
            Return 0
        End Try
        DB_Sql_Con.Close()
        DB_Sql_Con.Dispose()
        Try
            ' A rejected send still returns the row count, so the loop retries after the sleep;
            ' with no rows, step 3 reports that nothing is pending and the 0 result ends the run.
            If 0 < db_d01_codes_n Then
                If send_d01_data_block(resF) Then
                    reset_d01_data_sync()
                End If
            Else
                send_d01_data_none(resF)
            End If
        Catch e As Exception
        End Try
        Return db_d01_codes_n
    End Function
    ''' <summary>
    ''' Lowers d01_syncflg by 1 for each sent code; decrementing instead of zeroing leaves a row
    ''' flagged if its flag rose above 1 after this round's clamp.
    ''' </summary>
    Private Sub reset_d01_data_sync()
        Dim DB_Sql_Con As SqlClient.SqlConnection
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_source As String
        Dim i As Integer
        DB_Sql_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        DB_Sql_Con.Open()
        For i = 0 To db_d01_codes_n - 1
            db_source = "UPDATE d01_lend SET d01_syncflg=d01_syncflg-1 WHERE d01_syncflg>0 AND d01_code=" & db_d01_codes(i).ToString
            db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
            db_cmd.ExecuteNonQuery()
            db_cmd.Dispose()
        Next
        DB_Sql_Con.Close()
    End Sub
    ''' <summary>
    ''' Clamps every d01_syncflg above 1 down to 1.
    ''' </summary>
    Private Sub d01_data_sync_to1()
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_source As String
        Dim i As Integer
        DB_Sql_Con.Open()
        db_source = "UPDATE d01_lend SET d01_syncflg=1 WHERE d01_syncflg>1"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        db_cmd.ExecuteNonQuery()
        db_cmd.Dispose()
        DB_Sql_Con.Close()
    End Sub

    ''' <summary>
    ''' Sets d01_syncflg to 1 on every row, so the data path resends the whole table.
    ''' </summary>
    Private Sub d01_data_sync_Set()
        Dim DB_Sql_Con As SqlClient.SqlConnection = New SqlClient.SqlConnection(DB_Sql_Cons)
        Dim db_cmd As SqlClient.SqlCommand
        Dim db_source As String
        Dim i As Integer
        DB_Sql_Con.Open()
        db_source = "UPDATE d01_lend SET d01_syncflg=1"
        db_cmd = New SqlClient.SqlCommand(db_source, DB_Sql_Con)
        db_cmd.ExecuteNonQuery()
        db_cmd.Dispose()
        DB_Sql_Con.Close()
    End Sub

    ''' <summary>
    ''' The step-1 status request; resF receives the server's status, and ls_d01_code_max goes to
    ''' Server_Res_dxx with the reply.
    ''' </summary>
    Public Function GetRRcv_d01(ByRef resF As Integer) As Boolean
        Return Server_Res_d01_code_max(Server_IO_d01(1, "", "", ""), resF)
    End Function
    ''' <summary>
    ''' Step 6, sent when the code-list phase completes; the parsed status is discarded.
    ''' </summary>
    Private Function ResetRRcv_d01() As Boolean
        Dim resF As Integer
        Return Server_Res_d01(Server_IO_d01(6, "", "", ""), resF)
    End Function
    ''' <summary>
    ''' Step 4 posts d01_code_block as D01C with the round's resF in the URL; step 9 posts it as
    ''' D01X, step 2 posts d01_data_block as D01D, and step 3 posts no block.
    ''' </summary>
    Private Function send_d01_code_block(ByVal resF As Integer) As Boolean
        Return Server_Res_d01(Server_IO_d01(4, "&RF=" & resF.ToString, "D01C", d01_code_block), resF)
    End Function
    Private Function send_d01_code_blockD(ByVal resF As Integer) As Boolean
        Return Server_Res_d01(Server_IO_d01(9, "", "D01X", d01_code_block), resF)
    End Function
    Private Function send_d01_data_block(ByVal resF As Integer) As Boolean
        Return Server_Res_d01(Server_IO_d01(2, "&RF=" & resF.ToString, "D01D", d01_data_block), resF)
    End Function
    Private Function send_d01_data_none(ByVal resF As Integer) As Boolean
        Return Server_Res_d01(Server_IO_d01(3, "", "", ""), resF)
    End Function
    ''' <summary>
    ''' Builds the step URL by replacing sync_uri_base &amp; ".php" in NET_syncUri with
    ''' sync_uri_base &amp; "_d01_" &amp; stp &amp; ".php", then appending ?ID=db_m13_code and
    ''' url_opt; step 4 with resF 1 ends in "_d01_4.php?ID=&lt;code&gt;&amp;RF=1". The body
    ''' URL-encodes the password, server and database name, adds the client name and IP as they are,
    ''' and appends PostName=PostStr unencoded when a name is given.
    ''' </summary>
    Private Function Server_IO_d01(ByVal stp As Integer, ByVal url_opt As String, ByRef PostName As String, ByRef PostStr As String) As String
        Dim i_uri As String = Replace(NET_syncUri, sync_uri_base & ".php", sync_uri_base & "_d01_" & stp.ToString & ".php") & "?ID=" & db_m13_code & url_opt
        Dim sendstr As String = "PW=" & System.Web.HttpUtility.UrlEncode(db_m13_password) & "&SV=" & System.Web.HttpUtility.UrlEncode(DB_Server) & "&DB=" & System.Web.HttpUtility.UrlEncode(DB_Name) & "&PC=" & Cl_NAME & "&IP=" & Cl_IP
        If 0 < PostName.Length Then
            sendstr = sendstr & "&" & PostName & "=" & PostStr
        End If
        Return Server_IO_application(i_uri, sendstr)
    End Function
    Private Function Server_Res_d01(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Return Server_Res_mxx(RecvStr, rs)
    End Function

    Private Function Server_Res_d01_code_max(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Return Server_Res_dxx(RecvStr, rs, ls_d01_code_max)
    End Function

End Module
