''' <summary>
''' Synchronises the m31_bookshelf table with a remote server over HTTP, one step per call to
''' DBSyncGo_m31, which DBSync_m31 repeats with a pause until a step reports no more work. Each step
''' first asks the server for a status code and caps pending flags at 1. It then runs one of three
''' phases. The code-list phase is driven by m31_code_list_send_mode: it marks all rows pending,
''' sends the lowest and highest composite keys, then pages all keys past the cursor
''' m05_m31_code_last, and finally resets the server side. The data phase sends pending rows in
''' size-limited blocks and lowers their flags. The deletion phase runs when the force level is 3 or
''' more and sends and clears the delete records. The cursor, the mode, the force level and the
''' db_m31_codes arrays are module state shared between these steps, so each step depends on what
''' the one before it left behind.
''' </summary>
Module ZenviVex_Lib3_m31
    ''' <summary>
    ''' Cursor of the last composite key sent in the current key listing; -1 lies below every key,
    ''' so the listing restarts from the first row.
    ''' </summary>
    Private m05_m31_code_last As Long = -1
    ''' <summary>
    ''' 0 until the code-list phase has been entered in this run; it is set to 1 there so the mode
    ''' restart at 5 happens only once per run.
    ''' </summary>
    Dim resF_m31_old As Integer = 0
    ''' <summary>
    ''' Force level given by the caller: 1 skips marking rows pending, 1 and 2 force the code-list
    ''' phase, and 3 or more selects the deletion phase.
    ''' </summary>
    Dim resF_m31_Force As Integer = 0

    Public Sub DBSync_m31(ByVal GoForce As Integer)
        ' A run starts only when NET_syncFlg is 0; otherwise only the "not run" status is
        ' reported.
        If (NET_syncFlg = 0) Then
            resF_m31_Force = GoForce
            resF_m31_old = 0
            Reset_m31_control_list_cd()
            ' VB array bounds are inclusive, so each array holds SyncCount_m31_data+1 code pairs,
            ' which is enough for a full data batch.
            db_m31_codes_m05 = New Integer(SyncCount_m31_data) {}
            db_m31_codes_m31 = New Integer(SyncCount_m31_data) {}
            ' Folds the two code columns into one sortable key; with a shift of 1000, codes 3 and
            ' 7 give 3007. Every paging query and the cursor use this value.
            db_m05_m31_cast_str = "( CAST(m31_m05_code AS INT)*" + db_m31_code_shift.ToString + " + CAST(m31_code AS INT) )"
            db_del_m05_m31_cast_str = "( CAST(del_m31_m05_code AS INT)*" + db_m31_code_shift.ToString + " + CAST(del_m31_code AS INT) )"
            Status_m31_run()

            ' A step returns 0 only when it sent nothing, so the loop ends once the current phase
            ' has run dry or when SyncMeCheckOff asks it to stop.
            While (DBSyncGo_m31() > 0)
                System.Threading.Thread.Sleep(TimeDBSync_m31)
                If SyncMeCheckOff() = True Then Exit While
            End While
            Status_m31_fin()
        Else
            Status_m31_non()
        End If

    End Sub

    ''' <summary>
    ''' Code-list phase state: counts down from 5 (UP, BF, AF, LP, final reset) and stays 0 outside
    ''' that phase.
    ''' </summary>
    Private m31_code_list_send_mode As Integer = 0

    '同期(送信確認、同期、結果受信) 1項目同期
    Private Function DBSyncGo_m31() As Integer
        Dim rs As Integer
        Dim rc As Integer = 0

        ' A false result means the server refused the step; rs then carries the reason, which only
        ' test mode shows.
        If (GetRRcv_m31(rs)) Then
            ' Runs before every step so that each pending row has a flag of exactly 1.
            m31_data_sync_to1()

            If (resF_m31_Force < 3) Then

                ' The code-list phase is entered when the server answers 1, when a force level is
                ' set, or when an earlier step left the phase unfinished.
                If (rs = 1 Or resF_m31_Force > 0 Or m31_code_list_send_mode > 0) Then
                    If (resF_m31_old = 0) Then
                        m31_code_list_send_mode = 5
                        Reset_m31_control_list_cd()
                        If (resF_m31_Force <> 1) Then
                            m31_data_sync_Set()
                        End If
                        resF_m31_old = 1
                    End If
                    ' Only one sub-step runs per call, and each handler lowers mode itself, so a
                    ' failed send leaves mode unchanged and the same sub-step is retried on the
                    ' next call.
                    Select Case (m31_code_list_send_mode)
                        Case 1 '送信モード 確認済コードの準備
                            ResetRRcv_m31()
                            m31_code_list_send_mode -= 1
                            ' Force is cleared after the listing, so later steps of the same run
                            ' go to the data phase unless the server answers 1 again.
                            ResetNewDbSync_m31(resF_m31_Force)
                            resF_m31_Force = 0
                        Case 2 '送信モード 取引先コードリスト
                            send_m31_code_block_LP(m31_code_list_send_mode, rs)
                        Case 3 '送信モード 追加期間
                            send_m31_code_block_AF(m31_code_list_send_mode, rs)
                        Case 4 '送信モード ・・・
                            send_m31_code_block_BF(m31_code_list_send_mode, rs)
                        Case 5 '送信モード UTIME
                            send_m31_code_block_UP(m31_code_list_send_mode, rs)
                        Case Else
                            m31_code_list_send_mode = 0
                    End Select
                    ' Returning 1 keeps the outer loop running until the phase is done.
                    rc = 1
                Else
                    rc = send_m31_data_block_LP(rs)
                End If
            Else
                rc = send_m31_code_block_DL(rs)
            End If
            SyncTimeSet()
        Else
            If (vars.test_on8 And rs = -1) Then MsgBox("認証エラー")
            If (vars.test_on8 And rs = 8) Then MsgBox("今、同期中")
            If (vars.test_on8 And rs = 9) Then MsgBox("通信エラー？")
        End If
        Return rc
    End Function

    '同期処理の管理 対象がないデータの送信
    Private Sub send_m31_code_block_LP(ByRef mode As Integer, ByVal resF As Integer)
        Dim ov_db As Long
        Dim ov_db_str As String
        Dim readed_count As Integer = 0
        m31_code_block = ""
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            conSl.Open()
            Dim SQLstr As String = "SELECT TOP " + SyncCount_m31_code.ToString + " " + db_m05_m31_cast_str + " FROM m31_bookshelf WHERE (" + db_m05_m31_cast_str + ")>" + m05_m31_code_last.ToString + " ORDER BY " + db_m05_m31_cast_str
            Dim sqlCom As New SqlClient.SqlCommand(SQLstr, conSl)
            Dim reader21 As SqlClient.SqlDataReader
            reader21 = sqlCom.ExecuteReader()
            ov_db_str = ""
            While reader21.Read()
                ov_db = reader21.GetSqlInt32(0).Value
                If (readed_count = 0) Then
                    m31_code_block += ov_db.ToString
                Else
                    m31_code_block += "," + ov_db.ToString
                End If
                ' Checked after appending, so the block may end up one key longer than
                ' SyncBolckSize.
                If (SyncBolckSize < m31_code_block.Length) Then Exit While
                readed_count += 1
                If (vars.test_on7 = False) Then
                    ' Outside test mode, pauses 50 ms every 100 rows while reading.
                    If ((readed_count Mod 100) = 0) Then System.Threading.Thread.Sleep(50)
                End If
            End While
            reader21.Close()
            sqlCom.Dispose()
            conSl.Close()
        Catch s As Exception
            Exit Sub
        Finally
            conSl.Dispose()
        End Try
        ' The cursor advances only after the server accepts the batch. An empty read means every
        ' key has been listed, so mode drops to the final reset.
        If (readed_count > 0) Then
            If (send_m31_code_block(resF) = False) Then
                Exit Sub
            End If
            m05_m31_code_last = ov_db
        Else
            mode -= 1
        End If
    End Sub
    '同期処理の管理 データがない場合と全体の場合
    Private Sub send_m31_code_block_AF(ByRef mode As Integer, ByVal resF As Integer)
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        Dim SQLstr As String = "SELECT TOP 1 " + db_m05_m31_cast_str + " FROM m31_bookshelf ORDER BY " + db_m05_m31_cast_str + " DESC"
        Dim sqlCom As New SqlClient.SqlCommand(SQLstr, conSl)
        Dim reader22 As SqlClient.SqlDataReader
        Dim ov_db As Long
        reader22 = sqlCom.ExecuteReader()
        If (reader22.Read()) Then
            ov_db = reader22.GetSqlInt32(0).Value
        Else
            ov_db = -1
        End If
        reader22.Close()
        sqlCom.Dispose()
        conSl.Close()
        If (ov_db >= 0) Then
            m31_code_block = "AF," + ov_db.ToString
            If (send_m31_code_block(resF) = False) Then
                Exit Sub
            End If
        Else
            m31_code_block = "ALL"
            If (send_m31_code_block(resF) = False) Then
                Exit Sub
            End If
        End If
        mode -= 1
    End Sub
    '同期処理の管理 全体の場合
    Private Sub send_m31_code_block_BF(ByRef mode As Integer, ByVal resF As Integer)
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        Dim SQLstr As String = "SELECT TOP 1 " + db_m05_m31_cast_str + " FROM m31_bookshelf ORDER BY " + db_m05_m31_cast_str
        Dim sqlCom As New SqlClient.SqlCommand(SQLstr, conSl)
        Dim reader22 As SqlClient.SqlDataReader
        Dim ov_db As Long
        reader22 = sqlCom.ExecuteReader()
        If (reader22.Read()) Then
            ov_db = reader22.GetSqlInt32(0).Value
        Else
            ov_db = -1
        End If
        reader22.Close()
        sqlCom.Dispose()
        conSl.Close()
        If (ov_db >= 0) Then
            m31_code_block = "BF," + ov_db.ToString
            If (send_m31_code_block(resF) = False) Then
                Exit Sub
            End If
        Else
            m31_code_block = "ALL"
            If (send_m31_code_block(resF) = False) Then
                Exit Sub
            End If
        End If
        mode -= 1
    End Sub

    '同期処理の管理 最終処理
    Private Sub send_m31_code_block_UP(ByRef mode As Integer, ByVal resF As Integer)
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        ' Unless force is 1, marks every row pending for the data phase.
        Dim SQLstr As String = "UPDATE m31_bookshelf SET m31_syncflg=1"
        Dim sqlCom As New SqlClient.SqlCommand(SQLstr, conSl)
        If (resF_m31_Force <> 1) Then sqlCom.ExecuteNonQuery()
        sqlCom.Dispose()
        conSl.Close()
        mode -= 1
    End Sub
    '完了コード抽出処理
    Private Function send_m31_code_block_DL(ByVal resF As Integer) As Integer
        Dim ov_db_str As String
        Dim readed_count As Integer = 0
        db_m31_codes_n = 0
        m31_code_block = ""
        Try
            Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
            conSl.Open()
            Dim SQLstr As String
            SQLstr = "DELETE FROM del_m31_bookshelf WHERE EXISTS ( SELECT 1 FROM m31_bookshelf WHERE m31_bookshelf.m31_m05_code=del_m31_bookshelf.del_m31_m05_code AND m31_bookshelf.m31_code=del_m31_bookshelf.del_m31_code)"

            Dim sqlCom As New SqlClient.SqlCommand(SQLstr, conSl)
            sqlCom.ExecuteNonQuery()
            sqlCom.Dispose()
            ' The cursor is not advanced here; sent records are deleted instead, so the next batch
            ' reads the rows that follow.
            SQLstr = "SELECT TOP " + SyncCount_m31_code.ToString + " " + db_del_m05_m31_cast_str + ",del_m31_m05_code,del_m31_code FROM del_m31_bookshelf WHERE (" + db_del_m05_m31_cast_str + ")>" + m05_m31_code_last.ToString + " ORDER BY " + db_del_m05_m31_cast_str
            sqlCom = New SqlClient.SqlCommand(SQLstr, conSl)
            Dim reader21 As SqlClient.SqlDataReader
            reader21 = sqlCom.ExecuteReader()
            ov_db_str = ""
            While reader21.Read()
                Dim ov_db As Long = reader21.GetSqlInt32(0).Value
                If (readed_count = 0) Then
                    m31_code_block += ov_db.ToString
                Else
                    m31_code_block += "," + ov_db.ToString
                End If
                ' The overflowing key is already in the sent block but its pair is not stored, so
                ' that record survives and is sent again in the next batch.
                If (SyncBolckSize < m31_code_block.Length) Then Exit While
                readed_count += 1
                db_m31_codes_m05(db_m31_codes_n) = reader21.GetSqlInt16(1).Value
                db_m31_codes_m31(db_m31_codes_n) = reader21.GetSqlInt16(2).Value
                db_m31_codes_n += 1
                If (vars.test_on7 = False) Then
                    If ((readed_count Mod 100) = 0) Then System.Threading.Thread.Sleep(50)
                End If
            End While
            reader21.Close()
            sqlCom.Dispose()
            conSl.Close()
        Catch s As Exception

        End Try
        If (readed_count > 0) Then
            ' If sending fails, the records are kept and the same batch goes out again on the next
            ' step.
            If (send_m31_code_blockD(resF)) Then
                reset_m31_data_syncD()
            End If
        End If
        Return readed_count

    End Function

    Private Sub Reset_m31_control_list_cd()
        m05_m31_code_last = -1
    End Sub
    '送信完了した削除記録を消す処理
    Private Sub reset_m31_data_syncD()
        Dim sqlComL As SqlClient.SqlCommand
        Dim i As Integer
        Dim SQLstr As String

        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        For i = 0 To db_m31_codes_n - 1
            SQLstr = "DELETE FROM del_m31_bookshelf WHERE del_m31_m05_code=" + db_m31_codes_m05(i).ToString + " AND del_m31_code=" + db_m31_codes_m31(i).ToString
            sqlComL = New SqlClient.SqlCommand(SQLstr, conSl)
            sqlComL.ExecuteNonQuery()
            sqlComL.Dispose()
        Next i
        conSl.Close()

    End Sub
    '適正なデータ量を集計し送信する
    Private Function send_m31_data_block_LP(ByVal resF As Integer) As Integer
        Dim sqlComD As SqlClient.SqlCommand
        Dim readerD As SqlClient.SqlDataReader
        Dim ovflow_f As Boolean = False
        db_m31_codes_n = 0
        m31_data_block = ""
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        ' This block only disposes the connection; read errors reach the caller, while errors from
        ' the sends below are swallowed.
        Try
        conSl.Open()
        Dim SQLstr As String = "SELECT TOP " + SyncCount_m31_data.ToString + " m31_m05_code,m31_code,m31_name,m31_image," + db_m05_m31_cast_str + " FROM m31_bookshelf WHERE m31_syncflg>0 ORDER BY " + db_m05_m31_cast_str
        sqlComD = New SqlClient.SqlCommand(SQLstr, conSl)
        readerD = sqlComD.ExecuteReader()
        '参照フィールドは｛文字に関する拡張文字列変換処理｝を行い「'」で制御文字列を括る。また、改行の場合は「<<bR>>」にする。
        While (readerD.Read())
            Dim dataP As String = "m31_bookshelf" + vbTab + readerD.GetSqlInt16(0).ToString + "," + readerD.GetSqlInt16(1).ToString + vbTab + readerD.GetSqlInt16(0).ToString + "," + readerD.GetSqlInt16(1).ToString + ",'" + SqlStrConv2(readerD.GetSqlString(2).Value) + "'" + ",'" + SqlStrConv2(readerD.GetSqlString(3).Value) + "'" + vbLf
            If (SyncBolckSize < (m31_data_block.Length + dataP.Length)) Then Exit While
            m31_data_block += dataP
            db_m31_codes_m05(db_m31_codes_n) = readerD.GetSqlInt16(0).Value
            db_m31_codes_m31(db_m31_codes_n) = readerD.GetSqlInt16(1).Value
            db_m31_codes_n += 1
        End While
        readerD.Close()
        sqlComD.Dispose()
        conSl.Close()
        Finally
        conSl.Dispose()
        End Try
        Try
            If (db_m31_codes_n > 0) Then
                If (send_m31_data_block(resF)) Then
                    ' Flags are lowered only after the server accepts the block; otherwise the
                    ' same rows are read again on the next step.
                    reset_m31_data_sync()
                End If
            Else
                send_m31_data_none(resF)
            End If
        Catch s As Exception
        End Try
        Return db_m31_codes_n
    End Function

    Private Sub reset_m31_data_sync()
        Dim sqlComL As SqlClient.SqlCommand

        Dim i As Integer
        Dim SQLstr As String
        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        For i = 0 To db_m31_codes_n - 1
            ' Decrements the flag rather than zeroing it, so a row whose flag is above 1 at this
            ' point stays pending.
            SQLstr = "UPDATE m31_bookshelf SET m31_syncflg=m31_syncflg-1 WHERE m31_syncflg>0 AND m31_m05_code=" + db_m31_codes_m05(i).ToString + " AND m31_code=" + db_m31_codes_m31(i).ToString
            sqlComL = New SqlClient.SqlCommand(SQLstr, conSl)
            sqlComL.ExecuteNonQuery()
            sqlComL.Dispose()
        Next i
        conSl.Close()
    End Sub

    ''' <summary>
    ''' Caps pending flags at 1 so that one successful send takes a row out of the pending set.
    ''' </summary>
    Private Sub m31_data_sync_to1()
        Dim sqlComL As SqlClient.SqlCommand
        Dim SQLstr As String

        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        SQLstr = "UPDATE m31_bookshelf SET m31_syncflg=1 WHERE m31_syncflg>1"
        sqlComL = New SqlClient.SqlCommand(SQLstr, conSl)
        sqlComL.ExecuteNonQuery()
        sqlComL.Dispose()
        conSl.Close()

    End Sub
    ''' <summary>
    ''' Marks every row pending so the data phase resends the whole table.
    ''' </summary>
    Private Sub m31_data_sync_Set()
        Dim sqlComL As SqlClient.SqlCommand
        Dim SQLstr As String

        Dim conSl As New SqlClient.SqlConnection(DB_Sql_Cons)
        conSl.Open()
        SQLstr = "UPDATE m31_bookshelf SET m31_syncflg=1"
        sqlComL = New SqlClient.SqlCommand(SQLstr, conSl)
        sqlComL.ExecuteNonQuery()
        sqlComL.Dispose()
        conSl.Close()

    End Sub

    '以下データ送受信に関わるBASE処理

    Public Function GetRRcv_m31(ByRef rs As Integer) As Boolean
        Return Server_Res_m31(Server_IO_m31(1, "", "", ""), rs)
    End Function

    Private Function ResetRRcv_m31() As Boolean
        Dim dummy As Integer
        Return Server_Res_m31(Server_IO_m31(6, "", "", ""), dummy)
    End Function


    ''' <summary>
    ''' resF is passed by value, so a code written back by Server_Res_m31 is not seen by the caller.
    ''' </summary>
    Private Function send_m31_code_block(ByVal resF As Integer) As Boolean
        Return Server_Res_m31(Server_IO_m31(4, "&RF=" & resF.ToString, "M31C", m31_code_block), resF)
    End Function

    Private Function send_m31_code_blockD(ByVal resF As Integer) As Boolean
        Return Server_Res_m31(Server_IO_m31(9, "", "M31X", m31_code_block), resF)
    End Function

    Private Function send_m31_data_block(ByVal resF As Integer) As Boolean
        Return Server_Res_m31(Server_IO_m31(2, "&RF=" & resF.ToString, "M31D", m31_data_block), resF)
    End Function
    Private Function send_m31_data_none(ByVal resF As Integer) As Boolean
        Return Server_Res_m31(Server_IO_m31(3, "", "", ""), resF)
    End Function

    ''' <summary>
    ''' Selects the server script by step number: a base URL ending in "sync.php" becomes
    ''' "sync_m31_4.php?ID=…" plus url_opt. The password, server and database name are URL-encoded
    ''' in the body, and the optional block goes out as one named field after SqlStrConv1.
    ''' </summary>
    Private Function Server_IO_m31(ByVal stp As Integer, ByVal url_opt As String, ByRef PostName As String, ByRef PostStr As String) As String
        Dim urid As String = Replace(NET_syncUri, sync_uri_base + ".php", sync_uri_base + "_m31_" + stp.ToString + ".php") + "?ID=" + db_m13_code + url_opt
        Dim nvc As String = "PW=" + System.Web.HttpUtility.UrlEncode(db_m13_password) + "&SV=" + System.Web.HttpUtility.UrlEncode(DB_Server) + "&DB=" + System.Web.HttpUtility.UrlEncode(DB_Name) + "&PC=" + Cl_NAME + "&IP=" + Cl_IP
        If (PostName.Length > 0) Then
            nvc = nvc + "&" + PostName + "=" + SqlStrConv1(PostStr)
        End If
        Return Server_IO_application(urid, nvc)
    End Function

    Private Function Server_Res_m31(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Return Server_Res_mxx(RecvStr, rs)
    End Function

End Module
