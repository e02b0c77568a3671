' Keeps the m05_location table in step with a remote server over HTTP, doing one small step on
' each pass of a polling loop. DBSync_m05 calls DBSyncGo_m05 until a pass returns 0. Each pass
' first reads the server's request code, then takes one of three paths: a stepped code-list cycle,
' an upload of rows whose m05_syncflg is above zero, or, under force 3 or more, an upload of codes
' from del_m05_location. Module fields keep the cycle step and the list cursor between passes, so
' a step whose send fails runs again on the next pass.
Imports System.Data.SqlClient
Module ZenviVex_Lib3_m05
    Public Sub DBSync_m05(ByVal GoForce As Integer)
        ' While NET_syncFlg is set, the whole run is skipped and only the status is shown.
        If NET_syncFlg <> 0 Then
            Status_m05_non()
            Exit Sub
        End If

        ' The force level is kept in a field so that the later passes, and the mode-1 reset, can
        ' read it.
        resF_m05_Force = GoForce

        ' The array is resized to SyncCount_m05_data + 1 slots. It holds the codes of the last
        ' block sent, so they can be cleared locally after the server accepts them.
        ReDim db_m05_codes(SyncCount_m05_data)
        Status_m05_run()

        ' A pass returns 0 when it has nothing left to send, which ends the run. A code-list step
        ' always returns 1, so the loop continues until the cycle finishes and the data path runs
        ' dry.
        While DBSyncGo_m05() > 0
            System.Threading.Thread.Sleep(TimeDBSync_m05)
            If SyncMeCheckOff() Then Exit While
        End While

        Status_m05_fin()
    End Sub

    ''' <summary>
    ''' Cursor into the code list: the last code written to a block, or -1 when no block has been
    ''' sent yet in this cycle.
    ''' </summary>
    Private m05_code_last As Long = -1

    ''' <summary>
    ''' 1 once the current code-list cycle has been set up (mode 5, cursor reset, rows marked), so
    ''' setup is not repeated on later passes.
    ''' </summary>
    Private resF_m05_old As Integer = 0
    Private resF_m05_Force As Integer = 0
    ''' <summary>
    ''' Current step of the code-list cycle, from 5 down to 0; 0 means no cycle is running.
    ''' </summary>
    Private m05_code_list_send_mode As Integer = 0

    Private Function DBSyncGo_m05() As Integer
        Dim rc As Integer = 0

        Dim resF As Integer
        ' Only a successful exchange with the server does any work. On failure, the response code
        ' only drives the test-mode messages below.
        If GetRRcv_m05(resF) Then
            ' Any flag above 1 is reduced to 1 before sending. This way one successful upload,
            ' followed by the decrement in reset_m05_data_sync, clears the row.
            m05_data_sync_to1()
            ' A force of 3 or more skips both the code list and the data upload, and sends only
            ' deletions. Force is not cleared on that path, so deletions keep going until none
            ' remain.
            If resF_m05_Force < 3 Then
                ' A code-list cycle starts when the server asks for one (resF = 1) or when the
                ' caller forces it. Once running, it continues because the mode is above zero.
                If resF = 1 Or resF_m05_Force > 0 Or m05_code_list_send_mode > 0 Then
                    If resF_m05_old = 0 Then
                        m05_code_list_send_mode = 5
                        Reset_m05_control_list_cd()
                        If resF_m05_Force <> 1 Then m05_data_sync_Set()
                        resF_m05_old = 1
                    End If
                    ' Modes count down one per pass. Mode 5 marks every record unless force is 1, 4 sends the lowest
                    ' code, 3 sends the highest, 2 sends the code list in blocks, and 1 resets the
                    ' server request and leaves mode 0.
                    Select Case m05_code_list_send_mode
                        Case 1
                            ' The Boolean result is not checked, so the cycle ends even if the
                            ' reset call fails.
                            ResetRRcv_m05()
                            m05_code_list_send_mode -= 1
                            ' This is called before force is zeroed, so it receives the caller's
                            ' original force value.
                            ResetNewDbSync_m05(resF_m05_Force)
                            resF_m05_Force = 0
                            resF_m05_old = 0
                        Case 2
                            send_m05_code_block_LP(m05_code_list_send_mode, resF)
                        Case 3
                            send_m05_code_block_AF(m05_code_list_send_mode, resF)
                        Case 4
                            send_m05_code_block_BF(m05_code_list_send_mode, resF)
                        Case 5
                            send_m05_code_block_UP(m05_code_list_send_mode, resF)
                        Case Else
                            m05_code_list_send_mode = 0
                    End Select
                    rc = 1
                Else
                    ' With no cycle pending, the pass uploads changed rows. The returned row count
                    ' decides whether the loop goes on.
                    rc = send_m05_data_block_LP(resF)
                End If
            Else
                rc = send_m05_code_block_DL(resF)
            End If
            SyncTimeSet()
        Else
            If vars.test_on8 And resF = -1 Then MsgBox("認証エラー")
            If vars.test_on8 And resF = 8 Then MsgBox("今、同期中")
            If vars.test_on8 And resF = 9 Then MsgBox("通信エラー？")
        End If
        Return rc
    End Function

    Private Sub send_m05_code_block_LP(ByRef mode As Integer, ByVal resF As Integer)
        Dim bcnt As Integer = 0
        Dim code As Integer
        ' The cursor's value at entry is saved so that any failure can roll it back and the same
        ' block is rebuilt on the next pass.
        Dim code_start As Long = m05_code_last

        m05_code_block = ""
        Dim DB_Connect_m05 As SqlConnection = Nothing
        Try
            DB_Connect_m05 = New SqlConnection(DB_Sql_Cons)
            DB_Connect_m05.Open()
            Dim sql_string As String
            sql_string = "SELECT TOP " & SyncCount_m05_code.ToString &
                         " m05_code FROM m05_location WHERE m05_valid=0 AND m05_code>=" &
                         m05_code_last.ToString & " ORDER BY m05_code"
            Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
            Dim DB_Reader_m05 As SqlDataReader = DB_Command_m05.ExecuteReader()
            While DB_Reader_m05.Read
                ' The column is read as Int16, so codes fit in a 16-bit signed value.
                code = DB_Reader_m05.GetSqlInt16(0).Value
                If bcnt = 0 Then
                    m05_code_block += code.ToString
                Else
                    ' After the first code, each code is sent as its difference from the code
                    ' before it. For example, codes 3, 5, 9 with the cursor at -1 give "3,2,4" and
                    ' leave the cursor at 9.
                    m05_code_block += "," & (code - m05_code_last).ToString
                End If
                m05_code_last = code
                ' The size is checked after appending, so the row that overflows stays in the
                ' block and moves the cursor, but is not counted in bcnt.
                If SyncBolckSize < m05_code_block.Length Then Exit While
                bcnt += 1
                ' Unless test_on7 is set, the loop pauses 50 ms every 100 rows to ease the
                ' database load.
                If vars.test_on7 = False Then If bcnt Mod 100 = 0 Then System.Threading.Thread.Sleep(50)
            End While
            DB_Reader_m05.Close()
            DB_Command_m05.Dispose()
            DB_Connect_m05.Close()
        Catch ex As Exception
            ' On a query error the mode is left unchanged, so this step runs again on the next
            ' pass from the same cursor.
            m05_code_last = code_start
            Exit Sub
        Finally
            If DB_Connect_m05 IsNot Nothing Then DB_Connect_m05.Dispose()
        End Try

        ' After the first block, a block with one row holds only the repeated code from the
        ' previous block, so one row or none ends the list and moves to mode 1.
        If bcnt > 1 Or (bcnt = 1 And code_start < 0) Then
            ' If the send fails, the cursor is restored and the mode is kept, so the same block is
            ' sent again next time.
            If send_m05_code_block(resF) = False Then
                m05_code_last = code_start
                Exit Sub
            End If
        Else
            mode -= 1
        End If
    End Sub

    Private Sub send_m05_code_block_AF(ByRef mode As Integer, ByVal resF As Integer)
        Dim code As Integer

        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "SELECT TOP 1 m05_code FROM m05_location WHERE m05_valid=0 ORDER BY m05_code DESC"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        Dim DB_Reader_m05 As SqlDataReader = DB_Command_m05.ExecuteReader()
        If DB_Reader_m05.Read Then
            code = DB_Reader_m05.GetSqlInt16(0).Value
        Else
            code = -1
        End If
        DB_Reader_m05.Close()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()

        If code >= 0 Then
            ' The highest valid code is sent as "AF,<code>". When the table has no valid rows,
            ' "ALL" is sent instead. The mode only moves on after the server accepts the message.
            m05_code_block = "AF," & code.ToString
            If send_m05_code_block(resF) = False Then Exit Sub
        Else
            m05_code_block = "ALL"
            If send_m05_code_block(resF) = False Then Exit Sub
        End If

        mode -= 1
    End Sub

    Private Sub send_m05_code_block_BF(ByRef mode As Integer, ByVal resF As Integer)
        Dim code As Integer

        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "SELECT TOP 1 m05_code FROM m05_location WHERE m05_valid=0 ORDER BY m05_code"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        Dim DB_Reader_m05 As SqlDataReader = DB_Command_m05.ExecuteReader()
        If DB_Reader_m05.Read Then
            code = DB_Reader_m05.GetSqlInt16(0).Value
        Else
            code = -1
        End If
        DB_Reader_m05.Close()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()

        If code >= 0 Then
            ' Same as the AF step, but for the lowest valid code, sent with a "BF," prefix.
            m05_code_block = "BF," & code.ToString
            If send_m05_code_block(resF) = False Then Exit Sub
        Else
            m05_code_block = "ALL"
            If send_m05_code_block(resF) = False Then Exit Sub
        End If

        mode -= 1
    End Sub

    Private Sub send_m05_code_block_UP(ByRef mode As Integer, ByVal resF As Integer)
        ' Force 1 skips marking, which matches DBSyncGo_m05 skipping m05_data_sync_Set when force
        ' is 1.
        If resF_m05_Force = 1 Then
            mode -= 1
            Exit Sub
        End If
        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "UPDATE m05_location SET m05_syncflg=1"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        DB_Command_m05.ExecuteNonQuery()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()
        mode -= 1
    End Sub

    Private Function send_m05_code_block_DL(ByVal resF As Integer) As Integer
        Dim bcnt As Integer = 0
        Dim code As Integer

        m05_code_block = ""
        db_m05_codes_n = 0

        Try
            Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
            DB_Connect_m05.Open()
            Dim sql_string As String
            ' Codes that exist again in m05_location are removed from the deletion list first, so
            ' a code that was added back is not reported as deleted.
            sql_string = "DELETE FROM del_m05_location WHERE del_m05_code IN ( SELECT m05_code FROM m05_location)"
            Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
            DB_Command_m05.ExecuteNonQuery()
            DB_Command_m05.Dispose()
            sql_string = "SELECT TOP " & SyncCount_m05_code.ToString & " del_m05_code FROM del_m05_location"
            DB_Command_m05 = New SqlCommand(sql_string, DB_Connect_m05)
            Dim DB_Reader_m05 As SqlDataReader = DB_Command_m05.ExecuteReader()
            While DB_Reader_m05.Read
                code = DB_Reader_m05.GetSqlInt16(0).Value

                If bcnt = 0 Then
                    m05_code_block += code.ToString
                Else
                    ' Unlike the code list, deletion codes are sent as full values, not
                    ' differences.
                    m05_code_block += "," & code.ToString
                End If
                If SyncBolckSize < m05_code_block.Length Then Exit While
                bcnt += 1

                db_m05_codes(db_m05_codes_n) = code
                db_m05_codes_n += 1

                ' Codes are stored only after the size check, so only counted rows are deleted
                ' locally after a successful send.
                If vars.test_on7 = False Then If bcnt Mod 100 = 0 Then System.Threading.Thread.Sleep(50)
            End While
            DB_Reader_m05.Close()
            DB_Command_m05.Dispose()
            DB_Connect_m05.Close()
        Catch ex As Exception
        End Try

        If bcnt > 0 Then
            If send_m05_code_blockD(resF) Then
                reset_m05_data_syncD()
            End If
        End If

        ' A non-zero count keeps DBSync_m05 looping, whether or not the server accepted the block.
        Return bcnt
    End Function

    Private Sub Reset_m05_control_list_cd()
        m05_code_last = -1
    End Sub

    Private Sub reset_m05_data_syncD()
        Dim rml As Integer

        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()

        For rml = 0 To db_m05_codes_n - 1
            Dim sql_string As String
            ' Rows are deleted one statement at a time, over a single open connection.
            sql_string = "DELETE FROM del_m05_location WHERE del_m05_code=" & db_m05_codes(rml).ToString
            Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
            DB_Command_m05.ExecuteNonQuery()
            DB_Command_m05.Dispose()
        Next

        DB_Connect_m05.Close()
    End Sub

    Private Function send_m05_data_block_LP(ByVal resF As Integer) As Integer
        Dim lng As String
        Dim data_err As Boolean = False

        db_m05_codes_n = 0
        m05_data_block = ""
        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "SELECT TOP " & SyncCount_m05_data.ToString &
                     " m05_code,m05_name FROM m05_location WHERE m05_valid=0 AND m05_syncflg>0 ORDER BY m05_code"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        Dim DB_Reader_m05 As SqlDataReader = DB_Command_m05.ExecuteReader()
        While DB_Reader_m05.Read
            ' Each row becomes one line: the table name, a tab, the code, a tab, then
            ' "code,'name'" and a line feed. For example, code 12 with name A gives
            ' "m05_location<TAB>12<TAB>12,'A'<LF>".
            lng = "m05_location" & vbTab &
                  DB_Reader_m05.GetSqlInt16(0).ToString & vbTab &
                  DB_Reader_m05.GetSqlInt16(0).ToString & ",'" &
                  SqlStrConv2(DB_Reader_m05.GetSqlString(1).Value) & "'" &
                  vbLf
            ' The size is checked before appending, so the block never goes over SyncBolckSize. If
            ' the first row alone is too large, no rows are taken and the "none" call is made.
            If SyncBolckSize < (m05_data_block.Length + lng.Length) Then Exit While
            m05_data_block += lng
            db_m05_codes(db_m05_codes_n) = DB_Reader_m05.GetSqlInt16(0).Value
            db_m05_codes_n += 1
        End While
        DB_Reader_m05.Close()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()
        DB_Connect_m05.Dispose()

        Try
            If db_m05_codes_n > 0 Then
                If send_m05_data_block(resF) Then
                    ' Flags are lowered only after the server accepts the block. A rejected block
                    ' stays flagged and is sent again on the next pass.
                    reset_m05_data_sync()
                End If
            Else
                ' When no flagged rows remain, the server is told that the data step has nothing
                ' to send.
                send_m05_data_none(resF)
            End If
        Catch ex As Exception
        End Try

        ' Returning 0 here is the normal way the sync loop ends.
        Return db_m05_codes_n
    End Function

    Private Sub reset_m05_data_sync()
        Dim rml As Integer

        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        For rml = 0 To db_m05_codes_n - 1
            Dim sql_string As String
            ' Because each pass first reduces flags to 1, a row sent with flag 1 drops to 0 and
            ' leaves the next query's result.
            sql_string = "UPDATE m05_location SET m05_syncflg=m05_syncflg-1 WHERE m05_syncflg>0 AND m05_code=" &
                         db_m05_codes(rml).ToString
            Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
            DB_Command_m05.ExecuteNonQuery()
            DB_Command_m05.Dispose()
        Next
        DB_Connect_m05.Close()
    End Sub

    Private Sub m05_data_sync_to1()
        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "UPDATE m05_location SET m05_syncflg=1 WHERE m05_syncflg>1"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        DB_Command_m05.ExecuteNonQuery()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()
    End Sub

    Private Sub m05_data_sync_Set()
        Dim DB_Connect_m05 As New SqlConnection(DB_Sql_Cons)
        DB_Connect_m05.Open()
        Dim sql_string As String
        sql_string = "UPDATE m05_location SET m05_syncflg=1"
        Dim DB_Command_m05 As New SqlCommand(sql_string, DB_Connect_m05)
        DB_Command_m05.ExecuteNonQuery()
        DB_Command_m05.Dispose()
        DB_Connect_m05.Close()
    End Sub

    ' 通信関数

    Public Function GetRRcv_m05(ByRef rs As Integer) As Boolean ' 共用管理情報取得
        Return Server_Res_m05(Server_IO_m05(1, "", "", ""), rs)
    End Function

    Private Function ResetRRcv_m05() As Boolean ' 共用管理情報リセット
        Dim rs As Integer = 0
        Return Server_Res_m05(Server_IO_m05(6, "", "", ""), rs)
    End Function

    Private Function send_m05_code_block(ByVal resF As Integer) As Boolean ' レコード コード転送
        ' resF is passed by value, so the response code that Server_Res_m05 writes back is visible
        ' only inside this function.
        Return Server_Res_m05(Server_IO_m05(4, "&RF=" & resF.ToString, "M05C", m05_code_block), resF)
    End Function

    Private Function send_m05_code_blockD(ByVal resF As Integer) As Boolean ' レコード コード転送
        Return Server_Res_m05(Server_IO_m05(9, "&", "M05X", m05_code_block), resF)
    End Function

    Private Function send_m05_data_block(ByVal resF As Integer) As Boolean ' レコード データ転送
        Return Server_Res_m05(Server_IO_m05(2, "&RF=" & resF.ToString, "M05D", m05_data_block), resF)
    End Function

    Private Function send_m05_data_none(ByVal resF As Integer) As Boolean ' レコード データ転送
        Return Server_Res_m05(Server_IO_m05(3, "", "", ""), resF)
    End Function

    Private Function Server_IO_m05(ByVal stp As Integer, ByVal url_opt As String, ByRef PostName As String, ByRef PostStr As String) As String
        ' The step number picks the server script: "<base>.php" in NET_syncUri becomes
        ' "<base>_m05_<stp>.php". For example, step 4 gives "<base>_m05_4.php?ID=<m13
        ' code>&RF=<resF>".
        Dim url As String = Replace(NET_syncUri, sync_uri_base & ".php", sync_uri_base & "_m05_" & stp.ToString & ".php") &
                                "?ID=" & db_m13_code & url_opt
        ' Password, server and database name are URL-encoded. PC and IP are appended as they are.
        Dim PostingStr As String = "PW=" & System.Web.HttpUtility.UrlEncode(db_m13_password) &
                                   "&SV=" & System.Web.HttpUtility.UrlEncode(DB_Server) &
                                   "&DB=" & System.Web.HttpUtility.UrlEncode(DB_Name) &
                                   "&PC=" & Cl_NAME &
                                   "&IP=" & Cl_IP
        ' The optional payload field is added only when a name is given, and its value goes
        ' through SqlStrConv1.
        If PostName.Length > 0 Then PostingStr &= "&" & PostName & "=" & SqlStrConv1(PostStr)
        Return Server_IO_application(url, PostingStr)
    End Function

    Private Function Server_Res_m05(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        ' Returns whether the response counts as success, and writes the response code into rs.
        Return Server_Res_mxx(RecvStr, rs)
    End Function


End Module
