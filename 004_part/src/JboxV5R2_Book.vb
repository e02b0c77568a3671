' Shared SQL Server routines for lending, return and reservation records in the tables d01_lend,
' d02_return, d03_reserve and m30_collection, plus two ranking builders that fill work tables. The
' routines run text commands on the caller's open SqlConnection and dispose their commands after
' use. None of them opens or closes the connection or uses a transaction, so a failure part-way
' leaves the earlier statements applied. The return paths d01_ret, d01_frc, d01_npr, d01_unk and
' d01_los all go through d02_new_d01_code, which claims a fresh d02_return row with GetNext_d02,
' fills it and updates the item; d01_lend__return then links the lend row to the new code. The
' reservation routines recompute the per-title counters d03_order, d03_total, d03_keep and
' d03_validflg, and the j23_book5 rebuild recounts items per title.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Module JboxV5R2_Book

    ''' <summary>
    ''' Module-level scratch values shared by every caller of the module. BookReturn_d01_read fills
    ''' bf_d01_code, bf_m23_code, bf_j23_code, bf_m15_code and bf_m05_code from the first matching
    ''' lend row. When no row matches, only bf_d01_code is reset to 0 and the others keep whatever
    ''' an earlier read left, so they can only be relied on after a non-zero bf_d01_code.
    ''' </summary>
    Dim bf_d01_code As Long
    Dim bf_m23_code As String
    Dim bf_j23_code As Integer
    Dim bf_m15_code As Integer
    Dim bf_d02_day As String
    Dim bf_m05_code As Integer
    Dim bf_m05_code_mv As Integer

    '['---------------------------------------------------------------------）
    '['１）　予約処理  '

    '['NDCのカウント）

    Public Function Book_NDC_count(ByRef SQL_Con As SqlConnection) As Boolean
        Return BookNDC_count(SQL_Con)
    End Function
    '['予約番号の再設定（全体）
    Public Function BookTotal_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        ' Recounts d03_total and d03_keep for every title in one server-side batch. The callee
        ' returns True whenever its batch completes; a SQL error reaches the caller as a
        ' SqlException rather than as False.
        Return BookReserve_d03_total_remakeAll(SQL_Con)
    End Function
    '['予約番号の再設定（図書毎）
    Public Function BookTotal_remake(ByRef SQL_Con As SqlConnection, _
                                    ByVal i_j23_code As Integer, _
                                    ByVal i_m23_code As String) As Boolean
        ' The callee chooses the scope. An i_j23_code of 0 selects rows by d03_m23_code =
        ' i_m23_code. Any other value selects rows by d03_j23_code and ignores i_m23_code.
        Return BookReserve_d03_total_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function
    '['予約順番の再設定（全体）
    Public Function BookOrder_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        ' Renumbers d03_order to 1, 2, 3 and so on within each title that has valid, not-yet-lent
        ' reservations, across all titles at once. It returns True once the batch completes.
        Return BookReserve_d03_order_remakeAll(SQL_Con)
    End Function
    '['予約順番の再設定（図書毎）
    Public Function BookOrder_remake(ByRef SQL_Con As SqlConnection, _
                                    ByVal i_j23_code As Integer, _
                                    ByVal i_m23_code As String) As Boolean
        ' Uses the same scoping rule as BookTotal_remake: an i_j23_code of 0 means the rows are
        ' picked by i_m23_code.
        Return BookReserve_d03_order_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function
    '['予約有効フラグの再設定（全体）
    Public Function BookValidflg_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        ' Recomputes d03_validflg over the whole d03_reserve table. The callee passes a title code
        ' of 0 and an empty m23 code, and that combination adds no scope filter.
        Return BookReserve_d03_validflg_remakeAll(SQL_Con)
    End Function
    '['予約有効フラグの再設定（図書毎）
    Public Function BookValidflg_remake(ByRef SQL_Con As SqlConnection, _
                                    ByVal i_j23_code As Integer, _
                                    ByVal i_m23_code As String) As Boolean
        ' The scope here differs from the other per-title wrappers. An i_j23_code above 0 selects
        ' the title; otherwise a non-empty i_m23_code selects by m23 code; with neither, the whole
        ' table is updated. When i_j23_code is 0 or less, i_m23_code must not be Nothing, because
        ' its Length is read.
        Return BookReserve_d03_validflg_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function


    Public Function BookUserMakeRanking(ByRef SQL_Con As SqlConnection, _
                                        ByVal DateS As String, ByVal DateE As String, _
                                        ByVal m15_code As Integer, ByVal m07_code As String, _
                                        ByVal m01_code As Integer, ByVal m02_code As Integer) As Boolean
        ' Check_Make never changes, so the function returns True whenever BookUserRanking
        ' finishes. The ranking routine's own result is discarded, and any SqlException it raises
        ' passes straight through to the caller.
        Dim Check_Make As Boolean = True

        Call BookUserRanking(SQL_Con, DateS, DateE, m15_code, m07_code, m01_code, m02_code)


        Return Check_Make
    End Function

    ''' <summary>
    ''' Has the same True-on-completion contract as BookUserMakeRanking. Each of the four m30_*
    ''' arguments takes 0, 1 or any other value: 0 and 1 keep items on one side of the matching
    ''' flag, and any other value drops that filter, as decided in BookCollectRanking.
    ''' </summary>
    Public Function BookCollectMakeRanking(ByRef SQL_Con As SqlConnection, _
                                            ByVal DateS As String, ByVal DateE As String, _
                                            ByVal DateFu As Boolean, ByVal DateSu As String, ByVal DateEu As String, _
                                            ByVal m15_code As Integer, ByVal m07_code As String, _
                                            ByVal m01_code As Integer, ByVal m02_code As Integer, _
                                            ByVal m30_stopmode As Integer, _
                                            ByVal m30_unknownflg As Integer, _
                                            ByVal m30_lossflg As Integer, _
                                            ByVal m30_remove As Integer) As Boolean
        '')-------------------------------------------------------------------------------
        Dim Check_Make As Boolean = True
        '')-------------------------------------------------------------------------------
        Call BookCollectRanking(SQL_Con, DateS, DateE, DateFu, DateSu, DateEu, _
                                                m15_code, m07_code, m01_code, m02_code, _
                                                m30_stopmode, m30_unknownflg, m30_lossflg, m30_remove)

        '')-------------------------------------------------------------------------------
        Return Check_Make
    End Function

    ''' <summary>
    ''' Finds the open lend of item m30_code, meaning a valid d01_lend row whose d01_d02_code is 0
    ''' or negative, so no positive return code is linked yet. Only the first returned row is read,
    ''' in no stated order. Its columns go into the module fields, and the result is bf_d01_code,
    ''' which is 0 when nothing matched. The typed getters need the exact column types (bigint,
    ''' string, int, smallint, smallint), and a NULL in any read column makes .Value throw
    ''' SqlNullValueException.
    ''' </summary>
    Private Function BookReturn_d01_read(ByRef SQL_Con As SqlConnection, _
                                        ByVal m30_code As String) As Long
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader

        sSQL = "SELECT d01_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m05_code,d01_lendday,d01_d02_code " + _
               "FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 " + _
               "AND d01_m30_code=@m30_code"


        cmd = New SqlCommand(sSQL, SQL_Con)
        ' Nothing is replaced by an empty string because SqlClient treats a parameter whose value
        ' is Nothing as not supplied, and the command would then fail.
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        rd = cmd.ExecuteReader

        If rd.Read Then
            bf_d01_code = rd.GetSqlInt64(0).Value
            bf_m23_code = rd.GetSqlString(1).Value
            bf_j23_code = rd.GetSqlInt32(2).Value
            bf_m15_code = rd.GetSqlInt16(3).Value
            bf_m05_code = rd.GetSqlInt16(4).Value
        Else
            bf_d01_code = 0
        End If

        rd.Close()

        cmd.Dispose()

        Return bf_d01_code
    End Function
    ''' <summary>
    ''' Links lend row d01_code to return row d02_code and increments d01_syncflg. Both codes are
    ''' Long values formatted into the SQL text, not parameters. The function returns the d01_code
    ''' it was given, whether or not any row was updated.
    ''' </summary>
    Private Function BookReturn_d01_retrun(ByRef SQL_Con As SqlConnection, _
                                           ByVal d01_code As Long, _
                                           ByVal d02_code As Long) As Long
        Dim sSQL As String
        Dim cmd As SqlCommand

        sSQL = "UPDATE d01_lend SET " & _
                "d01_syncflg=d01_syncflg+1," &
                "d01_d02_code=" & d02_code.ToString & _
                " WHERE d01_code=" & d01_code.ToString


        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return d01_code
    End Function
    ''' <summary>
    ''' Returns d01_m22_code of the item's open lend (valid, with d01_d02_code 0 or negative), or an
    ''' empty string when there is none. If there are several open lends, whichever row the server
    ''' returns first wins.
    ''' </summary>
    Function d01_get_m22_code(ByRef SQL_Con As SqlConnection, _
                              ByVal w_m30_code As String) As String
        Dim m22_code As String = ""

        '┏------------------------------------◇
        '　貸出テーブルを読みます

        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader

        sSQL = "SELECT d01_m22_code FROM d01_lend WHERE d01_valid=0 AND d01_m30_code=@m30_code AND d01_d02_code<= 0"
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        rd = cmd.ExecuteReader

        If rd.Read Then
            m22_code = rd.GetSqlString(0).Value
        End If
        rd.Close()
        cmd.Dispose()
        Return m22_code
    End Function

    '┏------------------------------------------------------------------------
    Private Function BookReturn_d03_check(ByRef SQL_Con As SqlConnection, _
                                       ByVal j23_code As Integer) As Long
        ' Picks the reservation of title j23_code to serve next: the valid row with d03_d02_code 0
        ' or negative and the lowest d03_order. The query also selects d03_order and d03_total,
        ' but only column 0 is read. The result is that row's d03_code, or 0 when there is none.
        ' The final check also turns a negative code into 0, so callers only need to test for a
        ' value above 0.
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim d03_code As Long
        Dim rd As SqlDataReader
        '｜予約貸出待ちの番号を求めます----------------------------------
        sSQL = "SELECT d03_code,d03_order,d03_total" + _
                " FROM d03_reserve " + _
                "WHERE d03_d02_code<=0 AND d03_j23_code=" & j23_code.ToString + _
                " AND d03_valid=0 ORDER BY d03_order"

        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        If rd.Read Then
            d03_code = rd.GetSqlInt64(0).Value
        Else
            d03_code = 0
        End If
        rd.Close()
        cmd.Dispose()
        If d03_code < 0 Then d03_code = 0
        Return d03_code
    End Function
    '['予約データをセット）
    Private Function BookReturn_d03_set(ByRef SQL_Con As SqlConnection, _
                                        ByVal d03_code As Long, _
                                        ByVal j23_code As Integer, _
                                        ByVal d02_code As Long, _
                                        ByVal m05_code As Integer, _
                                        ByVal m05_code_mv As Integer) As Long
        ' Writes return code d02_code into reservation d03_code and increments d03_syncflg; only
        ' those two columns change. The function returns the d03_code it was given, even when no
        ' row matched.
        Dim sSQL As String
        Dim cmd As SqlCommand


        sSQL = "UPDATE d03_reserve SET " & _
                "d03_syncflg=d03_syncflg+1," &
                "d03_d02_code=" & d02_code.ToString & _
                " WHERE d03_code=" & d03_code.ToString


        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()

        cmd.Dispose()
        Return d03_code
    End Function

    '['予約データを読む)
    Private Function BookReserve_d03_get_j23_code(ByRef SQL_Con As SqlConnection, _
                                            ByVal i_d03_code As Long, _
                                            ByRef j23_code As Integer, _
                                            ByRef m22_code As String, _
                                            ByRef d03_order As Integer, _
                                            ByRef d03_total As Integer, _
                                            ByRef d03_d02_code As Long, _
                                            ByRef d03_d01_code As Long _
                                            ) As Boolean

        ' Reads one reservation by its code into the ByRef outputs. When the code is not found,
        ' only j23_code is set (to 0), and m22_code, d03_order, d03_total, d03_d02_code and
        ' d03_d01_code keep the caller's values. The result is always True, so callers must test
        ' j23_code, which the last step also clamps to 0 when negative. A NULL in any read column
        ' makes .Value throw.
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader


        sSQL = "SELECT d03_j23_code,d03_m22_code,d03_order,d03_total,d03_d02_code,d03_d01_code  FROM d03_reserve WHERE d03_code=" & i_d03_code.ToString
        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        If rd.Read Then
            j23_code = rd.GetSqlInt32(0).Value
            m22_code = rd.GetSqlString(1).Value

            d03_order = rd.GetSqlInt32(2).Value
            d03_total = rd.GetSqlInt32(3).Value

            d03_d02_code = rd.GetSqlInt64(4).Value
            d03_d01_code = rd.GetSqlInt64(5).Value

        Else
            j23_code = 0
        End If

        rd.Close()
        cmd.Dispose()
        If j23_code < 0 Then j23_code = 0


        Return True
    End Function

    ''' <summary>
    ''' Cancels reservation i_d03_code of title i_j23_code and refreshes the counters of the title's
    ''' other reservations. First d03_total is counted over the other valid, not-lent rows, then
    ''' d03_keep is counted. Both values are written only to rows that already hold a return code,
    ''' and the target is invalidated last. Example: target A plus B and C, all valid and not lent,
    ''' with only B holding a return code for one item. This gives total = 2 and keep = 1, and B is
    ''' updated before A gets d03_valid=1.
    ''' </summary>
    Private Function BookReserve_d03_cancel_d03_code(ByRef SQL_Con As SqlConnection, _
                                    ByVal i_d03_code As Long, _
                                    ByVal i_j23_code As Integer, _
                                    ByVal i_d02_code As Long _
                                    ) As Boolean
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        Dim bf_d03_total, bf_d03_keep As Integer

        ' COUNT(d03_total) counts only rows whose d03_total is not NULL, so a row with NULL in
        ' that column is left out of the new total.
        sSQL = "SELECT COUNT(d03_total) " +
               "FROM d03_reserve " +
               "WHERE d03_code<>" & i_d03_code.ToString +
                " AND d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=" & i_j23_code.ToString

        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        If rd.Read Then
            bf_d03_total = rd.GetSqlInt32(0).Value
        Else
            bf_d03_total = 0
        End If

        rd.Close()

        cmd.Dispose()
        '｜所蔵鍵の数を求めます----------------------------------
        sSQL = "SELECT COUNT(DISTINCT d03_m30_code) " +
                "FROM d03_reserve " +
                "WHERE d03_d02_code<>0 AND d03_d01_code=0 AND d03_valid=0 AND d03_code<>" & i_d03_code.ToString & " AND " +
                " d03_j23_code=" & i_j23_code.ToString
        ' Here d03_keep is the number of distinct items already set aside (d03_d02_code not 0) for
        ' the title's other valid reservations and not yet lent.
        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        If rd.Read Then
            bf_d03_keep = rd.GetSqlInt32(0).Value
        Else
            bf_d03_keep = 0
        End If

        rd.Close()

        cmd.Dispose()
        ' The WHERE clause does not exclude i_d03_code, so the target is also updated here if it
        ' holds a return code. The next statement marks it invalid anyway.
        sSQL = "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_total=" & bf_d03_total.ToString & _
        ",d03_keep=" & bf_d03_keep.ToString & _
        " WHERE d03_d02_code<>0 AND d03_d01_code=0 AND d03_valid=0 AND d03_j23_code=" & i_j23_code.ToString


        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        '｜キャンセル分を廃棄---------------------------------------
        sSQL = "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_valid=1 WHERE d03_code=" & i_d03_code.ToString
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True
    End Function

    '['所蔵数の再設定（図書毎）
    Function BookReserve_d03_keep_remake(ByRef SQL_Con As SqlConnection, _
                                            ByVal i_j23_code As Integer, _
                                            ByVal i_m23_code As String) As Boolean


        ' Picks the scope. An i_j23_code of 0 selects by d03_m23_code through @m23_code; any other
        ' value selects by title. Example: (0, "A1") gives d03_m23_code=@m23_code with @m23_code
        ' set to A1, and (57, anything) gives d03_j23_code=57.
        Dim J23_Con As String
        If i_j23_code = 0 Then
            J23_Con = "d03_m23_code=@m23_code"
        Else
            J23_Con = "d03_j23_code=" + i_j23_code.ToString
        End If

        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        Dim bf_d03_keep As Integer

        '｜所蔵鍵の数を求めます----------------------------------
        sSQL = "SELECT COUNT(DISTINCT d03_m30_code) " +
                "FROM d03_reserve " +
                "WHERE " & J23_Con & "  AND d03_ready=1"
        ' d03_keep becomes the number of distinct items (d03_m30_code) on rows with d03_ready=1 in
        ' scope, whatever their d03_valid. It is then written to every valid row in scope.
        ' Example: ready rows holding items X, X and Y give keep = 2. NULL item codes are not
        ' counted.
        cmd = New SqlCommand(sSQL, SQL_Con)
        ' @m23_code is added in both branches. When the title branch is used, the batch simply
        ' does not reference the parameter, which SQL Server accepts.
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        rd = cmd.ExecuteReader

        If rd.Read Then
            bf_d03_keep = rd.GetSqlInt32(0).Value
        Else
            bf_d03_keep = 0
        End If

        rd.Close()

        cmd.Dispose()

        '｜所蔵鍵の数を書き込み----------------------------------
        sSQL = "UPDATE d03_reserve SET d03_keep=" & bf_d03_keep.ToString _
                 & " WHERE d03_valid=0 AND " & J23_Con

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return True

    End Function

    '['予約トータル番号の再計算
    Function BookReserve_d03_total_remake(ByRef SQL_Con As SqlConnection, _
                                        ByVal i_j23_code As Integer, _
                                        ByVal i_m23_code As String) As Boolean

        ' Recounts d03_total for the scope in a single batch. A cursor over the one-row COUNT of
        ' valid, not-lent rows fetches the count, and every such row receives it. Example: three
        ' valid rows with d03_d01_code 0 each get d03_total = 3. The COUNT always yields one row,
        ' so the IF holds even for an empty scope, and the UPDATE then touches nothing.
        Dim J23_Con As String
        If i_j23_code = 0 Then
            J23_Con = "d03_m23_code=@m23_code"
        Else
            J23_Con = "d03_j23_code=" + i_j23_code.ToString
        End If

        Dim sSQL As String
        Dim cmd As SqlCommand


        ' The statements are separated only by vbCr, which T-SQL treats as whitespace, so each
        ' statement must stay complete on its own. STR() turns the count into padded text, which
        ' the server converts back to the numeric column on assignment.
        sSQL = "DECLARE @d03_total_w INTEGER" &
                vbCr & "DECLARE d03_code_cursor CURSOR FOR" &
                vbCr & "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND " + J23_Con &
                vbCr & "OPEN d03_code_cursor" &
                vbCr & "FETCH NEXT FROM d03_code_cursor" &
                vbCr & "INTO @d03_total_w" &
                vbCr & "IF @@FETCH_STATUS = 0" &
                vbCr & "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_total=STR(@d03_total_w)" &
                " WHERE d03_valid=0 AND d03_d01_code=0 AND " + J23_Con &
                vbCr & "CLOSE d03_code_cursor" &
                vbCr & "DEALLOCATE d03_code_cursor"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return True

    End Function
    '「全ての予約トータル番号の再計算」
    Private Function BookReserve_d03_total_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        ' Walks every title that has at least one valid, not-lent reservation. For each title it
        ' sets d03_total as BookReserve_d03_total_remake does. It then sets d03_keep on all
        ' not-lent rows of the title, valid or not, to the COUNT of rows with d03_ready=1; this
        ' counts rows, not distinct items as in BookReserve_d03_keep_remake. Titles whose
        ' reservations are all invalid are not visited, so their counters stay unchanged.
        Dim sSQL As String
        Dim cmd As SqlCommand

        sSQL = "DECLARE @j23_code_w  INTEGER" +
                vbCr + "DECLARE @d03_total_w INTEGER" +
                vbCr + "DECLARE @d03_keep_w  INTEGER" +
                vbCr + "DECLARE j23_code_cursor CURSOR FOR" +
                vbCr + "SELECT DISTINCT d03_j23_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0" +
                vbCr + "OPEN j23_code_cursor" +
                vbCr + "FETCH NEXT FROM j23_code_cursor" +
                vbCr + "INTO @j23_code_w" +
                vbCr + "WHILE @@FETCH_STATUS = 0" +
                vbCr + "BEGIN" +
                vbCr + "DECLARE d03_code_cursor CURSOR FOR" +
                vbCr + "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=STR(@j23_code_w)" +
                vbCr + "OPEN d03_code_cursor" +
                vbCr + "FETCH NEXT FROM d03_code_cursor" +
                vbCr + "INTO @d03_total_w" +
                vbCr + "IF @@FETCH_STATUS = 0" +
                vbCr + "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_total=STR(@d03_total_w) " +
                "WHERE d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=STR(@j23_code_w)" +
                vbCr + "CLOSE d03_code_cursor" +
                vbCr + "DEALLOCATE d03_code_cursor" +
                vbCr & "DECLARE d03_keep_cursor CURSOR FOR" &
                vbCr & "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_ready=1 AND d03_j23_code=STR(@j23_code_w)" &
                vbCr & "OPEN d03_keep_cursor" &
                vbCr & "FETCH NEXT FROM d03_keep_cursor" &
                vbCr & "INTO @d03_keep_w" &
                vbCr & "IF @@FETCH_STATUS = 0" &
                vbCr & "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_keep=STR(@d03_keep_w) WHERE d03_d01_code=0 AND d03_j23_code=STR(@j23_code_w)" &
                vbCr & "CLOSE d03_keep_cursor" &
                vbCr & "DEALLOCATE d03_keep_cursor" &
                vbCr + "FETCH NEXT FROM j23_code_cursor" +
                vbCr + "INTO @j23_code_w" +
                vbCr + "END" +
                vbCr + "CLOSE j23_code_cursor" +
                vbCr + "DEALLOCATE j23_code_cursor"


        ' The inner cursors are declared, closed and deallocated within each loop pass, because
        ' declaring a cursor whose name still exists fails on the next title.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return True

    End Function
    '['予約順番号の再計算)
    Function BookReserve_d03_order_remake(ByRef SQL_Con As SqlConnection, _
                                        ByVal i_j23_code As Integer, _
                                        ByVal i_m23_code As String) As Boolean

        ' Renumbers d03_order as 1, 2, 3 and so on over the valid, not-lent reservations in scope,
        ' keeping their current d03_order sequence. Example: orders 2, 5 and 9 become 1, 2 and 3.
        ' Rows with equal d03_order are numbered in whatever order the server returns them.
        ' Invalid and lent rows keep their old numbers.
        Dim sSQL As String
        Dim cmd As SqlCommand

        sSQL = "DECLARE @d03_order_w INTEGER" +
                vbCr + "DECLARE @d03_code_w  BIGINT" +
                vbCr + "SET @d03_order_w = 1" +
                vbCr + "DECLARE d03_code_cursor CURSOR FOR" +
                vbCr
        ' An i_j23_code of 0 selects the rows by d03_m23_code through @m23_code; any other value
        ' uses the title code directly in the text.
        If i_j23_code = 0 Then
            sSQL = sSQL + "SELECT d03_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_m23_code=@m23_code ORDER BY d03_order" + vbCr
        Else
            sSQL = sSQL + "SELECT d03_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=" & i_j23_code.ToString & " ORDER BY d03_order" + vbCr
        End If
        sSQL = sSQL + "SELECT d03_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=" & i_j23_code.ToString & " ORDER BY d03_order" + vbCr

        sSQL = sSQL + "OPEN d03_code_cursor" +
                vbCr + "FETCH NEXT FROM d03_code_cursor" +
                vbCr + "INTO @d03_code_w" +
                vbCr + "WHILE @@FETCH_STATUS = 0" +
                vbCr + "BEGIN" +
                vbCr + "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_order=STR(@d03_order_w) WHERE d03_code=STR(@d03_code_w)" +
                vbCr + "SET @d03_order_w = @d03_order_w + 1" +
                vbCr + "FETCH NEXT FROM d03_code_cursor" +
                vbCr + "INTO @d03_code_w" +
                vbCr + "END" +
                vbCr + "CLOSE d03_code_cursor" +
                vbCr + "DEALLOCATE d03_code_cursor"


        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True

    End Function
    ''' <summary>
    ''' Applies the renumbering of BookReserve_d03_order_remake to every title that has a valid,
    ''' not-lent reservation, and resets the counter to 1 at the start of each title. The inner
    ''' cursor is deallocated before the outer cursor's next FETCH because it is declared again on
    ''' every pass.
    ''' </summary>
    Private Function BookReserve_d03_order_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        Dim sSQL As String
        Dim cmd As SqlCommand

        sSQL = "DECLARE @j23_code_w  INTEGER" +
                vbCr + "DECLARE @d03_order_w INTEGER" +
                vbCr + "DECLARE @d03_code_w  BIGINT" +
                vbCr + "DECLARE j23_code_cursor CURSOR FOR" +
                vbCr + "SELECT DISTINCT d03_j23_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0" +
                vbCr + "OPEN j23_code_cursor" +
                vbCr + "FETCH NEXT FROM j23_code_cursor" +
                vbCr + "INTO @j23_code_w" +
                vbCr + "WHILE @@FETCH_STATUS = 0" +
                vbCr + "BEGIN" +
                vbCr + "SET @d03_order_w = 1" +
                vbCr + "DECLARE d03_code_cursor CURSOR FOR" +
                vbCr + "SELECT d03_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_j23_code=STR(@j23_code_w) ORDER BY d03_order" +
                vbCr + "OPEN d03_code_cursor" +
                vbCr + "FETCH NEXT FROM d03_code_cursor" +
                vbCr + "INTO @d03_code_w" +
                vbCr + "WHILE @@FETCH_STATUS = 0" +
                vbCr + "BEGIN" +
                vbCr + "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_order=STR(@d03_order_w) WHERE d03_code=STR(@d03_code_w)" +
                vbCr + "SET @d03_order_w = @d03_order_w + 1" +
                vbCr + "FETCH NEXT FROM d03_code_cursor" +
                vbCr + "INTO @d03_code_w" +
                vbCr + "END" +
                vbCr + "CLOSE d03_code_cursor" +
                vbCr + "DEALLOCATE d03_code_cursor" +
                vbCr + "FETCH NEXT FROM j23_code_cursor" +
                vbCr + "INTO @j23_code_w" +
                vbCr + "END" +
                vbCr + "CLOSE j23_code_cursor" +
                vbCr + "DEALLOCATE j23_code_cursor"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return True

    End Function
    '「予約有効フラッグの再計算」
    Private Function BookReserve_d03_validflg_remake(ByRef SQL_Con As SqlConnection, _
                                    ByVal i_j23_code As Integer, _
                                    ByVal i_m23_code As String) As Boolean

        ' Sets d03_validflg on valid, not-lent rows from d03_order, d03_keep and d03_validday. The
        ' first UPDATE sets the flag to 0 where the row lies beyond d03_keep or d03_validday is
        ' today or later. The second sets it to 1 where d03_order is within d03_keep and
        ' d03_validday is before today. Example: with keep 2 and validday yesterday, order 1 gets
        ' 1 and order 3 gets 0.
        Dim sSQL As String
        Dim sSQL2 As String
        Dim cmd As SqlCommand

        ' The two conditions are exact opposites, so each row ends in exactly one state. A NULL in
        ' d03_order, d03_keep or d03_validday makes both conditions unknown, and such rows keep
        ' their current flag. Today's date is embedded as text at midnight, so the comparison is
        ' by whole day.
        sSQL = "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_validflg=0 " +
        "WHERE d03_valid=0 AND d03_d01_code=0 AND d03_validflg>0 " +
        "AND ( d03_order> d03_keep OR  d03_validday>='" & Today.ToString("yyyy/MM/dd 00:00:00") & "')"
        sSQL2 = "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_validflg=1 " +
        "WHERE d03_valid=0 AND d03_d01_code=0 AND d03_validflg=0 " +
        "AND ( d03_order<=d03_keep AND d03_validday< '" & Today.ToString("yyyy/MM/dd 00:00:00") & "')"

        ' The scope filter is appended to both statements alike, so they always cover the same
        ' rows.
        If i_j23_code > 0 Then
            sSQL = sSQL & " AND d03_j23_code=" & i_j23_code.ToString
            sSQL2 = sSQL2 & " AND d03_j23_code=" & i_j23_code.ToString
        ElseIf i_m23_code.Length > 0 Then
            sSQL = sSQL & " AND d03_m23_code=@m23_code"
            sSQL2 = sSQL2 & " AND d03_m23_code=@m23_code"
        End If

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        cmd = New SqlCommand(sSQL2, SQL_Con)
        cmd.Parameters.AddWithValue("@m23_code", If(i_m23_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return True

    End Function
    ''' <summary>
    ''' Runs the flag recalculation with no scope, which means the whole d03_reserve table, and
    ''' always returns True.
    ''' </summary>
    Private Function BookReserve_d03_validflg_remakeAll(ByRef SQL_Con As SqlConnection) As Boolean
        Call BookReserve_d03_validflg_remake(SQL_Con, 0, "")

        Return True

    End Function
    '['新しいd03コードを作る）

    Function Make_d03_code(ByRef SQL_Con As SqlConnection) As Long
        ' Allocates a new reservation code in one batch. The new code is MAX(d03_code) plus 1, or
        ' 1 for an empty table. It is inserted at once as a placeholder row with d03_valid=1,
        ' d03_order=9999 and d03_syncflg=-1, and the final SELECT returns it. Example: a highest
        ' code of 120 gives a new row 121 and the result 121. While d03_valid stays 1, the
        ' d03_valid=0 filters elsewhere ignore the row.
        Dim w_d03_code As Long
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        sSQL = "DECLARE @d03_code_w  BIGINT" +
                vbCr + "SET @d03_code_w = 1" +
                vbCr + "DECLARE d03_reserve_cursor1 CURSOR FOR" +
                vbCr + "SELECT ISNULL(MAX(d03_code),0) FROM d03_reserve" +
                vbCr + "OPEN d03_reserve_cursor1" +
                vbCr + "FETCH NEXT FROM d03_reserve_cursor1" +
                vbCr + "INTO @d03_code_w" +
                vbCr + "SET @d03_code_w = @d03_code_w + 1" +
                vbCr + "CLOSE d03_reserve_cursor1" +
                vbCr + "DEALLOCATE d03_reserve_cursor1" +
                vbCr + "INSERT INTO d03_reserve (d03_code,d03_valid,d03_order,d03_syncflg)" &
                "VALUES(@d03_code_w,1,9999,-1)" +
                vbCr + "SELECT @d03_code_w"

        cmd = New SqlCommand(sSQL, SQL_Con)
        ' The cursor's FETCH uses INTO and the INSERT returns no rows, so the only result set the
        ' reader sees comes from the final SELECT. The result is 0 only if that set is empty.
        rd = cmd.ExecuteReader

        If rd.Read Then
            w_d03_code = rd.GetSqlInt64(0).Value
        Else
            w_d03_code = 0
        End If

        rd.Close()
        cmd.Dispose()
        Return w_d03_code

    End Function

    ''' <summary>
    ''' Marks item m30_code as not lent and copies d02_returnday of return row d02_code into
    ''' m30_returnday through a subquery. If that return row does not exist, the subquery yields
    ''' NULL and m30_returnday becomes NULL. The function returns the item code it was given.
    ''' </summary>
    Private Function BookReturn_m30_lendingflg_Off(ByRef SQL_Con As SqlConnection, _
                   ByVal m30_code As String, _
                   ByVal j23_code As Integer, _
                   ByVal d02_code As Long) As String
        '--------------------------------------------------------
        Dim sSQL As String
        Dim cmd As SqlCommand

        '[フラッグのオフ]
        sSQL = "UPDATE m30_collection SET " & _
               "m30_syncflg=m30_syncflg+1," & _
               "m30_lendingflg=0," + _
               "m30_returnday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " +
               "WHERE m30_code =@m30_code"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        cmd.ExecuteNonQuery()

        cmd.Dispose()

        Return m30_code

    End Function

    ''' <summary>
    ''' Works like BookReturn_m30_lendingflg_Off but also sets m30_unknownflg=1 and stores m22_code
    ''' on the item. The return day still goes to m30_returnday.
    ''' </summary>
    Private Function BookReturn_m30_unknownflg_On(ByRef SQL_Con As SqlConnection, _
                                                  ByVal m30_code As String, _
                                                  ByVal j23_code As Integer, _
                                                  ByVal d02_code As Long, _
                                                  ByVal m22_code As String) As String
        '--------------------------------------------------------
        Dim sSQL As String
        Dim cmd As SqlCommand

        '[フラッグのオン]
        sSQL = "UPDATE m30_collection SET " & _
               "m30_syncflg=m30_syncflg+1," & _
               "m30_lendingflg=0," + _
               "m30_unknownflg=1," + _
               "m30_m22_code=@m22_code," +
               "m30_returnday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " +
               "WHERE m30_code =@m30_code"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return m30_code


    End Function
    ''' <summary>
    ''' Follows the same pattern with m30_lossflg=1. The return row's day goes to m30_lossday, and
    ''' m30_returnday is left unchanged.
    ''' </summary>
    Private Function BookReturn_m30_lossflg_On(ByRef SQL_Con As SqlConnection, _
                                               ByVal m30_code As String, _
                                               ByVal j23_code As Integer, _
                                                ByVal d02_code As Long, _
                                               ByVal m22_code As String) As String
        '--------------------------------------------------------
        Dim sSQL As String
        Dim cmd As SqlCommand

        '[フラッグのオン]
        sSQL = "UPDATE m30_collection SET " & _
           "m30_syncflg=m30_syncflg+1," & _
           "m30_lendingflg=0," + _
           "m30_lossflg=1," + _
           "m30_m22_code=@m22_code," +
           "m30_lossday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " +
           "WHERE m30_code =@m30_code"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Return m30_code


    End Function

    '['NDCのカウント）
    Private Function BookNDC_count(ByRef SQL_Con As SqlConnection) As Boolean


        Return True

    End Function

    ''' <summary>
    ''' Rebuilds w02w_user_ranking with seven commands: one batch that clears the table, inserts a
    ''' row per qualifying user and fills two totals, followed by six ranking passes. rank1_value is
    ''' the user's number of matching valid lends, and rank2_value is the sum of j23_rpage over
    ''' those lends, with NULL pages counted as 0. A rank is 1 plus the number of rows with a
    ''' strictly greater value, so values 10, 7, 7 and 3 rank 1, 2, 2 and 4.
    ''' </summary>
    Private Function BookUserRanking(ByRef SQL_Con As SqlConnection, _
                                        ByVal DateS As String, ByVal DateE As String, _
                                        ByVal m15_code As Integer, ByVal m07_code As String, _
                                        ByVal m01_code As Integer, ByVal m02_code As Integer) As Boolean

        ' An empty NDC prefix is replaced by a single space, which the check below treats as no
        ' filter. m07_code must not be Nothing, because its Length is read first.
        If m07_code.Length < 1 Then m07_code = " "
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim w_d01_lendday1, w_d01_lendday2 As String
        ' An empty date string drops that bound. DateS is compared as @DateS + ' 00:00:00' and
        ' DateE as @DateE + ' 23:59:59' against d01_lendday, so both bounds include the whole day.
        ' The strings must be in a date form the server can read. DateS and DateE must not be
        ' Nothing, because their Length is read.
        If DateS.Length > 0 Then
            w_d01_lendday1 = " AND @DateS + ' 00:00:00'<=d01_lendday"
        Else
            w_d01_lendday1 = ""
        End If
        If DateE.Length > 0 Then
            w_d01_lendday2 = " AND @DateE + ' 23:59:59'>=d01_lendday"
        Else
            w_d01_lendday2 = ""
        End If
        Dim w_d01_m15_code As String
        ' An m15_code of 0 means any code; every other value, including negatives, filters on
        ' d01_m15_code. BookCollectRanking instead treats every value of 0 or below as any code.
        If m15_code = 0 Then
            w_d01_m15_code = ""
        Else
            w_d01_m15_code = " AND d01_m15_code=" & m15_code.ToString
        End If
        Dim w_d01_m07_code As String
        ' The NDC filter is a prefix match on m30_ndc, so an m07_code of "91" matches both "913"
        ' and "91.3".
        If m07_code = " " Then
            w_d01_m07_code = ""
        Else
            w_d01_m07_code = " AND m30_ndc LIKE @m07_code + '%'"
        End If

        '** クリア処理要請 2009.06.10　★順番注意

        sSQL = "DELETE w02w_user_ranking " & vbCr & _
        "INSERT INTO w02w_user_ranking (w02w_code,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_name,w02w_date_s,w02w_date_e,w02w_m15_code,w02w_m07_code) " & _
        "( SELECT m22_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,@DateS,@DateE," & m15_code.ToString & ",@m07_code " & _
        "  FROM m22_user WHERE m22_validflg=0 AND (SELECT TOP 1 m14_sumflg FROM m14_authuser WHERE m14_code=m22_m14_code)=0)" & vbCr & _
        "UPDATE w02w_user_ranking " & _
        " SET w02w_rank1_value = ( SELECT COUNT( d01_code ) FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code " & _
        "WHERE w02w_code=d01_m22_code AND d01_valid=0 " & w_d01_m15_code & w_d01_m07_code & w_d01_lendday1 & w_d01_lendday2 & ")" & _
        " ,   w02w_rank2_value = ( SELECT ISNULL(SUM(ISNULL(j23_rpage,0)),0) FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code " & _
        "JOIN j23_book4 ON d01_j23_code=j23_code WHERE w02w_code=d01_m22_code AND d01_valid=0 " & w_d01_m15_code & w_d01_m07_code & w_d01_lendday1 & w_d01_lendday2 & ")"

        ' The order inside the batch matters. The DELETE empties the work table before the INSERT
        ' fills it, and the UPDATE only sees the rows the INSERT made. A user is taken only if
        ' m22_validflg is 0 and the first m14_authuser row for their m14 code has m14_sumflg 0. A
        ' user with no such row gets NULL from the subquery and is left out. Each row also stores
        ' the filter inputs: the dates, the m15 code and the NDC prefix.
        cmd = New SqlCommand(sSQL, SQL_Con)
        ' Both date parameters are always sent. The filter text references them only when they are
        ' non-empty, but the INSERT stores them in every row.
        cmd.Parameters.AddWithValue("@DateS", DateS)
        cmd.Parameters.AddWithValue("@DateE", DateE)
        cmd.Parameters.AddWithValue("@m07_code", m07_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        '** ランキング生成処理追加 2009.06.10

        'w02w_rank1_1、w02w_rank2_1（全体、貸出数ランキング）
        sSQL = "DECLARE @W02_RANK_V INTEGER" & vbCrLf & _
        "DECLARE @W02_RANK_R INTEGER" & vbCrLf & _
        "DECLARE W02_RANK_LIST  CURSOR FOR" & vbCrLf & _
        "SELECT DISTINCT w02w_rank1_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_rank1_value > ta.w02w_rank1_value) FROM w02w_user_ranking ta order by w02w_rank1_value DESC" & vbCrLf & _
        "OPEN W02_RANK_LIST" & vbCrLf & _
        "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "INTO @W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
        " BEGIN" & vbCrLf & _
        "  UPDATE w02w_user_ranking SET w02w_rank1_1=@W02_RANK_R WHERE w02w_rank1_value=@W02_RANK_V" & vbCrLf & _
        "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "  INTO @W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        " END" & vbCrLf & _
        "CLOSE W02_RANK_LIST" & vbCrLf & _
        "DEALLOCATE W02_RANK_LIST"

        ' Computes the overall rank of rank1_value. The cursor lists each distinct value with its
        ' rank (1 plus the number of rows with a larger value), and each pass updates every row
        ' holding that value. Example: values 10, 7, 7 and 3 give cursor rows (10,1), (7,2) and
        ' (3,4), so both rows with 7 get rank 2.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        '** 13:26 2009/12/29
        'サマリーシステムを利用していない場合、全体ランキングで貸出数順位と貸出頁数順位を逆に表示してしまう問題にて修正
        sSQL = "DECLARE @W02_RANK_V INTEGER" & vbCrLf & _
       "DECLARE @W02_RANK_R INTEGER" & vbCrLf & _
       "DECLARE W02_RANK_LIST  CURSOR FOR" & vbCrLf & _
       "SELECT DISTINCT w02w_rank2_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_rank2_value > ta.w02w_rank2_value) FROM w02w_user_ranking ta order by w02w_rank2_value DESC" & vbCrLf & _
       "OPEN W02_RANK_LIST" & vbCrLf & _
       "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
       "INTO @W02_RANK_V,@W02_RANK_R" & vbCrLf & _
       "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
       " BEGIN" & vbCrLf & _
       "  UPDATE w02w_user_ranking SET w02w_rank2_1=@W02_RANK_R WHERE w02w_rank2_value=@W02_RANK_V" & vbCrLf & _
       "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
       "  INTO @W02_RANK_V,@W02_RANK_R" & vbCrLf & _
       " END" & vbCrLf & _
       "CLOSE W02_RANK_LIST" & vbCrLf & _
       "DEALLOCATE W02_RANK_LIST"

        ' Applies the same overall ranking to rank2_value and writes it to w02w_rank2_1.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        'w02w_rank1_2、w02w_rank2_2（大人小人毎、貸出数ランキング）
        sSQL = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_RANK_V  INTEGER" & vbCrLf & _
        "DECLARE @W02_RANK_R  INTEGER" & vbCrLf & _
        "DECLARE W02_RANK_LIST CURSOR FOR" & vbCrLf & _
        "SELECT DISTINCT w02w_m01_code,w02w_rank1_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_m01_code=ta.w02w_m01_code AND tb.w02w_rank1_value > ta.w02w_rank1_value) FROM w02w_user_ranking ta order by w02w_m01_code,w02w_rank1_value DESC" & vbCrLf & _
        "OPEN W02_RANK_LIST" & vbCrLf & _
        "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "INTO @W02_M01_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
        " BEGIN" & vbCrLf & _
        "  UPDATE w02w_user_ranking SET w02w_rank1_2=@W02_RANK_R WHERE w02w_m01_code=@W02_M01_CODE AND w02w_rank1_value=@W02_RANK_V" & vbCrLf & _
        "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "  INTO @W02_M01_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        " END" & vbCrLf & _
        "CLOSE W02_RANK_LIST" & vbCrLf & _
        "DEALLOCATE W02_RANK_LIST"

        ' Ranks rank1_value within each m01 group. Both the count and the UPDATE match on
        ' w02w_m01_code, so ranks restart at 1 in each group. Example: values 5 and 2 in group 1
        ' and value 3 in group 2 give ranks 1, 2 and 1.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        '** 13:26 2009/12/29
        'サマリーシステムを利用していない場合、全体ランキングで貸出数順位と貸出頁数順位を逆に表示してしまう問題にて修正
        sSQL = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_RANK_V  INTEGER" & vbCrLf & _
        "DECLARE @W02_RANK_R  INTEGER" & vbCrLf & _
        "DECLARE W02_RANK_LIST CURSOR FOR" & vbCrLf & _
        "SELECT DISTINCT w02w_m01_code,w02w_rank2_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_m01_code=ta.w02w_m01_code AND tb.w02w_rank2_value > ta.w02w_rank2_value) FROM w02w_user_ranking ta order by w02w_m01_code,w02w_rank2_value DESC" & vbCrLf & _
        "OPEN W02_RANK_LIST" & vbCrLf & _
        "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "INTO @W02_M01_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
        " BEGIN" & vbCrLf & _
        "  UPDATE w02w_user_ranking SET w02w_rank2_2=@W02_RANK_R WHERE w02w_m01_code=@W02_M01_CODE AND w02w_rank2_value=@W02_RANK_V" & vbCrLf & _
        "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "  INTO @W02_M01_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        " END" & vbCrLf & _
        "CLOSE W02_RANK_LIST" & vbCrLf & _
        "DEALLOCATE W02_RANK_LIST"

        ' Ranks rank2_value within each m01 group into w02w_rank2_2, using the same grouping as
        ' the previous pass.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        'w02w_rank1_3、w02w_rank2_3（大人・男女・小人毎、貸出数ランキング）
        sSQL = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_M02_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_RANK_V  INTEGER" & vbCrLf & _
        "DECLARE @W02_RANK_R  INTEGER" & vbCrLf & _
        "DECLARE W02_RANK_LIST CURSOR FOR" & vbCrLf & _
        "SELECT DISTINCT w02w_m01_code,w02w_m02_code,w02w_rank1_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_m01_code=ta.w02w_m01_code AND tb.w02w_m02_code=ta.w02w_m02_code AND tb.w02w_rank1_value > ta.w02w_rank1_value) FROM w02w_user_ranking ta order by w02w_m01_code,w02w_m02_code,w02w_rank1_value DESC" & vbCrLf & _
        "OPEN W02_RANK_LIST" & vbCrLf & _
        "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "INTO @W02_M01_CODE,@W02_M02_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
        " BEGIN" & vbCrLf & _
        "  UPDATE w02w_user_ranking SET w02w_rank1_3=@W02_RANK_R WHERE w02w_m01_code=@W02_M01_CODE AND w02w_m02_code=@W02_M02_CODE AND w02w_rank1_value=@W02_RANK_V" & vbCrLf & _
        "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "  INTO @W02_M01_CODE,@W02_M02_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        " END" & vbCrLf & _
        "CLOSE W02_RANK_LIST" & vbCrLf & _
        "DEALLOCATE W02_RANK_LIST"

        ' Ranks rank1_value within each m01/m02 pair into w02w_rank1_3. Both codes take part in
        ' the count and in the UPDATE, so a rank only compares users who share both codes.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        '** 13:26 2009/12/29
        'サマリーシステムを利用していない場合、全体ランキングで貸出数順位と貸出頁数順位を逆に表示してしまう問題にて修正
        sSQL = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_M02_CODE SMALLINT" & vbCrLf & _
        "DECLARE @W02_RANK_V  INTEGER" & vbCrLf & _
        "DECLARE @W02_RANK_R  INTEGER" & vbCrLf & _
        "DECLARE W02_RANK_LIST CURSOR FOR" & vbCrLf & _
        "SELECT DISTINCT w02w_m01_code,w02w_m02_code,w02w_rank2_value, ( SELECT COUNT(w02w_code)+1 FROM w02w_user_ranking tb WHERE tb.w02w_m01_code=ta.w02w_m01_code AND tb.w02w_m02_code=ta.w02w_m02_code AND tb.w02w_rank2_value > ta.w02w_rank2_value) FROM w02w_user_ranking ta order by w02w_m01_code,w02w_m02_code,w02w_rank2_value DESC" & vbCrLf & _
        "OPEN W02_RANK_LIST" & vbCrLf & _
        "FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "INTO @W02_M01_CODE,@W02_M02_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        "WHILE @@FETCH_STATUS = 0" & vbCrLf & _
        " BEGIN" & vbCrLf & _
        "  UPDATE w02w_user_ranking SET w02w_rank2_3=@W02_RANK_R WHERE w02w_m01_code=@W02_M01_CODE AND w02w_m02_code=@W02_M02_CODE AND w02w_rank2_value=@W02_RANK_V" & vbCrLf & _
        "  FETCH NEXT FROM W02_RANK_LIST" & vbCrLf & _
        "  INTO @W02_M01_CODE,@W02_M02_CODE,@W02_RANK_V,@W02_RANK_R" & vbCrLf & _
        " END" & vbCrLf & _
        "CLOSE W02_RANK_LIST" & vbCrLf & _
        "DEALLOCATE W02_RANK_LIST"

        ' Ranks rank2_value within each m01/m02 pair into w02w_rank2_3; this is the last of the
        ' six passes.
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        ' Reached only after all seven commands have run. A SqlException ends the routine earlier,
        ' with the passes before it already applied.
        Return True
    End Function

    ''' <summary>
    ''' Builds three work tables that rank titles by lending. w02w_collect_ranking1 holds, for each
    ''' distinct title among the valid items that pass the item filters, lend_count1 (the matching
    ''' valid lends with d01_sumflg 0) and lend_page1 (that count times j23_rpage).
    ''' w02w_collect_ranking2 is a renamed copy, and w02w_collect_ranking3 adds rank1 and rank2.
    ''' </summary>
    Private Function BookCollectRanking(ByRef SQL_Con As SqlConnection, _
                                            ByVal DateS As String, ByVal DateE As String, _
                                            ByVal DateFu As Boolean, ByVal DateSu As String, ByVal DateEu As String, _
                                            ByVal m15_code As Integer, ByVal m07_code As String, _
                                            ByVal m01_code As Integer, ByVal m02_code As Integer, _
                                            ByVal m30_stopmode As Integer, _
                                            ByVal m30_unknownmode As Integer, _
                                            ByVal m30_lossmode As Integer, _
                                            ByVal m30_removemode As Integer) As Boolean
        ' Uses the same single-space marker as BookUserRanking for "no NDC filter"; m07_code must
        ' not be Nothing.
        If m07_code.Length < 1 Then m07_code = " "

        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim w_d01_lendday1, w_d01_lendday2, w_m30_lendday1, w_m30_lendday2 As String
        ' The lend-date bounds work as in BookUserRanking. When DateFu is True, DateSu and DateEu
        ' bound m30_receiveday in the same whole-day way. When it is False, both are ignored,
        ' although they are still sent as parameters.
        If DateS.Length > 0 Then
            w_d01_lendday1 = " AND @DateS + ' 00:00:00'<=d01_lendday"
        Else
            w_d01_lendday1 = ""
        End If
        If DateE.Length > 0 Then
            w_d01_lendday2 = " AND @DateE + ' 23:59:59'>=d01_lendday"
        Else
            w_d01_lendday2 = ""
        End If
        If DateFu = True Then
            If DateSu.Length > 0 Then
                w_m30_lendday1 = " AND @DateSu + ' 00:00:00'<=m30_receiveday"
            Else
                w_m30_lendday1 = ""
            End If
            If DateEu.Length > 0 Then
                w_m30_lendday2 = " AND @DateEu + ' 23:59:59'>=m30_receiveday"
            Else
                w_m30_lendday2 = ""
            End If
        Else
            w_m30_lendday1 = ""
            w_m30_lendday2 = ""
        End If
        Dim w_d01_m15_code, w_d01_m01_code, w_d01_m02_code As String
        ' Each code of 0 or less drops its filter. A positive code filters the lend rows counted
        ' for a title, not the items that decide which titles appear.
        If m15_code <= 0 Then
            w_d01_m15_code = ""
        Else
            w_d01_m15_code = " AND d01_m15_code=" & m15_code.ToString
        End If
        If m01_code <= 0 Then
            w_d01_m01_code = ""
        Else
            w_d01_m01_code = " AND d01_m01_code=" & m01_code.ToString
        End If
        If m02_code <= 0 Then
            w_d01_m02_code = ""
        Else
            w_d01_m02_code = " AND d01_m02_code=" & m02_code.ToString
        End If
        Dim w_d01_m07_code As String
        If m07_code = " " Then
            w_d01_m07_code = ""
        Else
            w_d01_m07_code = " AND m30_ndc LIKE @m07_code + '%'"
        End If
        Dim w_m30_stopflg As String
        ' Mode 0 keeps items with m30_stopflg 0, mode 1 keeps items with 1, and any other mode
        ' keeps both.
        Select Case m30_stopmode
            Case 0
                w_m30_stopflg = " AND m30_stopflg=0"
            Case 1
                w_m30_stopflg = " AND m30_stopflg=1"
            Case Else
                w_m30_stopflg = ""
        End Select

        Dim w_m30_unknownflg As String
        ' Mode 0 keeps items whose m30_unknownflg is 0 or below, mode 1 keeps 1 or above, and any
        ' other mode keeps all items.
        Select Case m30_unknownmode
            Case 0
                w_m30_unknownflg = " AND m30_unknownflg<=0"
            Case 1
                w_m30_unknownflg = " AND m30_unknownflg>=1"
            Case Else
                w_m30_unknownflg = ""
        End Select

        Dim w_m30_lossflg As String
        ' Mode 0 keeps items whose m30_lossflg is exactly 0, mode 1 keeps 1 or above, and any
        ' other mode keeps all items.
        Select Case m30_lossmode
            Case 0
                w_m30_lossflg = " AND m30_lossflg=0"
            Case 1
                w_m30_lossflg = " AND m30_lossflg>=1"
            Case Else
                w_m30_lossflg = ""
        End Select
        Dim w_m30_remove As String
        ' For m30_remove the test is on the sign: mode 0 keeps negative values, mode 1 keeps zero
        ' or above, and any other mode keeps all items.
        Select Case m30_removemode
            Case 0
                w_m30_remove = " AND m30_remove<0"
            Case 1
                w_m30_remove = " AND m30_remove>=0"
            Case Else
                w_m30_remove = ""
        End Select

        ' The table is dropped first because SELECT INTO fails when its target already exists. The
        ' helper ignores the error when the table is missing on first use.
        Call BookCollectRanking_DropTable("w02w_collect_ranking1", SQL_Con)

        ' DISTINCT collapses the items of one title, because the correlated count depends only on
        ' m30_j23_code and copies of a title therefore yield identical rows. The item filters
        ' (flags, NDC prefix, receive date) decide which titles appear. The lend filters (dates,
        ' m15, m01, m02) only change the count, so a title can appear with 0.
        sSQL = "SELECT DISTINCT m30_j23_code, " & _
               "(SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND m30_j23_code=d01_j23_code" & _
               w_d01_lendday1 & w_d01_lendday2 & w_d01_m15_code & w_d01_m01_code & w_d01_m02_code & ") as 'lend_count1' " & _
               ",0 as 'lend_page1'" & _
               " INTO w02w_collect_ranking1 " & _
               "FROM m30_collection WHERE m30_valid=0" & _
               w_m30_stopflg & w_m30_unknownflg & w_m30_lossflg & w_m30_remove & w_d01_m07_code & _
               w_m30_lendday1 & w_m30_lendday2

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@DateS", DateS)
        cmd.Parameters.AddWithValue("@DateE", DateE)
        ' DateSu and DateEu are wrapped in If because they are only Length-checked when DateFu is
        ' True. DateS and DateE already had their Length read above.
        cmd.Parameters.AddWithValue("@DateSu", If(DateSu, ""))
        cmd.Parameters.AddWithValue("@DateEu", If(DateEu, ""))
        cmd.Parameters.AddWithValue("@m07_code", m07_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        Call BookCollectRanking_DropTable("w02w_collect_ranking2", SQL_Con)

        ' lend_page1 = lend_count1 * j23_rpage. A missing j23_book4 row or a NULL page count gives
        ' NULL, which ISNULL turns into 0. Example: 4 lends of a 250-page title give 1000.
        cmd = New SqlCommand("UPDATE w02w_collect_ranking1 SET lend_page1=ISNULL(lend_count1*(SELECT j23_rpage FROM j23_book4 WHERE j23_code=m30_j23_code),0)", SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()


        ' The rank queries compare each ranking1 row with every row, and the renamed columns of
        ' this copy let the subquery tell its own columns apart from those of the outer row.
        cmd = New SqlCommand("SELECT m30_j23_code as 'm30_j23_code_2', lend_count1 as 'lend_count2',lend_page1 as 'lend_page2' INTO w02w_collect_ranking2 FROM w02w_collect_ranking1", SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Call BookCollectRanking_DropTable("w02w_collect_ranking3", SQL_Con)

        ' A rank is 1 plus the number of titles with a strictly larger value. Example: counts 8,
        ' 5, 5 and 1 rank 1, 2, 2 and 4. rank1 uses the counts and rank2 the pages.
        cmd = New SqlCommand("SELECT m30_j23_code,lend_count1,lend_page1," & _
                                    "(SELECT COUNT(m30_j23_code_2)+1 FROM w02w_collect_ranking2 WHERE lend_count1<lend_count2) as 'rank1' " & _
                                    ",(SELECT COUNT(m30_j23_code_2)+1 FROM w02w_collect_ranking2 WHERE lend_page1 <lend_page2 ) as 'rank2' " & _
                                     " INTO w02w_collect_ranking3 FROM w02w_collect_ranking1", SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Function
    ''' <summary>
    ''' Drops table tbl and swallows every exception, so a table that does not exist is not an
    ''' error; other failures are silent as well. tbl is placed into the SQL text exactly as given.
    ''' </summary>
    Private Sub BookCollectRanking_DropTable(ByVal tbl As String, _
                                             ByRef SQL_Con As SqlConnection)
        Try
            Dim cmd As SqlCommand = New SqlCommand("DROP TABLE " & tbl, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    '┏-------------------------------------------------------*
    '┃　機能：次のd02コードを返す
    '┃　引数：
    '┃　戻値：次のd02コード
    '┗-------------------------------------------------------*  
    Function GetNext_d02(ByRef SQL_Con As SqlConnection, _
                    ByRef Next_d02_code As Long) As Boolean

        ' Claims the next d02_return code by inserting a bare row with it. The candidate is the
        ' larger of max(d02_code) + 1 and max(d01_d02_code) + 1, each plus AddNumber, and a table
        ' with no rows contributes 1000. Example: max d02_code 1500 and max d01_d02_code 1498 give
        ' 1501. If the INSERT fails, for example because another client took the code, the routine
        ' waits, raises AddNumber and recomputes.
        Dim d02_code As Long = 1000
        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        Dim AddNumber As Integer = 0
        Do

            ' Both candidates are reset at the start of every pass, so a table read that returns
            ' no row contributes 1000 instead of the value from the previous pass.
            Next_d02_code = 1000
            d02_code = 1000

            '┏------------------------------------◇
            '　貸出管理テーブルを読みます
            sSQL = "SELECT TOP 1 d02_code FROM d02_return ORDER BY d02_code DESC"

            cmd = New SqlCommand(sSQL, SQL_Con)
            rd = cmd.ExecuteReader

            If rd.Read Then
                ' AddNumber shifts the candidate on retries. With the same maxima as in the
                ' example, the second try uses 1502 and the third 1503.
                Next_d02_code = rd.GetSqlInt64(0).Value + 1 + AddNumber
            End If
            rd.Close()
            cmd.Dispose()
            '┗-------------------------------------▽
            sSQL = "SELECT TOP 1 d01_d02_code FROM d01_lend ORDER BY d01_d02_code DESC"
            cmd = New SqlCommand(sSQL, SQL_Con)
            rd = cmd.ExecuteReader

            If rd.Read Then
                d02_code = rd.GetSqlInt64(0).Value + 1 + AddNumber
            End If
            rd.Close()
            cmd.Dispose()

            If Next_d02_code < d02_code Then
                Next_d02_code = d02_code
            End If

            Try
                sSQL = "INSERT INTO d02_return (d02_code)" & _
                        "VALUES(" & Next_d02_code.ToString & ")"
                cmd = New SqlCommand(sSQL, SQL_Con)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                Exit Do
            Catch ex As Exception
                cmd.Dispose()
                ' 1000 * 0.1 gives a pause of 100 ms before the next attempt.
                System.Threading.Thread.Sleep(1000 * 0.1)
            End Try

            AddNumber += 1
            ' AddNumber passes 10 only after the attempts with offsets 0 through 10 have all
            ' failed, which means eleven tries. The message box then blocks the calling thread
            ' until the user closes it.
            If AddNumber > 10 Then
                MessageBox.Show("サーバーと通信中にエラーが発生しました。" & vbCrLf & _
                                "パソコンの再起動をお願いします。", _
                                "通信エラー", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End If
        Loop

        Return True


    End Function

    '┏-------------------------------------------------------*
    '┃　機能：次のd01コードを返す
    '┃　引数：
    '┃　戻値：次のd01コード
    '┗-------------------------------------------------------*  
    Function GetNext_d01(ByRef SQL_Con As SqlConnection, _
                         ByRef Next_d01_code As Long) As Boolean
        ' Uses the same scheme as GetNext_d02 for d01_lend: the larger of max(d01_code) + 1 and
        ' max(d02_d01_code) + 1, with 1000 for a table with no rows, then a bare INSERT to claim
        ' it. Unlike GetNext_d02 there is no offset and no pause between tries. Each retry
        ' re-reads both maxima, so it moves on only once the competing row is visible. After 20
        ' failed tries it shows the error box and returns False.
        Dim d02_d01_code As Long = 1000

        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader
        Dim RetryNumber As Integer = 20
        Do

            Next_d01_code = 1000
            d02_d01_code = 1000

            '┏------------------------------------◇
            '　貸出管理テーブルを読みます
            sSQL = "SELECT TOP 1 d01_code FROM d01_lend ORDER BY d01_code DESC"

            cmd = New SqlCommand(sSQL, SQL_Con)
            rd = cmd.ExecuteReader

            If rd.Read Then
                Next_d01_code = rd.GetSqlInt64(0).Value + 1
            End If
            rd.Close()
            cmd.Dispose()
            '┗-------------------------------------▽

            sSQL = "SELECT TOP 1 d02_d01_code FROM d02_return ORDER BY d02_d01_code DESC"

            cmd = New SqlCommand(sSQL, SQL_Con)
            rd = cmd.ExecuteReader

            If rd.Read Then
                d02_d01_code = rd.GetSqlInt64(0).Value + 1
            End If
            rd.Close()
            cmd.Dispose()

            If Next_d01_code < d02_d01_code Then
                Next_d01_code = d02_d01_code
            End If

            Try
                sSQL = "INSERT INTO d01_lend (d01_code)" & _
                        "VALUES(" & Next_d01_code.ToString & ")"
                cmd = New SqlCommand(sSQL, SQL_Con)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                Exit Do
            Catch ex As Exception
                cmd.Dispose()
            End Try

            RetryNumber -= 1
            If RetryNumber < 1 Then
                MessageBox.Show("サーバーと通信中にエラーが発生しました。" & vbCrLf & _
                                "パソコンの再起動をお願いします。", _
                                "通信エラー", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return False
            End If
        Loop

        Return True
    End Function

    '┏-------------------------------------------------------*
    '┃　機能：新しい戻しデータの入力
    '┃　引数：
    '┃　戻値：次のd02コード
    '┗-------------------------------------------------------*
    'm30_lendingflg:0-無し 1-貸出中 2-予約有り
    'd02_returnflg:0-貸出返却 1-強制返却 2-貸出停止 3-破損 4-館外貸出 5-不明
    Function d02_new_d01_code(ByRef SQL_Con As SqlConnection, _
                              ByRef Next_d02_code As Long, _
                              ByVal retDay As Date, _
                              ByVal d01_code As Long, _
                              ByVal d03_assign As Long, _
                              ByVal d02_returnflg As Integer) As Boolean
        ' Writes a new return record for lend d01_code and updates the item. GetNext_d02 first
        ' claims the d02_return row and sets the ByRef Next_d02_code; if that fails, nothing else
        ' happens and the result is False. One batch then reads the lend's user and item codes
        ' into variables and fills the claimed row, copying title, item and user attributes
        ' through ISNULL subqueries. Finally it updates m30_collection with the text chosen by
        ' d02_returnflg.
        Dim w_d02_d03_assign As String = ""

        Dim cmd As SqlCommand
        Dim sSQL As String
        Dim w_m30_lending As String = ""
        If GetNext_d02(SQL_Con, Next_d02_code) Then

            ' A negative d03_assign stores 0 and any other value stores 1. Every caller in this
            ' module passes 0, so they all store 1.
            If d03_assign < 0 Then
                w_d02_d03_assign = "0"
            Else
                w_d02_d03_assign = "1"
            End If

            ' Values 0, 1, 2 and 4 only clear m30_lendingflg. Value 3 also sets the loss flag and
            ' m30_lossday, and value 5 the unknown flag and m30_unknownday; both also set
            ' m30_lendflg=1 and store the borrower from @WM22_CODE. Any other value leaves the
            ' text empty, so the item only has its m30_syncflg incremented.
            Select Case d02_returnflg

                Case 0
                    w_m30_lending = ",m30_lendingflg=0"
                Case 1
                    w_m30_lending = ",m30_lendingflg=0"
                Case 2
                    w_m30_lending = ",m30_lendingflg=0"
                Case 3
                    '  　貸出停止に変更する  2007.7.7
                    w_m30_lending = ",m30_lendingflg=0,m30_m22_code=@WM22_CODE,m30_lossday='" & retDay.ToString & "',m30_lossflg=1,m30_lendflg=1"

                Case 4
                    w_m30_lending = ",m30_lendingflg=0"
                Case 5
                    '  　貸出停止に変更する  2007.7.7
                    w_m30_lending = ",m30_lendingflg=0,m30_m22_code=@WM22_CODE,m30_unknownday='" & retDay.ToString & "',m30_unknownflg=1,m30_lendflg=1"
            End Select

            ' If d01_code matches no lend row, the FETCH leaves @WM22_CODE and @WM30_CODE NULL.
            ' The return row then gets NULL codes and the ISNULL defaults, and the final UPDATE on
            ' m30_collection matches no item. retDay is embedded with Date.ToString, so its text
            ' follows the client's culture and must be readable by the server.
            sSQL = "DECLARE @WM22_CODE     VARCHAR(40)" & vbCrLf & _
                   "DECLARE @WM30_CODE     VARCHAR(40)" & vbCrLf & _
                   "DECLARE W22_CODE_LIST  CURSOR FOR" & vbCrLf & _
                   "SELECT d01_m22_code,d01_m30_code FROM d01_lend WHERE d01_code=" & d01_code.ToString & vbCrLf & _
                   "OPEN W22_CODE_LIST" & vbCrLf & _
                   "FETCH NEXT FROM W22_CODE_LIST" & vbCrLf & _
                   "INTO @WM22_CODE,@WM30_CODE" & vbCrLf & _
                   "CLOSE W22_CODE_LIST" & vbCrLf & _
                   "DEALLOCATE W22_CODE_LIST" & vbCrLf & _
                   "UPDATE d02_return SET" & vbCrLf & _
            " d02_m22_code=@WM22_CODE" & vbCrLf & _
            ",d02_m30_code=@WM30_CODE" & vbCrLf & _
            ",d02_returnday='" & retDay.ToString & "'" & vbCrLf & _
            ",d02_d01_code=" & d01_code.ToString & vbCrLf & _
            ",d02_d01_lendday=ISNULL( (SELECT d01_lendday FROM d01_lend WHERE d01_code=" & d01_code.ToString & "),'1799/01/01' )" & vbCrLf & _
            ",d02_d03_assign=" & w_d02_d03_assign & vbCrLf & _
            ",d02_returnflg=" & d02_returnflg.ToString & vbCrLf & _
            ",d02_m23_code= ISNULL( (SELECT m30_j23_ksno_code FROM m30_collection WHERE m30_code=@WM30_CODE),'')" & vbCrLf & _
            ",d02_j23_code= ISNULL( (SELECT m30_j23_code      FROM m30_collection WHERE m30_code=@WM30_CODE),0 )" & vbCrLf & _
            ",d02_m15_code= ISNULL( (SELECT m30_m15_code      FROM m30_collection WHERE m30_code=@WM30_CODE),0 )" & vbCrLf & _
            ",d02_m01_code= ISNULL( (SELECT m22_m01_code      FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
            ",d02_m02_code= ISNULL( (SELECT m22_m02_code      FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
            ",d02_sex     = ISNULL( (SELECT m22_sex           FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
            " WHERE d02_code=" & Next_d02_code.ToString & vbCrLf & _
            "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1" & w_m30_lending & " WHERE m30_code=@WM30_CODE"

            cmd = New SqlCommand(sSQL, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            Return True
        Else
            Return False
        End If
    End Function
    '┏-------------------------------------------------------*
    '┃　機能：d01_lendをキャンセルする処理
    '┃　引数： SQL_Con  :データーベース接続
    '┃　戻値：
    '┗-------------------------------------------------------*  
    Private Sub d01_lend__cancel(ByRef SQL_Con As SqlConnection, _
                                 ByVal d01_code As Long)

        ' Invalidates lend d01_code only while it has no positive return code (d01_d02_code 0 or
        ' negative); a lend that has already been returned is left alone.
        Dim cmd As SqlCommand
        Dim sSQL As String
        sSQL = "UPDATE d01_lend SET " & _
               "d01_syncflg=d01_syncflg+1," & _
               "d01_valid=1" & _
               " WHERE d01_d02_code<=0 AND d01_code=" & d01_code.ToString

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：d01_lendを返す処理
    '┃　引数： SQL_Con  :データーベース接続
    '┃　戻値：
    '┗-------------------------------------------------------*  
    Private Sub d01_lend__return(ByRef SQL_Con As SqlConnection, _
                                 ByVal d01_code As Long, _
                                 ByVal d02_code As Long)

        ' Links lend d01_code to return row d02_code and saves the previous value in
        ' d01_d02_code_old. Because of the d01_d02_code<=0 guard, a second call for the same lend
        ' does nothing once a positive code is stored.
        Dim cmd As SqlCommand
        Dim sSQL As String
        sSQL = "UPDATE d01_lend SET " & _
               "d01_syncflg=d01_syncflg+1," & _
               "d01_d02_code_old=d01_d02_code," & _
               "d01_d02_code=" & d02_code.ToString & _
               " WHERE d01_d02_code<=0 AND d01_code=" & d01_code.ToString

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub

    '┏-------------------------------------------------------*
    '┃　機能：貸出の取り消し
    '┃　引数： ByVal d02_code:削除する資料のd02_code
    '┃　戻値：
    '┗-------------------------------------------------------*
    Function d02_Cancel_Lend_d02(ByRef SQL_Con As SqlConnection, _
                                 ByVal d02_code As Long, _
                                 ByVal m30_code As String) As Long
        ' Undoes return d02_code for item m30_code in three steps. The return row is invalidated
        ' unless the item already has an open lend with d01_d02_code exactly 0. Every lend
        ' pointing at this return then gets d01_d02_code=-1, with the old value kept in
        ' d01_d02_code_old, so it matches the d01_d02_code<=0 filters again. Finally the return
        ' row is read back, and only if it is still valid are the item flag and the title's
        ' j23_book5 row refreshed.
        Dim j23_code As Integer
        Dim cmd As SqlCommand
        Dim sSQL As String
        Dim rd As SqlDataReader

        'd02_returnのd02_valid=1に！	返した本一覧から消滅
        sSQL = "UPDATE d02_return SET " & _
               "d02_syncflg=d02_syncflg+1," & _
               "d02_valid=1 " & _
               "WHERE d02_valid=0 AND d02_code=" & d02_code.ToString & _
               " AND d02_m30_code NOT IN (SELECT d01_m30_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code=0 " & _
               "AND d01_m30_code=@m30_code)"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        'd01_lendのd02_returnのd02_codeを影響しないように-1に、貸出されなかったと扱われる
        sSQL = "UPDATE d01_lend SET " & _
               "d01_syncflg=d01_syncflg+1," & _
               "d01_d02_code_old=d01_d02_code," & _
               "d01_d02_code=-1" & _
               " WHERE d01_d02_code=" & d02_code.ToString

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        sSQL = "SELECT d02_code,d02_j23_code FROM d02_return WHERE d02_valid=0 AND d02_code=" & d02_code.ToString
        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        ' d02_code is reused as the result. It stays 0 unless the return row is still valid after
        ' the first UPDATE, which is the case when that UPDATE was held back by the open-lend
        ' check or matched nothing.
        d02_code = 0
        If rd.Read Then
            d02_code = rd.GetSqlInt64(0).Value
            j23_code = rd.GetSqlInt32(1).Value
        End If
        rd.Close()
        cmd.Dispose()

        If d02_code > 0 Then
            '例えマイナス処理されたものだとしても、第一に大切にすべきはd02に関連することです。よって、所蔵だとかそっちを先に影響させないこと
            'm30_lendingflgを１に
            Call Set_m30_collection_lendingflg(SQL_Con, m30_code, 1)
            Call Remake_j23_book5_by_j23_code(SQL_Con, j23_code)

        End If

        Return d02_code

    End Function
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'm30_collection.m30_lendingflgの準備
    Sub Set_m30_collection_lendingflg_d01_code(ByRef SQL_Con As SqlConnection, _
                                      ByVal d01_code As Long, _
                                      ByVal flg As Integer)
        ' Targets the item through a subquery on the lend row. If d01_code does not exist, the
        ' subquery is NULL and no item is updated.
        Call Set_m30_collection_lendingflg_wh(SQL_Con, "(SELECT TOP 1 d01_m30_code FROM d01_lend WHERE d01_code=" & d01_code.ToString & ")", flg)
    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'm30_collection.m30_lendingflgの準備
    Sub Set_m30_collection_lendingflg(ByRef SQL_Con As SqlConnection, _
                                      ByVal m30_code As String, _
                                      ByVal flg As Integer)
        ' Builds a quoted SQL literal by doubling single quotes, so AB'C becomes 'AB''C'.
        Call Set_m30_collection_lendingflg_wh(SQL_Con, "'" & Replace(m30_code, "'", "''") & "'", flg)
    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'm30_collection.m30_lendingflgの準備
    Sub Set_m30_collection_lendingflg_wh(ByRef SQL_Con As SqlConnection, _
                                      ByVal m30_code_wh As String, _
                                      ByVal flg As Integer)
        ' m30_code_wh is raw SQL placed after the '=', so callers pass either a quoted literal or
        ' a parenthesised subquery, as the two wrappers above do. Unlike the updates in the
        ' BookReturn_m30_* routines, this one leaves m30_syncflg unchanged.
        Dim cmd As SqlCommand
        Dim sSQL As String

        sSQL = "UPDATE m30_collection " &
                "SET m30_lendingflg=" & flg.ToString &
                " WHERE m30_code =" & m30_code_wh

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub

    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'j23_book5に書き込む
    Sub Remake_j23_book3_by_d01_code(ByRef SQL_Con As SqlConnection, _
                                      ByVal d01_code As Long)
        ' Despite its name, this rebuilds the j23_book5 row of the lend's title, which is found by
        ' a subquery on d01_lend.
        Call Remake_j23_book5_by_j23_code_wh(SQL_Con, "( SELECT TOP 1 d01_j23_code FROM d01_lend WHERE d01_code=" & d01_code.ToString & ")")
    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'j23_book5に書き込む
    Sub Remake_j23_book5_by_j23_code(ByRef SQL_Con As SqlConnection, _
                                      ByVal j23_code As Integer)
        ' Passes the title code as its decimal text, which becomes the right-hand side of the
        ' WHERE tests.
        Call Remake_j23_book5_by_j23_code_wh(SQL_Con, j23_code.ToString)
    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'j23_book5に書き込む
    Sub Remake_j23_book5_by_m30_code(ByRef SQL_Con As SqlConnection, _
                                      ByVal m30_code As String)
        ' The title code comes from Get_j23_code_by_m30_code and is passed on as text.
        Call Remake_j23_book5_by_j23_code_wh(SQL_Con, Get_j23_code_by_m30_code(SQL_Con, m30_code).ToString)
    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'j23_book5に書き込む
    Sub Remake_j23_book5_by_j23_code_wh(ByRef SQL_Con As SqlConnection, _
                                      ByVal j23_code_wh As String)

        ' This call comes before the rebuild and outside the Try, so an exception from it
        ' propagates and the rebuild is skipped.
        Call Search_lib.NewbookFlgMod(SQL_Con, "")

        Dim cmd As SqlCommand
        Dim sSQL As String
        ' Deletes and re-inserts the title's j23_book5 row, built from j23_book1. For each of the
        ' two search flags it stores: the flag of the first item; counts of items with m30_lendflg
        ' 0, m30_lossflg 0 and negative m30_remove, both in total and with m30_lendingflg 1;
        ' pending reservations; and stopped items with m30_lendingflg 0 and with 1. j23_bk_ndate
        ' is the earliest m30_newbookday after the lower bound, or the fallback literal.
        Try
            '『j23_book5
            sSQL = "DELETE FROM j23_book5 WHERE j23_code =" & j23_code_wh & vbCrLf & _
            "INSERT INTO j23_book5 " & _
            "( j23_code," & _
            "j23_search_flg1,j23_bk_n_forlend1,j23_bk_n_lend1,j23_bk_n_reserve1,j23_bk_n_stop1,j23_bk_n_lend_stop1," & _
            "j23_search_flg2,j23_bk_n_forlend2,j23_bk_n_lend2,j23_bk_n_reserve2,j23_bk_n_stop2,j23_bk_n_lend_stop2," & _
            "j23_bk_ndate )" & _
            " SELECT j23_code" & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
            ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
            ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" & _
            ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
            ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & _
            " from j23_book1 WHERE j23_code =" & j23_code_wh
            ' If the title is not in j23_book1, the INSERT adds nothing, so the title is left
            ' without a j23_book5 row. The Catch swallows every error, and with no transaction a
            ' failure in the INSERT keeps the DELETE applied.
            cmd = New SqlCommand(sSQL, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Finds the open lend of item w_m30_code (valid, with d01_d02_code 0 or negative) and returns
    ''' its code. It also places that code and the title code in the ByRef outputs, and both outputs
    ''' are 0 when there is no open lend.
    ''' </summary>
    Function get_d01_code_j23_code_from_m30_code(ByVal SQL_Con As SqlConnection, _
                                    ByVal w_m30_code As String, _
                                    ByRef w_d01_code As Long, _
                                    ByRef w_j23_code As Integer) As Long

        '┏------------------------------------◇
        '　貸出残りファイルを読みます

        w_d01_code = 0
        w_j23_code = 0

        Dim sSQL As String
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader


        sSQL = "SELECT d01_code,d01_j23_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m30_code=@m30_code"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        rd = cmd.ExecuteReader

        If rd.Read Then
            w_d01_code = rd.GetSqlInt64(0).Value
            w_j23_code = rd.GetSqlInt32(1).Value
        End If

        rd.Close()
        cmd.Dispose()

        Return w_d01_code

    End Function


    '[貸出状態でないかを見る--------------------------------------------------]

    Sub d03_can_Reserve_d01(ByRef SQL_Con As SqlConnection, ByVal d01_code As Long)
        ' Updates the next reservation of the title of lend d01_code. Among that title's rows with
        ' d03_validflg 0 and d03_d02_code 0 or negative, the one with the lowest d03_order gets
        ' d03_d01_code=0 and d03_d02_code = -d01_code. Example: lend 5001 gives d03_d02_code
        ' -5001. The title is found only when the lend row has d01_valid=1, which d01_lend__cancel
        ' sets; otherwise nothing is updated.
        Dim cmd As SqlCommand
        Dim sSQL As String

        sSQL = "UPDATE d03_reserve SET d03_d01_code=0"
        sSQL = sSQL & ",d03_d02_code=" & (0 - d01_code).ToString
        sSQL = sSQL & " WHERE d03_code "
        sSQL = sSQL & " IN (SELECT TOP 1 d03_code FROM d03_reserve"
        sSQL = sSQL & " WHERE d03_validflg=0 AND d03_d02_code<=0 AND d03_j23_code "
        sSQL = sSQL & " IN (SELECT d01_j23_code FROM d01_lend WHERE d01_valid=1 AND d01_code=" & d01_code.ToString & ")"
        sSQL = sSQL & " ORDER BY d03_order )"

        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub
    '┏-------------------------------------------------------*
    '┃　機能：予約本の取り出し処理
    '┃　引数：
    '┃　戻値：
    '┗-------------------------------------------------------*
    'd03 WWプログラム内部ので使用
    Function ww_d03_ret(ByRef SQL_Con As SqlConnection, _
                        ByVal m30_j23_code As Integer, _
                        ByVal d02_code As Long, _
                        ByVal m30_code As String) As Long

        '┏------------------------------------◇
        '　出渡すべき予約番号を求めます。
        Dim cmd As SqlCommand
        ' Sets the item aside for a waiting reservation of its title, then refreshes d03_keep. The
        ' candidate is the valid row with d03_d02_code exactly 0 and the lowest d03_order.
        ' Returns that reservation code, or 0 when none waits; d03_keep is refreshed in both
        ' cases.
        Dim sSQL As String
        Dim d03_code As Long '＿＿＿＿＿＿＿＿＿出渡すべき予約番号
        Dim d03_keep As Integer = 0
        Dim w_date_today As Date = Date.Today
        Dim rd As SqlDataReader

        ' Only rows whose d03_d02_code is exactly 0 qualify here, while BookReturn_d03_check also
        ' accepts negative values. Rows given a negative code by d03_can_Reserve_d01 are therefore
        ' skipped.
        sSQL = "SELECT d03_code FROM d03_reserve " & _
               "WHERE d03_valid=0 AND d03_j23_code=" & m30_j23_code.ToString & _
               " AND d03_d02_code=0 ORDER BY d03_order"

        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader
        If rd.Read Then
            d03_code = rd.GetSqlInt64(0).Value
        Else
            d03_code = 0
        End If
        rd.Close()
        cmd.Dispose()

        ' The update sets d03_ready=1 and today's d03_validday, which the keep and validflg
        ' routines read later. The d03_valid=0 guard repeats the selection test. d03_validday is
        ' embedded with Date.ToString in the client's culture. The item is then given
        ' m30_lendingflg=2.
        If d03_code > 0 Then

            sSQL = "UPDATE d03_reserve SET " & _
                            "d03_ready=1," & _
                            "d03_m30_code=@m30_code," & _
                            "d03_d02_code=" & d02_code.ToString & "," & _
                            "d03_validday='" & w_date_today.ToString & "'" & _
                            " WHERE d03_code=" & d03_code.ToString & _
                            " AND d03_valid=0"

            cmd = New SqlCommand(sSQL, SQL_Con)
            cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            '┏------------------------------------◇
            '　出渡されたので所蔵の状態を「予約中」に
            sSQL = "UPDATE m30_collection SET " & _
                            "m30_lendingflg=2" & _
                            " WHERE m30_code=@m30_code"

            cmd = New SqlCommand(sSQL, SQL_Con)
            cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        End If

        '┏------------------------------------◇
        '　所蔵数を調べる
        sSQL = "SELECT COUNT(d03_code) FROM d03_reserve" & _
               " WHERE d03_valid=0 AND d03_j23_code=" & m30_j23_code.ToString & " " & _
                " AND d03_ready=1 AND d03_d01_code<=0"
        ' d03_keep is recounted as the title's rows that are valid, ready and not lent
        ' (d03_d01_code 0 or negative). Unlike BookReserve_d03_keep_remake, this counts rows
        ' rather than distinct items. Example: two ready rows give keep = 2 on every valid,
        ' not-lent row of the title.
        cmd = New SqlCommand(sSQL, SQL_Con)
        rd = cmd.ExecuteReader

        If rd.Read Then
            d03_keep = rd.GetSqlInt32(0).Value
        Else
            d03_keep = 0
        End If
        rd.Close()
        cmd.Dispose()
        '┏------------------------------------◇
        '　所蔵数を○にする

        sSQL = "UPDATE d03_reserve SET " & _
            "d03_keep=" & d03_keep.ToString & _
            " WHERE d03_valid=0 AND d03_j23_code=" & m30_j23_code.ToString & _
            " AND d03_d01_code<=0"
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Return d03_code

    End Function

    'm30_codeの予約をキャンセルする
    Function d03_can_m30_code(ByRef SQL_Con As SqlConnection, _
                                 ByVal m30_code As String) As Boolean
        ' Invalidates valid reservations whose d03_d02_code points to a valid return row of item
        ' m30_code with d02_d03_assign 1. d03_syncflg is not incremented here.
        Dim cmd As SqlCommand
        Dim sSQL As String

        sSQL = "UPDATE d03_reserve SET " & _
               "d03_valid=1 " & _
               "WHERE d03_valid=0 AND d03_d02_code IN ( SELECT d02_code FROM d02_return WHERE d02_valid=0 AND d02_d03_assign=1 AND d02_m30_code=@m30_code)"
        cmd = New SqlCommand(sSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Function


    '┏-------------------------------------------------------*
    '┃　機能：￥０−貸出ファイルのキャンセル処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_can(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        '｜貸出データーの無効化処理
        Call d01_lend__cancel(SQL_Con, d01_code)
        '｜所蔵データーのフラッグを貸出中平戻す
        Call Set_m30_collection_lendingflg_d01_code(SQL_Con, d01_code, 0)
        '｜作本棚に、不明、紛失を書き込む
        Call Remake_j23_book3_by_d01_code(SQL_Con, d01_code)

        '｜予約データーは、貸出状態でないなら予約状態にする！
        Call d03_can_Reserve_d01(SQL_Con, d01_code)
        ' The order of the calls matters. d01_lend__cancel sets d01_valid=1 first, which
        ' d03_can_Reserve_d01 needs in order to find the title. The item and j23_book5 steps find
        ' their rows through d01_lend, which still holds the cancelled row. The function returns
        ' True whatever each step changed.
        Return True
    End Function

    '┏-------------------------------------------------------*
    '┃　機能：￥１−返却処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_ret(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        ' Normal return with flag 0, dated today. If no return code can be claimed, it returns
        ' False and leaves the lend untouched. Otherwise it links the lend and then runs
        ' d03_can_Reserve_d01, which only updates a reservation if the lend row is already
        ' invalid.
        Dim NewRetCode As Long
        If Not d02_new_d01_code(SQL_Con, NewRetCode, Date.Today.Date, d01_code, 0, 0) Then
            Return False
        Else
            d01_lend__return(SQL_Con, d01_code, NewRetCode)
            Call d03_can_Reserve_d01(SQL_Con, d01_code)
            Return True
        End If
    End Function

    '┏-------------------------------------------------------*
    '┃　機能：￥２−強制返却処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_frc(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        ' Returns the lend with flag 2, dated with the current date and time (Now) rather than
        ' today's date. No reservation step follows.
        Dim NewRetCode As Long
        If Not d02_new_d01_code(SQL_Con, NewRetCode, Now, d01_code, 0, 2) Then
            Return False
        Else
            d01_lend__return(SQL_Con, d01_code, NewRetCode)
            Return True
        End If
    End Function
    '┏-------------------------------------------------------*
    '┃　機能：￥４−館外貸出一括返却処理
    '┃　引数：SQL_Con
    '┃　戻値：true, 
    '┗-------------------------------------------------------*
    Function d01_npr_m30_code(ByRef SQL_Con As SqlConnection, _
                              ByVal w_m30_code As String) As Boolean
        ' The loop ends because each d01_npr links the lend to a return code above 0, after which
        ' the lend no longer matches the open-lend filter. Example: an item with two open lends
        ' takes two passes, and the third lookup returns 0.
        Dim w_d01_code As Long
        Dim w_j23_code As Integer

        ' Each pass closes one open lend of the item; the loop stops when no open lend is found,
        ' or returns False when a return row cannot be written.
        While get_d01_code_j23_code_from_m30_code(SQL_Con, w_m30_code, w_d01_code, w_j23_code) > 0
            If Not d01_npr(SQL_Con, w_d01_code) Then
                Return False
            End If
        End While

        Return True
    End Function
    '┏-------------------------------------------------------*
    '┃　機能：￥４−館外貸出返却処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_npr(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        ' Returns the lend with flag 4, dated today, and links the lend only on success; no
        ' reservation step follows.
        Dim NewRetCode As Long
        If Not d02_new_d01_code(SQL_Con, NewRetCode, Date.Today.Date, d01_code, 0, 4) Then
            Return False
        Else
            d01_lend__return(SQL_Con, d01_code, NewRetCode)
            Return True
        End If
    End Function

    '┏-------------------------------------------------------*
    '┃　機能：￥５−不明処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_unk(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        ' Flag 5 makes d02_new_d01_code also set the item's unknown flag, its unknown day,
        ' m30_lendflg and the borrower. The lend is linked only when that call succeeds.
        Dim NewRetCode As Long
        If d02_new_d01_code(SQL_Con, NewRetCode, Date.Today.Date, d01_code, 0, 5) Then
            d01_lend__return(SQL_Con, d01_code, NewRetCode)
        End If
    End Function

    '┏-------------------------------------------------------*
    '┃　機能：￥３−紛失処理
    '┃　引数：SQL_Con
    '┃　戻値：true, m30_code
    '┗-------------------------------------------------------*
    Function d01_los(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long) As Boolean
        ' Flag 3 works the same way with the loss flag and m30_lossday, and the lend is again
        ' linked only on success.
        Dim NewRetCode As Long
        If d02_new_d01_code(SQL_Con, NewRetCode, Date.Today.Date, d01_code, 0, 3) Then
            d01_lend__return(SQL_Con, d01_code, NewRetCode)
        End If
    End Function
End Module
