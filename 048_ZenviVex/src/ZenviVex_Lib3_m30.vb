''' <summary>
''' Pushes local m30_collection records and their book, keyword, writer and item rows to a sync
''' server over HTTP, in blocks capped by SyncBolckSize. DBSync_m30 repeats DBSyncGo_m30 with a
''' sleep between passes. Each pass first asks the server for its status with step 1, then does one
''' of three jobs: one step of a code-list run that walks m30_code_list_send_mode down from 5 to 0;
''' a data pass that sends the next pending records after the m30_code_list_str cursor; or, when the
''' force value is 3 or more, a pass that sends and clears codes from del_m30_collection. The
''' syncflg columns hold the shared state: a value above 0 marks a row as pending, and the code
''' clamps, sets and decrements them around each send. The cursors and the mode are module fields,
''' so a run that stops part-way resumes from them on the next call.
''' </summary>
Module ZenviVex_Lib3_m30
    Private m30_KSNO_list_str As String = ""
    ''' <summary>
    ''' Cursor for the code-list blocks. It holds the last m30_code put into a block, and the next
    ''' query reads from it with &gt;=. An empty value marks the first block of a run.
    ''' </summary>
    Private m30_code_list_str As String = ""
    Private m30_code_last As String = ""

    Private resF_m30_old As Integer = 0         '### 97/02/13 Add
    Private resF_m30_Force As Integer = 0       '### 97/02/13 Add

    ''' <summary>
    ''' Step of the code-list run. 5 resets flags, 4 sends the lowest code, 3 sends the highest
    ''' code, 2 sends the code blocks and 1 closes the run. Each pass of DBSyncGo_m30 runs one step,
    ''' and 0 means no run is in progress.
    ''' </summary>
    Private m30_code_list_send_mode As Integer = 0

    ''' <summary>
    ''' Only the code-list cursor is cleared here. The data-pass cursor m30_code_list_str and the
    ''' mode are left as they are.
    ''' </summary>
    Public Sub Reset_m30_control_list_str()
        m30_code_last = ""
    End Sub

    Public Sub DBSync_m30(ByVal GoForce As Integer)

        ' Sync runs only while NET_syncFlg is 0. Any other value reports the non-run status
        ' and sends nothing.
        If NET_syncFlg = 0 Then

            ' The force value stays set for the whole call. It is cleared only when step 1 closes
            ' a code-list run. A value of 3 or more sends every pass to the deletion list instead.
            resF_m30_Force = GoForce '### 97/02/12 Add データ再送信問い合わせ

            Status_m30_run()

            ' A pass that returns 0 ends the loop. That happens after a failed status request, or
            ' after a data or deletion pass that had nothing to send. A code-list step always
            ' returns 1, so a run keeps going across passes until it reaches mode 0.
            Do While DBSyncGo_m30() > 0
                Threading.Thread.Sleep(TimeDBSync_m30)

                ' This check runs after the sleep and can end the loop even while rows are still
                ' pending. The cursors keep their values, so the next call resumes from where this
                ' one stopped.
                If SyncMeCheckOff() Then Exit Do

            Loop

            ' The finished status is reported both when the work runs out and when SyncMeCheckOff
            ' stops the loop early.
            Status_m30_fin()

        Else

            Status_m30_non()

        End If

    End Sub

    '*******************************************************************
    '        _______ BBBBBB   SSSSSS               m30
    '            D   B    B S
    '            D   B    B S
    '            D   BBBBBB   SSSSSS
    '           DDDD B    BBB      S
    '           D   D B    B  S    S
    '           D   D B    B  S    S
    '          DDDDDD BBBBBBB  SSSSS
    '                 B      B
    '*******************************************************************

    Private Function DBSyncGo_m30() As Integer
        Dim resF_m30 As Integer     '　再送信フラグ
        Dim res_mainte_m44 As Integer

        ' The default of 0 is what the status-failure branch returns, and that ends the loop in
        ' DBSync_m30.
        DBSyncGo_m30 = 0

        ' Step 1 returns True when the server accepts the request. res_mainte_m44 receives the
        ' status code, and the branches below use it: 1 starts a code-list run, and -1, 8 and 9
        ' are the failure codes checked further down.
        If GetRRcv_m30(res_mainte_m44) Then

            ' Every pass first clamps the sync flags: m30 values above 2 become 2, and the other
            ' tables' values above 1 become 1. This bounds how many successful sends a row needs
            ' before its flag reaches 0.
            m30_data_sync_to1()

            '### 97/02/13 Add Start データ再送信問い合わせ
            If resF_m30_Force < 3 Then
                ' A code-list step runs when the server asks for one (status 1), when a force
                ' value of 1 or 2 was given, or when a run is already in progress. Once step 1
                ' sets both mode and force back to 0, the next pass goes to the data branch unless
                ' the server again reports 1.
                If res_mainte_m44 = 1 Or resF_m30_Force > 0 Or m30_code_list_send_mode > 0 Then

                    ' resF_m30_old is Private to this module. It is set to 1 here and cleared when
                    ' step 1 closes the run, so the mode-5 setup (cursor reset and full flag set)
                    ' runs at the start of each code-list run.
                    If resF_m30_old = 0 Then
                        m30_code_list_send_mode = 5

                        ' Clearing the code cursor makes the first step-2 block count as a first
                        ' block. There, one code is enough to be sent.
                        Reset_m30_control_list_str()

                        '======================================== FOR DEBUG ============================================
                        If resF_m30_Force <> 1 Then
                            ' With force value 1 the table-wide reset to 1 is skipped, and the
                            ' step-5 flag update is skipped too. Any other value marks every row
                            ' of all ten tables as pending before the run.
                            m30_data_sync_Set()
                        End If
                        '======================================== FOR DEBUG ============================================
                        resF_m30_old = 1
                    End If

                    ' Steps 4, 3 and 2 lower the mode only after a successful send, so a failed
                    ' send repeats the same step on the next pass. Step 5 with force value 1
                    ' lowers it without touching the database.
                    Select Case m30_code_list_send_mode

                        Case 1
                            ' Step 6 tells the server the code list is finished. Its result is not
                            ' checked, and the mode moves to 0 either way.
                            ResetRRcv_m30()
                            m30_code_list_send_mode -= 1
                            resF_m30_old = 0
                            ' The force value goes to ResetNewDbSync_m30 before it is cleared, so
                            ' that routine still sees which kind of run has just ended.
                            ResetNewDbSync_m30(resF_m30_Force)
                            resF_m30_Force = 0

                        Case 2
                            send_m30_code_block_LP(m30_code_list_send_mode, res_mainte_m44)

                        Case 3
                            send_m30_code_block_AF(m30_code_list_send_mode, res_mainte_m44)

                        Case 4
                            send_m30_code_block_BF(m30_code_list_send_mode, res_mainte_m44)

                        Case 5
                            send_m30_code_block_UP(m30_code_list_send_mode, res_mainte_m44)

                        Case Else
                            ' A mode outside 1 to 5 is treated as no run. The pass still returns
                            ' 1, so the loop goes on to a normal data pass on the next turn.
                            m30_code_list_send_mode = 0
                    End Select
                    ' A code-list step always reports work done, even when its send failed, so the
                    ' loop keeps retrying after each sleep until step 1 is reached.
                    DBSyncGo_m30 = 1
                Else
                    '### 97/02/13 Add End

                    DBSyncGo_m30 = send_m30_data_block_LP(res_mainte_m44)

                    '### 97/02/13 Add Start データ再送信問い合わせ
                End If
            Else                                    '### 97/12/12 Add Start
                ' Force values of 3 and above never reach the code-list or data branches. The loop
                ' runs deletion passes until one finds no codes in del_m30_collection.
                DBSyncGo_m30 = send_m30_code_block_DL(res_mainte_m44)
            End If                                  '### 97/12/12 Add End
            '### 97/02/13 Add End

            SyncTimeSet()

        Else

            ' The three status messages appear only when test_on8 is set. Every failure status
            ' returns 0 and ends the loop.
            If test_on8 And (res_mainte_m44 = -1) Then
                MsgBox("認証エラー")
            End If

            If test_on8 And (res_mainte_m44 = 8) Then
                MsgBox("今、同期中")
            End If

            If test_on8 And (res_mainte_m44 = 9) Then
                MsgBox("通信エラー？")
            End If

        End If

    End Function

    Private Sub send_m30_code_block_LP(ByRef mode As Integer, ByVal resF As Integer)
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_code As String
        Dim i As Integer

        ' m30_code_block is the shared buffer that send_m30_code_block posts. It is rebuilt from
        ' empty for every block.
        m30_code_block = ""
        i = 0
        Dim first_block As Boolean = (m30_code_last = "")
        ' The cursor value from before the read is saved, so both the query failure path and the
        ' send failure path can restore it.
        Dim code_start As String = m30_code_last
        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Try

            Sql_Con.Open()

            ' The query selects only rows that are valid (m30_valid=0) and still pending (syncflg
            ' above 0), in code order, starting at the cursor itself. The row count is capped by
            ' SyncCount_m30_code, and the length by SyncBolckSize below.
            sql_msg = "SELECT TOP " & SyncCount_m30_code.ToString & " m30_code FROM m30_collection WHERE m30_valid=0 AND m30_syncflg>0 AND m30_code>=@code_last ORDER BY m30_code"

            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.Parameters.AddWithValue("@code_last", m30_code_last)

            reader = Sql_Cmd.ExecuteReader()

            Do While reader.Read
                m30_code = reader.GetSqlString(0).Value

                If i = 0 Then
                    m30_code_block += m30_code
                Else
                    m30_code_block = m30_code_block & "," & m30_code
                End If

                ' The cursor moves to each code as soon as it is appended. The code that pushes
                ' the block over the size limit is therefore both sent and the starting point of
                ' the next query.
                m30_code_last = m30_code

                ' The size check comes after the append, so a block can end up to one code longer
                ' than SyncBolckSize. Example: with a limit of 20 and five-character codes,
                ' lengths 5, 11 and 17 pass. The fourth code makes 23 and stops the loop, with i =
                ' 3 and the cursor on that fourth code.
                If SyncBolckSize < m30_code_block.Length Then
                    Exit Do
                End If

                i += 1          '### 改造番号

                '#END4
                If test_on7 = False Then
                    ' Unless test_on7 is set, the reader pauses for 50 ms after every 100 codes.
                    If (i Mod 100) = 0 Then
                        Threading.Thread.Sleep(50)
                    End If
                End If


            Loop

            reader.Close()

            Sql_Cmd.Dispose()

            Sql_Con.Close()

        Catch err As Exception
            ' On a database error the cursor goes back and mode is unchanged, so the next pass
            ' reads the same block again.
            m30_code_last = code_start
            Sql_Con.Close()
            Exit Sub
        End Try

        ' Greater than 1, not 0, because the query uses >= on m30_code_last, so each block starts
        ' with the last code of the previous one. A result of only that repeated code (i = 1)
        ' means nothing new is left, and mode moves on to 1. The first block has no repeated
        ' code, so one code is enough there. A failed query or send puts the cursor back and
        ' leaves mode unchanged, so the same block is read and sent again on the next pass.
        If i > 1 Or (i = 1 And first_block) Then

            If send_m30_code_block(resF) = False Then
                m30_code_last = code_start
                Exit Sub
            End If

        Else
            mode -= 1
        End If

    End Sub

    Private Sub send_m30_code_block_AF(ByRef mode As Integer, ByVal resF As Integer)
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_code As String

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        ' The highest valid code is sent as "AF,<code>". If no valid row exists, "ALL" is sent
        ' instead. Pending flags play no part in either query.
        sql_msg = "SELECT TOP 1 m30_code FROM m30_collection WHERE m30_valid=0 ORDER BY m30_code DESC"

        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)

        reader = Sql_Cmd.ExecuteReader()

        If reader.Read Then
            m30_code = reader.GetSqlString(0).Value
        Else
            m30_code = ""
        End If

        reader.Close()

        Sql_Cmd.Dispose()

        Sql_Con.Close()

        ' A code of length 0 means the reader returned no row.
        If m30_code.Length > 0 Then

            m30_code_block = "AF," & m30_code

            If send_m30_code_block(resF) = False Then
                Exit Sub
            End If

        Else

            m30_code_block = "ALL"

            If send_m30_code_block(resF) = False Then
                Exit Sub
            End If

        End If

        ' The mode is lowered only when the send succeeded. A failed send leaves the mode at 3, so
        ' this step repeats on the next pass.
        mode -= 1

    End Sub

    Private Sub send_m30_code_block_BF(ByRef mode As Integer, ByVal resF As Integer)
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_code As String

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        ' This is the same as the AF step but in ascending order, so it sends the lowest valid
        ' code with the prefix "BF," or "ALL" when there is none.
        sql_msg = "SELECT TOP 1 m30_code FROM m30_collection WHERE m30_valid=0 ORDER BY m30_code"

        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)

        reader = Sql_Cmd.ExecuteReader()

        If reader.Read Then
            m30_code = reader.GetSqlString(0).Value
        Else
            m30_code = ""
        End If

        reader.Close()

        Sql_Cmd.Dispose()

        Sql_Con.Close()

        If m30_code.Length > 0 Then

            m30_code_block = "BF," & m30_code

            If send_m30_code_block(resF) = False Then
                Exit Sub
            End If

        Else

            m30_code_block = "ALL"

            If send_m30_code_block(resF) = False Then
                Exit Sub
            End If

        End If

        ' The mode is lowered only after a successful send, so step 4 is repeated after a failure.
        mode -= 1

    End Sub

    Private Sub send_m30_code_block_UP(ByRef mode As Integer, ByVal resF As Integer)
        ' Force value 1 skips the flag update, just as it skips the table-wide reset before the
        ' run. This keeps the existing syncflg values for the code list.
        If resF_m30_Force = 1 Then
            mode -= 1
            Exit Sub
        End If
        Dim Sql_Cmd As SqlClient.SqlCommand

        Dim sql_msg As String

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        ' Rows with m30_valid=1 are taken out of the pending set, and every row with m30_valid=0
        ' is put back in. The step-2 query then lists exactly the valid rows.
        sql_msg = "UPDATE m30_collection SET m30_syncflg= 0 WHERE m30_valid=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m30_collection SET m30_syncflg= 1 WHERE m30_valid=0"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        ' The j23_book1 flags must be updated after the m30 flags, because both statements read
        ' m30_syncflg=1. Books with no pending copy are cleared first, then books with at least
        ' one pending copy are set to 1. Only j23_book1 is updated here.
        sql_msg = "UPDATE j23_book1 SET j23_syncflg=0 WHERE j23_syncflg>0 AND j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection WHERE m30_syncflg= 1)"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book1 SET j23_syncflg=1 WHERE j23_syncflg=0 AND j23_code     IN ( SELECT m30_j23_code FROM m30_collection WHERE m30_syncflg= 1)"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        Sql_Con.Close()

        ' The mode is lowered after all four updates. An exception part-way through would end the
        ' call before this line, and the mode would stay at 5.
        mode -= 1

    End Sub

    Private Function send_m30_code_block_DL(ByVal resF As Integer) As Integer
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_code As String
        Dim i As Integer

        ' ReDim with SyncCount_m30_data gives indices 0 to SyncCount_m30_data, which hold the
        ' codes that get deleted locally after a successful send.
        ReDim db_m30_codes(SyncCount_m30_data)

        send_m30_code_block_DL = 0

        m30_code_block = ""
        i = 0
        db_m30_codes_n = 0

        Try
            Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

            Sql_Con.Open()

            ' Codes that exist again in m30_collection are removed from the deletion list first,
            ' so a code that was added back is not reported as deleted.
            sql_msg = "DELETE FROM del_m30_collection WHERE del_m30_code IN ( SELECT m30_code FROM m30_collection)"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            ' The number of rows read is capped by SyncCount_m30_code, and the block is cut by
            ' SyncBolckSize as in the step-2 blocks. There is no ORDER BY, so the order of the
            ' rows is up to the database.
            sql_msg = "SELECT TOP " & SyncCount_m30_code.ToString & " del_m30_code FROM del_m30_collection"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            reader = Sql_Cmd.ExecuteReader()

            Do While reader.Read
                m30_code = reader.GetSqlString(0).Value

                If i = 0 Then
                    m30_code_block += m30_code
                Else
                    m30_code_block = m30_code_block & "," & m30_code
                End If

                ' The code that overflows the block has already been appended and is sent. It is
                ' not added to db_m30_codes, though, so it stays in del_m30_collection and is read
                ' again on the next pass.
                If SyncBolckSize < m30_code_block.Length Then
                    Exit Do
                End If

                i += 1          '### 改造番号

                m30_data_block += m30_data_block_1

                ' db_m30_codes records exactly the codes counted by i. reset_m30_data_syncD later
                ' deletes these and only these.
                db_m30_codes(db_m30_codes_n) = m30_code
                db_m30_codes_n += 1

                If test_on7 = False Then
                    If (i Mod 100) = 0 Then
                        Threading.Thread.Sleep(50)
                    End If
                End If

            Loop

            reader.Close()

            Sql_Cmd.Dispose()

            Sql_Con.Close()

        Catch err As Exception

        End Try

        ' Local rows are deleted only after the server accepted the block. After a failed send
        ' they stay, and the same codes are read again on the next pass.
        If i > 0 Then

            If send_m30_code_blockD(resF) Then
                reset_m30_data_syncD()
            End If

        End If

        ' The count is returned even when the send failed, so the loop in DBSync_m30 keeps
        ' retrying while any codes are read.
        send_m30_code_block_DL = i

    End Function

    Private Sub reset_m30_data_syncD()
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim sql_msg As String

        Dim i As Integer

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        ' Each code gets its own parameterized DELETE on one shared connection.
        For i = 0 To db_m30_codes_n - 1

            sql_msg = "DELETE FROM del_m30_collection WHERE del_m30_code=@code"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.Parameters.AddWithValue("@code", db_m30_codes(i))
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

        Next

        Sql_Con.Close()


    End Sub


    Private Function send_m30_data_block_LP(ByVal resF As Integer) As Integer
        Dim m30_code As String
        Dim m30_j23_code As Integer
        Dim m30_j23_ksno As String
        Dim i As Integer

        Dim test_flg As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand

        send_m30_data_block_LP = 0

        test_flg = False
        i = 0

        ' Both arrays are sized so that Add_db_m30_codes and Add_db_j23_codes can write a
        ' terminator one slot past the last entry.
        ReDim db_m30_codes(SyncCount_m30_data)
        ReDim db_j23_codes(SyncCount_j23_data)

        db_m30_codes_n = 0
        db_j23_codes_n = 0

        ' m30_data_block is the shared buffer that send_m30_data_block posts. m30_data_block_1
        ' holds one record at a time before it is appended.
        m30_data_block = ""

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        Try
        ' At most SyncCount_m30_data records are read in a pass. Each record is one m30 row with
        ' its book, keyword, writer and item lines.
        For i = 0 To SyncCount_m30_data - 1     '### 改造番号

            ' False means no pending row is left after the cursor. The rows read so far are still
            ' sent.
            If make_m30_data_block_Read1(Sql_Con, m30_code, m30_j23_code, m30_j23_ksno) = False Then
                Exit For
            End If

            ' Unlike the code-list blocks, a record that would exceed SyncBolckSize is left out.
            ' The cursor has not moved yet, so that record is read first on the next pass.
            If (m30_data_block.Length + m30_data_block_1.Length) > SyncBolckSize Then
                Exit For
            End If

            ' The cursor advances only for records that fit. The next read then starts strictly
            ' after this code.
            m30_code_list_str = m30_code

            m30_data_block += m30_data_block_1

            ' Both code lists collect only the records that were appended. reset_m30_data_sync
            ' uses them to lower the flags of exactly what was sent.
            Add_db_m30_codes(m30_code)

            ' One book can own several m30 rows, so its code is stored once. Its j23, m20, m24 and
            ' m27 flags are then lowered once per block, not once per copy.
            Add_db_j23_codes(m30_j23_code)

        Next
        Finally
        ' The Finally block closes the connection even when building a record throws. The
        ' exception still leaves this function, so no data is sent in that case.
        Sql_Con.Close()

        Sql_Con.Dispose()
        End Try

        Try
            If db_m30_codes_n > 0 Then
                ' After a successful send the flags of the sent rows are lowered, and the cursor
                ' stays, so the next pass continues after the last sent code.
                If send_m30_data_block(resF) Then
                    reset_m30_data_sync()
                Else
                    ' A failed send clears the cursor, so the next pass scans from the start of
                    ' the code order again and resends the same rows, whose flags were not
                    ' lowered.
                    m30_code_list_str = ""
                End If
            Else
                ' With nothing left after the cursor, the server gets step 3 and the cursor is
                ' cleared. Rows that still have a flag of 1 after a send are picked up on a later
                ' scan.
                send_m30_data_none(resF)
                m30_code_list_str = ""
            End If

        Catch ex As Exception

        End Try

        ' The number of records sent (or attempted) drives the loop. 0 ends the data pass for this
        ' call.
        send_m30_data_block_LP = db_m30_codes_n

    End Function

    Private Sub Add_db_m30_codes(ByVal m30_code As String)

        ' The empty string written one slot past the end marks where the list stops. The array
        ' bound allows this when at most SyncCount_m30_data records are added.
        db_m30_codes(db_m30_codes_n) = m30_code
        db_m30_codes_n += 1
        db_m30_codes(db_m30_codes_n) = ""

    End Sub

    Private Sub Add_db_j23_codes(ByVal m30_j23_code As Integer)

        Dim i As Integer

        ' This is a linear search, so adding a book code that is already listed changes nothing.
        ' The 0 written after a new entry marks the end of the list.
        For i = 0 To db_j23_codes_n - 1

            If db_j23_codes(i) = m30_j23_code Then
                Exit Sub
            End If

        Next

        db_j23_codes(db_j23_codes_n) = m30_j23_code
        db_j23_codes_n += 1
        db_j23_codes(db_j23_codes_n) = 0

    End Sub

    Private Function make_m30_data_block_Read1(ByRef Sql_Con As SqlClient.SqlConnection, _
                                                  ByRef m30_code As String, _
                                                  ByRef m30_j23_code As Integer, _
                                                  ByRef m30_j23_ksno As String _
                                                  ) As Boolean

        ' The record buffer is cleared first. If a later builder fails, m30_data_block_1 holds
        ' only a partial record, and the caller does not append it.
        m30_data_block_1 = ""

        ' The m30 builder runs first because it supplies the book code and KSNO key that the other
        ' four builders use. Only this builder can return False; the other four always return
        ' True.
        If make_m30_data_block_Read1m30(Sql_Con, m30_code, m30_j23_code, m30_j23_ksno) = False Then
            Return False
        End If

        If make_m30_data_block_Read1j23(Sql_Con, m30_j23_code, m30_j23_ksno) = False Then
            Return False
        End If

        If make_m30_data_block_Read1m20(Sql_Con, m30_j23_code, m30_j23_ksno) = False Then
            Return False
        End If

        If make_m30_data_block_Read1m24(Sql_Con, m30_j23_code, m30_j23_ksno) = False Then
            Return False
        End If

        If make_m30_data_block_Read1m27(Sql_Con, m30_j23_code, m30_j23_ksno) = False Then
            Return False
        End If

        Return True

    End Function


    Private Sub reset_m30_data_sync()
        Dim Sql_Cmd As SqlClient.SqlCommand

        Dim sql_msg As String

        Dim i As Integer

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        ' The flags are clamped again before the decrement. Example: a row whose flag was raised
        ' to 5 during the send becomes 2, then 1 after the decrement, so it still needs one more
        ' successful send.
        sql_msg = "UPDATE m30_collection SET m30_syncflg=2 WHERE m30_syncflg>2"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        For i = 0 To db_m30_codes_n - 1

            ' The condition syncflg>0 keeps the flags from going below 0 when a row was already at
            ' 0.
            sql_msg = "UPDATE m30_collection SET m30_syncflg=m30_syncflg-1 WHERE m30_syncflg>0 AND m30_code=@code"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.Parameters.AddWithValue("@code", db_m30_codes(i))
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

        Next

        For i = 0 To db_j23_codes_n - 1

            ' Each of the nine related tables is lowered once for each distinct book code in the
            ' block, using the same rule as the m30 rows.
            sql_msg = "UPDATE j23_book1 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE j23_book2 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE j23_book3 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE j23_book4 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE j23_book5 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE j23_book6 SET j23_syncflg=j23_syncflg-1 WHERE j23_syncflg>0 AND j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE m20_keyword    SET m20_syncflg=m20_syncflg-1 WHERE m20_syncflg>0 AND m20_j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE m24_bookwriter SET m24_syncflg=m24_syncflg-1 WHERE m24_syncflg>0 AND m24_j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

            sql_msg = "UPDATE m27_item       SET m27_syncflg=m27_syncflg-1 WHERE m27_syncflg>0 AND m27_j23_code='" & db_j23_codes(i).ToString & "'"
            Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
            Sql_Cmd.ExecuteNonQuery()
            Sql_Cmd.Dispose()

        Next

        Sql_Con.Close()


    End Sub

    ''' <summary>
    ''' The clamp from each pass start: m30_collection is capped at 2 and the other nine tables at
    ''' 1. reset_m30_data_sync repeats the m30 clamp after each send.
    ''' </summary>
    Private Sub m30_data_sync_to1()
        Dim Sql_Cmd As SqlClient.SqlCommand

        Dim sql_msg As String

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        sql_msg = "UPDATE m30_collection SET m30_syncflg=2 WHERE m30_syncflg>2"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book1 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book2 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book3 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book4 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book5 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book6 SET j23_syncflg=1 WHERE j23_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m20_keyword    SET m20_syncflg=1 WHERE m20_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m24_bookwriter SET m24_syncflg=1 WHERE m24_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m27_item       SET m27_syncflg=1 WHERE m27_syncflg>1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        Sql_Con.Close()

    End Sub

    ''' <summary>
    ''' Sets every row of all ten tables to 1 without a filter, so every row counts as pending for
    ''' the run that follows.
    ''' </summary>
    Private Sub m30_data_sync_Set()
        Dim Sql_Cmd As SqlClient.SqlCommand

        Dim sql_msg As String

        Dim Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)

        Sql_Con.Open()

        sql_msg = "UPDATE m30_collection SET m30_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book1 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book2 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book3 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book4 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book5 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE j23_book6 SET j23_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m20_keyword    SET m20_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m24_bookwriter SET m24_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        sql_msg = "UPDATE m27_item       SET m27_syncflg=1"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.ExecuteNonQuery()
        Sql_Cmd.Dispose()

        Sql_Con.Close()

    End Sub

    ''' <summary>
    ''' Returns True when the book code is already in db_j23_codes. It looks only at the first
    ''' db_j23_codes_n entries, which is the same search Add_db_j23_codes uses to skip duplicates.
    ''' </summary>
    Private Function Check_j23_data_in_data(ByVal m30_j23_code As Integer) As Boolean
        Dim i As Integer

        For i = 0 To db_j23_codes_n - 1
            If db_j23_codes(i) = m30_j23_code Then
                Return True
            End If
        Next

        Return False

    End Function

    Private Function make_m30_data_block_Read1m30(ByRef Sql_Con As SqlClient.SqlConnection, _
                                                  ByRef m30_code As String, _
                                                  ByRef m30_j23_code As Integer, _
                                                  ByRef m30_j23_ksno As String _
                                                  ) As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String

        Dim res_f As Boolean
        Dim m30_data_block_RFCDL As Integer

        res_f = True

        ' The query picks the lowest pending valid code that is strictly greater than the cursor.
        ' The KSNO comes from j23_book1 through a subquery, and 'ZZ9999' is used when no book row
        ' matches.
        sql_msg = "SELECT TOP 1 m30_j23_code,m30_code,ISNULL((SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=m30_j23_code),'ZZ9999'),m30_ownflg,m30_closeflg,m30_stopflg,m30_furnishingsflg,m30_taxflg,m30_m05_code,m30_m31_code,m30_ndc,m30_receiveday,m30_m03_code,m30_m04_code,m30_m37_code,m30_price,m30_furnishings,m30_pdate,m30_version,m30_another,m30_writermarc,m30_libmarc,m30_volmarc,m30_m38_code,m30_m39_code,m30_info,m30_repairflg,m30_exhibitionflg,m30_unknownflg,m30_unknownday,m30_lossflg,m30_lossday,m30_m22_code,m30_remove,m30_removeday,m30_exhibit_m05_cd,m30_exhibit_m31_cd,m30_newbookday,m30_returnday,m30_lossflg,m30_lendingflg,m30_askmarc_str FROM m30_collection WHERE m30_valid=0 AND m30_syncflg>0 AND m30_code>@code_list ORDER BY m30_code"

        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, Sql_Con)
        Sql_Cmd.Parameters.AddWithValue("@code_list", m30_code_list_str)

        reader = Sql_Cmd.ExecuteReader()

        If reader.Read Then

            m30_j23_code = reader.GetSqlInt32(0).Value
            m30_code = reader.GetSqlString(1).Value
            m30_j23_ksno = reader.GetSqlString(2).Value

            ' Each record line is: table name, tab, key, tab, a comma-separated list of SQL
            ' literals, then a line feed. The builders for the other tables use the same layout.
            m30_data_block_1 += "m30_collection" & vbTab
            m30_data_block_1 += SqlStrConv2(m30_code) & vbTab
            ' The first value is db_m13_code, the same ID that Server_IO_m30 puts in the URL.
            m30_data_block_1 += "'" & db_m13_code & "'"
            ' Columns 1 and 2 are read again here, so the code and the KSNO appear both as the key
            ' and inside the value list.
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(1).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(2).Value) & "'"
            m30_data_block_1 += ",'" & reader.GetSqlInt16(3).ToString & "'"
            m30_data_block_1 += ",'" & reader.GetSqlInt16(4).ToString & "'"
            m30_data_block_1 += ",'" & reader.GetSqlInt16(5).ToString & "'"
            m30_data_block_1 += ",'" & reader.GetSqlInt16(6).ToString & "'"
            m30_data_block_1 += ",'" & reader.GetSqlInt16(7).ToString & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(8).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(9).ToString
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(10).Value) & "'"
            ' Dates are sent as yyyy/MM/dd. GetSqlString/GetSqlDateTime .Value throws when the
            ' column is NULL, and that exception leaves this function.
            m30_data_block_1 += ",'" & reader.GetSqlDateTime(11).Value.ToString("yyyy/MM/dd") & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(12).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(13).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(14).ToString
            m30_data_block_1 += "," & reader.GetSqlInt32(15).ToString
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(16).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(17).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(18).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(19).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(20).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(21).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(22).Value) & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(23).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(24).ToString
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(25).Value) & "'"

            '###優先順位
            m30_data_block_RFCDL = 32
            ' The last test that matches wins. Example: lendingflg = 1 with lossflg = 1 gives 41,
            ' and a withdrawn copy (m30_remove above -1) gives 42 whatever the other flags are.
            ' Column 40 is m30_lendingflg, 28 is m30_unknownflg, 30 is m30_lossflg and 33 is m30_remove.
            If reader.GetSqlInt16(40).Value = 1 Then
                m30_data_block_RFCDL = 33
            End If
            If reader.GetSqlInt16(40).Value = 2 Then
                m30_data_block_RFCDL = 34
            End If
            If reader.GetSqlInt16(28).Value > 0 Then
                m30_data_block_RFCDL = 35
            End If
            If reader.GetSqlInt16(30).Value > 0 Then
                m30_data_block_RFCDL = 41
            End If
            If reader.GetSqlInt16(33).Value > -1 Then
                m30_data_block_RFCDL = 42
            End If

            ' The computed status code goes in the column position that follows column 25. Columns
            ' 26 to 28 then follow in their usual order.
            m30_data_block_1 += "," & m30_data_block_RFCDL.ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(26).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(27).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(28).ToString
            ' The unknown date and the loss date are sent only when their flags are above 0.
            ' Otherwise the literal NULL is sent, whatever date the row holds.
            If reader.GetSqlInt16(28).Value > 0 Then
                m30_data_block_1 += ",'" & reader.GetSqlDateTime(29).Value.ToString("yyyy/MM/dd") & "'"
            Else
                m30_data_block_1 += ",NULL"
            End If
            If reader.GetSqlInt16(30).Value > 0 Then
                m30_data_block_1 += ",'" & reader.GetSqlDateTime(31).Value.ToString("yyyy/MM/dd") & "'"
            Else
                m30_data_block_1 += ",NULL"
            End If
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(32).Value) & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(33).ToString
            m30_data_block_1 += ",'" & reader.GetSqlDateTime(34).Value.ToString("yyyy/MM/dd") & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(35).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(36).ToString
            m30_data_block_1 += ",'" & reader.GetSqlDateTime(37).Value.ToString("yyyy/MM/dd") & "'"
            m30_data_block_1 += ",'" & reader.GetSqlDateTime(38).Value.ToString("yyyy/MM/dd") & "'"
            m30_data_block_1 += ",'" & "2100/01/01" & "'"
            ' Column 41 comes directly after the fixed literal. Columns 39 and 40 are not sent as
            ' values; column 40 is used only to compute the status code.
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(41).Value) & "'"

            m30_data_block_1 += vbLf

        Else
            ' No row means the scan has passed the last pending code. The caller stops filling the
            ' block.
            res_f = False
        End If

        reader.Close()

        Sql_Cmd.Dispose()

        Return res_f

    End Function

    Private Function make_m30_data_block_Read1j23(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal m30_j23_code As Integer, _
                                                  ByVal m30_j23_ksno As String _
                                                  ) As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String

        Dim j23_l2 As String
        Dim j23_dy As String

        ' Only books with rows in all three of j23_book1, j23_book2 and j23_book4 are returned
        ' because of the joins. If none is found, no m23_book line is written, but the function
        ' still returns True and the record is sent.
        sql_msg = "SELECT j23_ksno_code,j23_isbn13,j23_bname,j23_bnamey,j23_bnamey2,j23_fname,j23_fnamey,j23_nname,j23_nnamey,j23_nname2,j23_nnamey2,j23_nname3,j23_nnamey3,j23_cnote,j23_cnotey,j23_keyword,j23_keywordy,j23_onamey,j23_note,j23_pname,j23_pnamey,j23_sname,j23_snamey,j23_pdate,j23_page,j23_size,j23_volume,j23_version,j23_ndc,j23_price,j23_rname,j23_rnamey,j23_rpage,j23_m15_code,j23_year,j23_pymd" & _
            " FROM j23_book1 JOIN j23_book2 ON j23_book1.j23_code = j23_book2.j23_code JOIN j23_book4 ON j23_book1.j23_code = j23_book4.j23_code WHERE j23_book1.j23_code=" & m30_j23_code.ToString

        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, SQL_Con)

        reader = Sql_Cmd.ExecuteReader()

        If reader.Read Then

            m30_data_block_1 += "m23_book" & vbTab
            ' The key and the first value use the KSNO passed in, not column 0 of this query.
            m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbTab
            m30_data_block_1 += "'" & SqlStrConv2(m30_j23_ksno) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(1).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(2).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(3).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(4).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(5).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(6).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(7).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(8).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(9).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(10).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(11).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(12).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(13).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(14).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(15).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(16).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(17).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(18).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(19).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(20).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(21).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(22).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(23).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(24).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(25).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(26).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(27).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(28).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(29).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(30).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(31).Value) & "'"
            m30_data_block_1 += "," & reader.GetSqlInt32(32).ToString
            m30_data_block_1 += "," & reader.GetSqlInt16(33).ToString

            '### 970306 Add

            j23_l2 = Text.RegularExpressions.Regex.Replace(StrConv(Mid(reader.GetSqlString(28).Value + "  ", 1, 1), VbStrConv.Narrow Or VbStrConv.Uppercase), "[^0-9A-Za-z]", " ")
            ' Column 28 is padded with two spaces and split into its first two characters. Each is
            ' converted to half-width uppercase, and anything but a letter or digit becomes a
            ' space. Example: "913.6" gives '9' and '1'; an empty value gives two spaces.
            m30_data_block_1 += ",'" & j23_l2 & "'"
            j23_l2 = Text.RegularExpressions.Regex.Replace(StrConv(Mid(reader.GetSqlString(28).Value + "  ", 2, 1), VbStrConv.Narrow Or VbStrConv.Uppercase), "[^0-9A-Za-z]", " ")
            m30_data_block_1 += ",'" & j23_l2 & "'"

            '### 970427 Add
            Try
                ' Column 34 is narrowed and stripped to digits only. Eight digits send the first
                ' four; any other non-empty result is sent as it stands and unquoted. An empty
                ' result or a NULL column sends NULL.
                j23_dy = Text.RegularExpressions.Regex.Replace(StrConv(reader.GetSqlString(34).Value, VbStrConv.Narrow), "[^0-9]", "")
                If j23_dy.Length = 8 Then
                    m30_data_block_1 += "," & Mid(j23_dy, 1, 4)
                ElseIf j23_dy.Length > 0 Then
                    m30_data_block_1 += "," & j23_dy
                Else
                    m30_data_block_1 += ",NULL"
                End If
            Catch ex As Exception
                m30_data_block_1 += ",NULL"
            End Try
            Try
                ' Column 35 with exactly eight digits is reshaped into slashes: "12345678" becomes
                ' '1234/56/78'. Any other value goes through CDate, and a failed parse or a NULL
                ' column falls into the catch and sends NULL.
                j23_dy = Text.RegularExpressions.Regex.Replace(StrConv(reader.GetSqlString(35).Value, VbStrConv.Narrow), "[^0-9]", "")
                If j23_dy.Length = 8 Then
                    m30_data_block_1 += ",'" & Mid(j23_dy, 1, 4) & "/" & Mid(j23_dy, 5, 2) & "/" & Mid(j23_dy, 7, 2) & "'"
                Else
                    m30_data_block_1 += ",'" & CDate(reader.GetSqlString(35).Value).ToString("yyyy/MM/dd") & "'"
                End If
            Catch ex As Exception
                m30_data_block_1 += ",NULL"
            End Try

            m30_data_block_1 += vbLf

        End If

        reader.Close()

        Sql_Cmd.Dispose()

        ' Always True, so a missing book row never stops the record from being sent.
        Return True

    End Function

    Private Function make_m30_data_block_Read1m20(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal m30_j23_code As Integer, _
                                                  ByVal m30_j23_ksno As String _
                                                  ) As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String

        ' The clear line is written even when no keyword rows follow, so a book whose keywords
        ' were all removed still sends this line.
        m30_data_block_1 += "m20_keyword_clear" & vbTab
        m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbLf


        ' Keyword rows are read without ORDER BY, so their order in the block is up to the
        ' database.
        sql_msg = "SELECT m20_j23_code,m20_name,m20_namey,m20_nameykey FROM m20_keyword WHERE m20_j23_code=" & m30_j23_code.ToString
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, SQL_Con)
        reader = Sql_Cmd.ExecuteReader()

        Do While reader.Read
            m30_data_block_1 += "m20_keyword" & vbTab
            m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbTab
            m30_data_block_1 += "'" & SqlStrConv2(m30_j23_ksno) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(1).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(2).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(3).Value) & "'"
            ' Each keyword line ends with the constant 1.
            m30_data_block_1 += ",1"
            m30_data_block_1 += vbLf

        Loop

        reader.Close()
        Sql_Cmd.Dispose()

        Return True

    End Function

    Private Function make_m30_data_block_Read1m24(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal m30_j23_code As Integer, _
                                                  ByVal m30_j23_ksno As String _
                                                  ) As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_line As Integer

        ' As with keywords, a clear line keyed by KSNO comes before the rows and is written even
        ' when there are none.
        m30_data_block_1 += "m24_bookwriter_clear" & vbTab
        m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbLf

        sql_msg = "SELECT m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_nameykey FROM m24_bookwriter WHERE m24_j23_code=" & m30_j23_code.ToString & " ORDER BY m24_line"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, SQL_Con)
        reader = Sql_Cmd.ExecuteReader()
        m30_line = 1

        Do While reader.Read
            m30_data_block_1 += "m24_bookwriter" & vbTab
            m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbTab
            m30_data_block_1 += "'" & SqlStrConv2(m30_j23_ksno) & "'"           '### changed 960706
            m30_data_block_1 += "," & m30_line.ToString               '### changed 960706
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(0).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(1).Value) & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(2).ToString
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(3).Value) & "'"
            m30_data_block_1 += vbLf

            m30_line += 1

        Loop

        reader.Close()
        Sql_Cmd.Dispose()

        Return True

    End Function

    Private Function make_m30_data_block_Read1m27(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal m30_j23_code As Integer, _
                                                  ByVal m30_j23_ksno As String _
                                                  ) As Boolean
        Dim Sql_Cmd As SqlClient.SqlCommand
        Dim reader As SqlClient.SqlDataReader

        Dim sql_msg As String
        Dim m30_line As Integer

        ' The item lines follow the writer layout: a clear line first, then rows in m27_line order
        ' renumbered from 1.
        m30_data_block_1 += "m27_item_clear" & vbTab
        m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbLf

        sql_msg = "SELECT m27_bname,m27_bnamey,m27_fname,m27_fnamey,m27_wname,m27_wnamey,m27_m36_code,m27_bnameykey,m27_fnameykey,m27_wnameykey FROM m27_item WHERE m27_j23_code=" & m30_j23_code.ToString & " ORDER BY m27_line"
        Sql_Cmd = New SqlClient.SqlCommand(sql_msg, SQL_Con)
        reader = Sql_Cmd.ExecuteReader()
        m30_line = 1

        Do While reader.Read
            m30_data_block_1 += "m27_item" & vbTab
            m30_data_block_1 += SqlStrConv2(m30_j23_ksno) & vbTab
            m30_data_block_1 += "'" & SqlStrConv2(m30_j23_ksno) & "'"          '### changed 960706
            m30_data_block_1 += "," & m30_line.ToString           '### changed 960706
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(0).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(1).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(2).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(3).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(4).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(5).Value) & "'"
            m30_data_block_1 += "," & reader.GetSqlInt16(6).ToString
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(7).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(8).Value) & "'"
            m30_data_block_1 += ",'" & SqlStrConv2(reader.GetSqlString(9).Value) & "'"
            m30_data_block_1 += vbLf

            m30_line += 1

        Loop

        reader.Close()
        Sql_Cmd.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Step 1 has no post field. The Boolean result comes from Server_Res_mxx, and the status code
    ''' is written into rs for the caller.
    ''' </summary>
    Public Function GetRRcv_m30(ByRef rs As Integer) As Boolean

        Dim StandBy As Integer
        Dim url_opt As String

        Dim dummy As String

        StandBy = 1             '　Standby
        url_opt = ""

        dummy = ""

        Return Server_Res_m30(Server_IO_m30(StandBy, url_opt, dummy, dummy), rs)

    End Function

    Private Function ResetRRcv_m30() As Boolean

        Dim NewDbSync As Integer
        Dim url_opt As String

        Dim rs As Integer
        Dim dummy As String

        ' Step 6 closes a code-list run. The status it receives goes into a local variable and is
        ' not used.
        NewDbSync = 6          '　送信終了
        url_opt = ""

        dummy = ""

        Return Server_Res_m30(Server_IO_m30(NewDbSync, url_opt, dummy, dummy), rs)

    End Function

    Private Function send_m30_code_block(ByVal resF As Integer) As Boolean

        Dim StandBy As Integer
        Dim url_opt As String
        Dim PostName As String

        StandBy = 4          '　未使用
        url_opt = "&RF=" & resF.ToString

        PostName = "M30C"

        ' Step 4 sends m30_code_block as field M30C, with RF in the URL. resF is passed ByVal, so
        ' the status written back by Server_Res_m30 only changes this local copy.
        Return Server_Res_m30(Server_IO_m30(StandBy, url_opt, PostName, m30_code_block), resF)

    End Function

    Private Function send_m30_code_blockD(ByVal resF As Integer) As Boolean

        Dim StandBy As Integer
        Dim url_opt As String
        Dim PostName As String

        StandBy = 9          '　未使用
        url_opt = ""

        PostName = "M30X"

        ' Step 9 posts the deletion list as field M30X without an RF option. The code-list and
        ' deletion steps share m30_code_block.
        Return Server_Res_m30(Server_IO_m30(StandBy, url_opt, PostName, m30_code_block), resF)

    End Function

    Private Function send_m30_data_block(ByVal resF As Integer) As Boolean

        Dim StandBy As Integer
        Dim url_opt As String
        Dim PostName As String

        StandBy = 2          '　データ送出
        url_opt = "&RF=" & resF.ToString

        PostName = "M30D"

        ' Step 2 posts the whole record block as field M30D, with RF in the URL.
        Return Server_Res_m30(Server_IO_m30(StandBy, url_opt, PostName, m30_data_block), resF)

    End Function

    Private Function send_m30_data_none(ByVal resF As Integer) As Boolean

        Dim StandBy As Integer
        Dim url_opt As String

        Dim str As String

        StandBy = 3          '　受信なし
        url_opt = ""

        str = ""

        ' PostName is empty here, so Server_IO_m30 appends no data field and step 3 sends only the
        ' login fields.
        Return Server_Res_m30(Server_IO_m30(StandBy, url_opt, str, str), resF)

    End Function

    ''' <summary>
    ''' The step number picks the endpoint: sync_uri_base.php in NET_syncUri is replaced by
    ''' sync_uri_base_m30_&lt;step&gt;.php. Example: step 2 targets
    ''' ..._m30_2.php?ID=&lt;db_m13_code&gt;&amp;RF=&lt;resF&gt;. Steps used here are 1, 2, 3, 4, 6
    ''' and 9.
    ''' </summary>
    Private Function Server_IO_m30(ByVal stp As Integer, _
                                   ByVal url_opt As String, _
                                   ByRef PostName As String, _
                                   ByRef PostStr As String _
                                   ) As String

        Dim url_str As String
        Dim post_str As String

        '指定された文字列（文字列1）を、別の文字列（文字列2）に置き換える 
        'source = Replace( string1, string2, string3, start, count, comparemode ) 
        '     string1: 置き換える前の文字列 
        '     string2: 置き換える対象の文字列 
        '     string3: string2に置き換える文字列 
        '     start: 検索を開始する文字列1内の位置 
        '     count: 置き換えを行う回数 
        '     comparemode: 大文字と小文字の区別方法

        url_str = Replace(NET_syncUri, sync_uri_base & ".php", sync_uri_base & "_m30_" & stp.ToString & ".php") & "?ID=" & db_m13_code & url_opt

        ' PW, SV and DB are URL-encoded. PC and IP are appended as they stand.
        post_str = "PW=" & System.Web.HttpUtility.UrlEncode(db_m13_password) & "&SV=" & System.Web.HttpUtility.UrlEncode(DB_Server) & "&DB=" & System.Web.HttpUtility.UrlEncode(DB_Name) & "&PC=" & Cl_NAME & "&IP=" & Cl_IP

        ' The data field is added only when a field name is given. Its value goes through
        ' SqlStrConv1 before it is appended.
        If PostName.Length > 0 Then
            post_str = post_str & "&" & PostName & "=" & SqlStrConv1(PostStr)
        End If

        Return Server_IO_application(url_str, post_str)

    End Function

    ''' <summary>
    ''' This passes straight through to Server_Res_mxx, which turns the response into a Boolean
    ''' result and writes the status code into rs.
    ''' </summary>
    Private Function Server_Res_m30(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Return Server_Res_mxx(RecvStr, rs)
    End Function

End Module
