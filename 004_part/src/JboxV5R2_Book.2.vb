' Maintains the d01_lend, d02_return and d03_reserve tables, the m30_collection flags and the
' j23_book5 summary by building T-SQL text and running it on the caller's open SqlConnection,
' closing each reader and disposing each command before the next one starts. Higher-level calls
' chain lower ones in a fixed order: d01_ret and its siblings take a new d02 code from
' GetNext_d02, fill that row in d02_new_d01_code, then stamp the lend, while BookReserveCancel
' invalidates a reservation before renumbering d03_order and recomputing d03_validflg. The ranking
' methods rebuild work tables in the database for later reads. The bf_ fields are module-wide
' state written by BookReturn_d01_read.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Public Module JboxV5R2_Book
    ''' <summary>
    ''' Module-level fields are shared by every caller of the module, not held per call.
    ''' BookReturn_d01_read overwrites the d01, m23, j23, m15 and m05 values when it finds a row,
    ''' but on a miss it resets only bf_d01_code to 0, so the other fields keep whatever an earlier
    ''' read left in them.
    ''' </summary>
    Dim bf_d01_code As Long
    Dim bf_m23_code As String
    Dim bf_j23_code As Integer
    Dim bf_m15_code As Integer
    Dim bf_d02_day As String
    Dim bf_m05_code As Integer
    Dim bf_m05_code_mv As Integer

    ''' <summary>
    ''' The public Book* entry points from here down to BookValidflg_remake hand the same connection
    ''' to a private or public worker and return its result unchanged, adding no logic of their own.
    ''' </summary>
    Public Function Book_NDC_count(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Return BookNDC_count(SQL_Con)
    End Function

    ''' <summary>
    ''' Recounts d03_total for every j23 group in a single server-side batch; the worker it calls
    ''' also rewrites d03_keep in the same pass.
    ''' </summary>
    Public Function BookTotal_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Return BookReserve_d03_total_remakeAll(SQL_Con)
    End Function

    ''' <summary>
    ''' When i_j23_code is 0 the worker filters rows by i_m23_code instead, so at least one of the
    ''' two keys has to identify the group to be recounted.
    ''' </summary>
    Public Function BookTotal_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        Return BookReserve_d03_total_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function

    ''' <summary>
    ''' Renumbers d03_order from 1 within every j23 group that still has valid reservations with no
    ''' lend attached.
    ''' </summary>
    Public Function BookOrder_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Return BookReserve_d03_order_remakeAll(SQL_Con)
    End Function

    ''' <summary>
    ''' Same renumbering limited to one group; a j23 code of 0 makes the worker select the group by
    ''' m23 code.
    ''' </summary>
    Public Function BookOrder_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        Return BookReserve_d03_order_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function

    Public Function BookValidflg_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        Return BookReserve_d03_validflg_remakeAll(SQL_Con)
    End Function

    ''' <summary>
    ''' Recomputes d03_validflg for one group; because the flag compares d03_order with d03_keep, it
    ''' is only meaningful after order and keep have been brought up to date.
    ''' </summary>
    Public Function BookValidflg_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        Return BookReserve_d03_validflg_remake(SQL_Con, i_j23_code, i_m23_code)
    End Function

    ''' <summary>
    ''' Returns 0 when the reservation was cancelled and 1 when it already carries a d03_d01_code
    ''' and is left untouched. For an i_d03_code that does not exist, d01_code stays at its default
    ''' 0 and j23_code comes back 0, so the cancel path still runs and the final validflg pass,
    ''' given j23 0 and an empty m23 code, applies no group filter at all.
    ''' </summary>
    Public Function BookReserveCancel(ByRef SQL_Con As SqlClient.SqlConnection, _
                              ByVal i_d03_code As Long) As Integer
        Dim d02_code As Long
        Dim d01_code As Long
        Dim d03_order As Integer
        Dim d03_total As Integer
        Dim j23_code As Integer
        Dim m22_code As String = ""
        Dim ret As Integer = 0

        ' Loads the reservation's group, order, total and links in one read so that the branch
        ' below can decide on d01_code without a second query.
        Call BookReserve_d03_get_j23_code(SQL_Con, _
                                          i_d03_code, _
                                          j23_code, _
                                          m22_code, _
                                          d03_order, _
                                          d03_total, _
                                          d02_code, _
                                          d01_code)

        ' The order of steps matters: the row is invalidated first so the renumbering no longer
        ' counts it, and validflg is recomputed last because it compares the freshly renumbered
        ' d03_order with d03_keep. Example: orders 1, 2, 3 with the second one cancelled become 1
        ' and 2.
        If d01_code = 0 Then
            Call BookReserve_d03_cancel_d03_code(SQL_Con, i_d03_code, j23_code, d02_code)
            Call BookReserve_d03_order_remake(SQL_Con, j23_code, "")
            Call BookReserve_d03_validflg_remake(SQL_Con, j23_code, "")
        Else
            ret = 1
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Always reports True; whatever BookUserRanking returns is not looked at, so a caller learns
    ''' of a failure only through an exception from the SQL commands.
    ''' </summary>
    Public Function BookUserMakeRanking( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal DateS As String, _
    ByVal DateE As String, _
    ByVal m15_code As Integer, _
    ByVal m07_code As String, _
    ByVal m01_code As Integer, _
    ByVal m02_code As Integer) As Boolean
        Dim ret As Boolean = True
        Call BookUserRanking(SQL_Con, _
                             DateS, _
                             DateE, _
                             m15_code, _
                             m07_code, _
                             m01_code, _
                             m02_code)

        Return ret
    End Function

    ''' <summary>
    ''' Forwards every filter unchanged to BookCollectRanking and returns True regardless of what
    ''' that worker reports.
    ''' </summary>
    Public Function BookCollectMakeRanking( _
        ByRef SQL_Con As SqlClient.SqlConnection, _
        ByVal DateS As String, _
        ByVal DateE As String, _
        ByVal DateFu As Boolean, _
        ByVal DateSu As String, _
        ByVal DateEu As String, _
        ByVal m15_code As Integer, _
        ByVal m07_code As String, _
        ByVal m01_code As Integer, _
        ByVal m02_code As Integer, _
        ByVal m30_stopmode As Integer, _
        ByVal m30_unknownflg As Integer, _
        ByVal m30_lossflg As Integer, _
        ByVal m30_remove As Integer) As Boolean

        Dim ret As Boolean = True
        Call BookCollectRanking(SQL_Con, _
                                DateS, _
                                DateE, _
                                DateFu, _
                                DateSu, _
                                DateEu, _
                                m15_code, _
                                m07_code, _
                                m01_code, _
                                m02_code, _
                                m30_stopmode, _
                                m30_unknownflg, _
                                m30_lossflg, _
                                m30_remove)

        Return ret
    End Function

    ''' <summary>
    ''' Finds the lend of one m30 copy that is still valid and not yet returned, meaning
    ''' d01_d02_code is 0 or negative. Only the first row the reader yields is used, and the result
    ''' is left in the bf_ fields as well as returned.
    ''' </summary>
    Private Function BookReturn_d01_read(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String) As Long
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        '                                      0              1                2            3              4                5            6
        S = "SELECT d01_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m05_code,d01_lendday,d01_d02_code" & _
             " FROM d01_lend WHERE" & _
            " d01_valid=0 AND" & _
            " d01_d02_code <= 0 AND" & _
            " d01_m30_code=@m30_code"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)

        ' GetSqlInt64, GetSqlInt32 and GetSqlInt16 need the columns to have exactly those SQL
        ' types (bigint, int, smallint); a different column type makes the reader throw
        ' InvalidCastException, and a NULL makes Value throw.
        With SQL_cmd.ExecuteReader()
            If .Read() Then
                bf_d01_code = .GetSqlInt64(0).Value
                bf_m23_code = .GetSqlString(1).Value
                bf_j23_code = .GetSqlInt32(2).Value
                bf_m15_code = .GetSqlInt16(3).Value
                bf_m05_code = .GetSqlInt16(4).Value
            Else
                bf_d01_code = 0
            End If
            .Close()
        End With
        SQL_cmd.Dispose()

        Return bf_d01_code
    End Function

    ''' <summary>
    ''' Marks one lend as returned by writing the given d02_code into it; the input d01_code comes
    ''' back unchanged whether or not any row matched.
    ''' </summary>
    Private Function BookReturn_d01_retrun(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long, ByVal d02_code As Long) As Long
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        ' The numeric codes are joined into the text directly, which is only possible because both
        ' are Long; the syncflg counter is raised on the same row in the same statement.
        S = "UPDATE d01_lend SET d01_syncflg=d01_syncflg+1,d01_d02_code=" & d02_code.ToString & " WHERE" & _
             " d01_code=" & d01_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return d01_code
    End Function

    ''' <summary>
    ''' Returns the d01_m22_code of the copy's open lend, or an empty string when the copy has no
    ''' valid lend with d01_d02_code &lt;= 0; when several match, only the first row read is used.
    ''' </summary>
    Public Function d01_get_m22_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String) As String
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_rd As SqlClient.SqlDataReader
        Dim S As String
        Dim w_m22_code As String = ""

        S = "SELECT d01_m22_code FROM d01_lend WHERE" & _
            " d01_valid=0 AND" & _
            " d01_m30_code=@m30_code" & _
            " AND d01_d02_code<= 0"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", w_m30_code)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read() Then
            w_m22_code = SQL_rd.GetSqlString(0).Value
        End If
        SQL_rd.Close()

        SQL_cmd.Dispose()

        Return w_m22_code
    End Function

    ''' <summary>
    ''' Allocates a d02 code in a single batch: it reads MAX(d02_code), adds 1, inserts a row with
    ''' d02_valid 1 and d02_syncflg -1 under that code, and selects the code back. Example: a
    ''' current maximum of 41 inserts and returns 42. PRINT output goes to the connection's info
    ''' messages rather than the reader, so the first result the reader sees is the final SELECT.
    ''' </summary>
    Private Function Make_d02_code(ByRef SQL_Con As SqlClient.SqlConnection) As Long
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim ret As Long
        Dim SQL_rd As SqlClient.SqlDataReader
        Dim S As String

        S = "DECLARE @d02_code_w  BIGINT" & vbCr & _
            "SET @d02_code_w = 1" & vbCr & _
            "DECLARE d02_return_cursor1 CURSOR FOR" & vbCr & _
            "SELECT MAX(d02_code) FROM d02_return" & vbCr & _
            "OPEN d02_return_cursor1" & vbCr & _
            "FETCH NEXT FROM d02_return_cursor1" & vbCr & _
            "INTO @d02_code_w" & vbCr & _
            "IF @@FETCH_STATUS = 0" & vbCr & _
            "SET @d02_code_w = @d02_code_w + 1" & vbCr & _
            "ELSE" & vbCr & _
            "SET @d02_code_w = 1" & vbCr & _
            "PRINT STR(@d02_code_w)" & vbCr & _
            "CLOSE d02_return_cursor1" & vbCr & _
            "DEALLOCATE d02_return_cursor1" & vbCr & _
            "INSERT INTO d02_return (d02_code,d02_valid,d02_syncflg)" & _
            "VALUES(@d02_code_w,1,-1)" & vbCr & _
            "SELECT @d02_code_w"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()


        ' A missing result set row maps to 0, which callers can test for before using the code.
        If SQL_rd.Read() Then
            ret = SQL_rd.GetSqlInt64(0).Value
        Else
            ret = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()
        Return ret
    End Function

    ''' <summary>
    ''' Returns the d03_code of the lowest-ordered valid reservation in the j23 group that has no
    ''' d02 code yet, or 0 when the group has none.
    ''' </summary>
    Private Function BookReturn_d03_check(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer) As Long
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim ret As Long
        Dim SQL_rd As SqlClient.SqlDataReader
        Dim S As String

        S = "SELECT d03_code,d03_order,d03_total FROM d03_reserve WHERE" & _
            " d03_d02_code=0 AND" & _
            " d03_j23_code=" & j23_code.ToString & " AND" & _
            " d03_valid=0" & _
            " ORDER BY d03_order"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()


        If SQL_rd.Read() Then
            ret = SQL_rd.GetSqlInt64(0).Value
        Else
            ret = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()
        If ret < 0 Then ret = 0
        'Long型で返値の関数で、エラーの場合は、-1を返すが、wJL_Serve_ServeClass.vbでは、
        '-1を返すとエラーと判断してしまう為、JLの仕様変更が終わるまでは、ret<0なら、
        'ret = 0 としておく。
        Return ret
    End Function

    ''' <summary>
    ''' Binds one reservation to a return by writing d02_code into d03_d02_code and raising its
    ''' syncflg; the function hands back the d03_code it was given.
    ''' </summary>
    Private Function BookReturn_d03_set(ByRef SQL_Con As SqlClient.SqlConnection, _
                                        ByVal d03_code As Long, _
                                        ByVal j23_code As Integer, _
                                        ByVal d02_code As Long, _
                                        ByVal m05_code As Integer, _
                                        ByVal m05_code_mv As Integer) As Long
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_d02_code=" & d02_code.ToString & " WHERE" & _
             " d03_code=" & d03_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return d03_code
    End Function

    ''' <summary>
    ''' Always returns True; existence is signalled through j23_code instead, which is 0 when no d03
    ''' row has the code. On a miss the other ByRef outputs are not assigned, so they keep whatever
    ''' values the caller passed in.
    ''' </summary>
    Private Function BookReserve_d03_get_j23_code(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal i_d03_code As Long, _
                                                  ByRef j23_code As Integer, _
                                                  ByRef m22_code As String, _
                                                  ByRef d03_order As Integer, _
                                                  ByRef d03_total As Integer, _
                                                  ByRef d03_d02_code As Long, _
                                                  ByRef d03_d01_code As Long) As Boolean

        Dim SQL_cmd As SqlClient.SqlCommand
        Dim SQL_rd As SqlClient.SqlDataReader
        Dim S As String

        S = "SELECT d03_j23_code,d03_m22_code,d03_order,d03_total,d03_d02_code,d03_d01_code " & _
                     " FROM d03_reserve" & _
                     " WHERE d03_code=" & i_d03_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader

        If SQL_rd.Read Then

            j23_code = SQL_rd.GetSqlInt32(0).Value
            m22_code = SQL_rd.GetSqlString(1).Value
            d03_order = SQL_rd.GetSqlInt32(2).Value
            d03_total = SQL_rd.GetSqlInt32(3).Value
            d03_d02_code = SQL_rd.GetSqlInt64(4).Value
            d03_d01_code = SQL_rd.GetSqlInt64(5).Value

        Else

            j23_code = 0

        End If

        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' A negative group code is treated the same as a missing row, so callers only ever see 0
        ' or a positive j23 code.
        If j23_code < 0 Then j23_code = 0

        Return True
    End Function

    ''' <summary>
    ''' Before invalidating the reservation, recomputes d03_total and d03_keep for the rest of its
    ''' j23 group, leaving out i_d03_code explicitly so that the result does not depend on the order
    ''' of these statements. Example: five valid unlent rows including the cancelled one, two of the
    ''' other four holding a d02 code, give a total of 4 and a keep of 2.
    ''' </summary>
    Private Function BookReserve_d03_cancel_d03_code(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                     ByVal i_d03_code As Long, _
                                                     ByVal i_j23_code As Integer, _
                                                     ByVal i_d02_code As Long) As Boolean
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        Dim w_d03_total As Integer
        Dim w_d03_keep As Integer

        Dim SQL_rd As SqlClient.SqlDataReader

        ' COUNT on a named column counts only rows where that column is not NULL, so a row with a
        ' NULL d03_total is not counted in the new total.
        S = "SELECT COUNT(d03_total) FROM d03_reserve WHERE" & _
            " d03_code<>" & i_d03_code.ToString & " AND" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=" & i_j23_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        ' COUNT always yields one row, so the Else branch is a fallback only.
        If SQL_rd.Read() Then
            w_d03_total = SQL_rd.GetSqlInt32(0).Value
        Else
            w_d03_total = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' --- Count Reserve keep
        S = "SELECT COUNT(d03_d02_code) FROM d03_reserve WHERE" & _
            " d03_d02_code<>0 AND" & _
            " d03_valid=0 AND d03_code<>" & i_d03_code.ToString & " AND" & _
            " d03_d01_code=0 AND" & _
            "  d03_j23_code=" & i_j23_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read() Then
            w_d03_keep = SQL_rd.GetSqlInt32(0).Value
        Else
            w_d03_keep = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()
        ' The new total and keep are written only onto rows of the group that already hold a d02
        ' code; rows still waiting keep their previous d03_total and d03_keep.
        S = "UPDATE d03_reserve SET" & _
            " d03_syncflg=d03_syncflg+1," & _
            "d03_total=" & w_d03_total.ToString & "," & _
            "d03_keep=" & w_d03_keep.ToString & _
            " WHERE" & _
            " d03_d02_code<>0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_valid=0 AND" & _
            " d03_j23_code=" & i_j23_code.ToString
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        ' The cancelled row is switched to d03_valid 1 last and is not otherwise changed, so its
        ' d03_order stays as it was until a renumbering skips it.
        S = "UPDATE d03_reserve SET" & _
            " d03_syncflg=d03_syncflg+1," & _
            "d03_valid=1" & _
            " WHERE" & _
            " d03_code=" & i_d03_code.ToString

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Counts the valid rows of the group with d03_ready 1 and writes that number into d03_keep on
    ''' every valid row of the group. Example: three rows, two of them ready, all end up with
    ''' d03_keep 2.
    ''' </summary>
    Public Function BookReserve_d03_keep_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        Dim wh As String

        Dim w_d03_keep As Integer

        Dim SQL_rd As SqlClient.SqlDataReader

        ' The group is chosen by j23 code when one is given and by the m23 text otherwise; the m23
        ' value is always sent as a parameter, and SQL Server accepts a parameter that the text
        ' never refers to.
        If i_j23_code = 0 Then
            wh = "d03_m23_code=@m23_code"
        Else
            wh = "d03_j23_code=" & i_j23_code.ToString
        End If

        S = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND " & wh & "  AND d03_ready=1"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read() Then
            w_d03_keep = SQL_rd.GetSqlInt32(0).Value
        Else
            w_d03_keep = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' upd
        S = "UPDATE d03_reserve SET d03_keep=" & w_d03_keep.ToString & _
               " WHERE d03_valid=0 AND " & wh

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Sets d03_total on every valid, unlent row of the group to the number of such rows. Example:
    ''' five matching rows for j23 12 all receive d03_total 5. The cursor reads a single COUNT row,
    ''' which always exists, so the update always runs even when the count is 0 and no rows match
    ''' it.
    ''' </summary>
    Public Function BookReserve_d03_total_remake(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                 ByVal i_j23_code As Integer, _
                                                 ByVal i_m23_code As String) As Boolean
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        Dim wh As String


        If i_j23_code = 0 Then
            wh = "d03_m23_code=@m23_code"
        Else
            wh = "d03_j23_code=" & i_j23_code.ToString
        End If

        ' STR turns the count into right-aligned text, which SQL Server converts back implicitly
        ' when it is stored in the integer column.
        S = "DECLARE @d03_total_w INTEGER" & vbCr & _
            "DECLARE d03_code_cursor CURSOR FOR" & vbCr & _
            "SELECT COUNT(d03_code) FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " " & wh & vbCr & _
            "OPEN d03_code_cursor" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_total_w" & vbCr & _
            "IF @@FETCH_STATUS = 0" & vbCr & _
            "UPDATE d03_reserve SET" & _
            " d03_syncflg=d03_syncflg+1," & _
            "d03_total=STR(@d03_total_w)" & _
            " WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " " & wh & vbCr & _
            "CLOSE d03_code_cursor" & vbCr & _
            "DEALLOCATE d03_code_cursor"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Loops over every distinct j23 code that has valid, unlent reservations and, for each,
    ''' rewrites d03_total the same way as BookReserve_d03_total_remake and then d03_keep. The inner
    ''' cursors are declared and deallocated inside the loop body, which lets the same cursor names
    ''' be declared again on the next pass.
    ''' </summary>
    Private Function BookReserve_d03_total_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        ' The keep count in this batch takes every row with d03_ready 1 in the group, whatever its
        ' d03_valid and d03_d01_code, and is written onto all rows of the group with d03_d01_code
        ' 0, including invalid ones; this differs from the filters used by
        ' BookReserve_d03_keep_remake.
        S = "DECLARE @j23_code_w  INTEGER" & vbCr & _
            "DECLARE @d03_total_w INTEGER" & vbCr & _
            "DECLARE @d03_keep_w  INTEGER" & vbCr & _
            "DECLARE j23_code_cursor CURSOR FOR" & vbCr & _
            "SELECT DISTINCT d03_j23_code FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0" & vbCr & _
            "OPEN j23_code_cursor" & vbCr & _
            "FETCH NEXT FROM j23_code_cursor" & vbCr & _
            "INTO @j23_code_w" & vbCr & _
            "WHILE @@FETCH_STATUS = 0" & vbCr & _
            "BEGIN" & vbCr & _
            "DECLARE d03_code_cursor CURSOR FOR" & vbCr & _
            "SELECT COUNT(d03_code) FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=STR(@j23_code_w)" & vbCr & _
            "OPEN d03_code_cursor" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_total_w" & vbCr & _
            "IF @@FETCH_STATUS = 0" & vbCr & _
            "UPDATE d03_reserve SET" & _
            " d03_syncflg=d03_syncflg+1," & _
            "d03_total=STR(@d03_total_w)" & _
            " WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=STR(@j23_code_w)" & vbCr & _
            "CLOSE d03_code_cursor" & vbCr & _
            "DEALLOCATE d03_code_cursor" & vbCr & _
            "DECLARE d03_keep_cursor CURSOR FOR" & vbCr & _
            "SELECT COUNT(d03_code) FROM d03_reserve WHERE" & _
            " d03_ready=1 AND" & _
            " d03_j23_code=STR(@j23_code_w)" & vbCr & _
            "OPEN d03_keep_cursor" & vbCr & _
            "FETCH NEXT FROM d03_keep_cursor" & vbCr & _
            "INTO @d03_keep_w" & vbCr & _
            "IF @@FETCH_STATUS = 0" & vbCr & _
            "UPDATE d03_reserve SET" & _
            " d03_syncflg=d03_syncflg+1," & _
            "d03_keep=STR(@d03_keep_w)" & _
            " WHERE" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=STR(@j23_code_w)" & vbCr & _
            "CLOSE d03_keep_cursor" & vbCr & _
            "DEALLOCATE d03_keep_cursor" & vbCr & _
            "FETCH NEXT FROM j23_code_cursor" & vbCr & _
            "INTO @j23_code_w" & vbCr & _
            "END" & vbCr & _
            "CLOSE j23_code_cursor" & vbCr & _
            "DEALLOCATE j23_code_cursor"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Renumbers the valid, unlent reservations of one group as 1, 2, 3 and so on, following their
    ''' current d03_order. Example: orders 2, 5, 9 become 1, 2, 3. Rows that share the same
    ''' d03_order get consecutive numbers in whatever order the server returns them.
    ''' </summary>
    Public Function BookReserve_d03_order_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "DECLARE @d03_order_w INTEGER" & vbCr & _
            "DECLARE @d03_code_w  BIGINT" & vbCr & _
            "SET @d03_order_w = 1" & vbCr & _
            "DECLARE d03_code_cursor CURSOR FOR" & vbCr

        ' A j23 code of 0 selects the group through the @m23_code parameter; any other value is
        ' embedded in the text as a number.
        If i_j23_code = 0 Then
            S = S & "SELECT d03_code FROM d03_reserve WHERE" & _
                " d03_valid=0 AND" & _
                " d03_d01_code=0 AND" & _
                " d03_m23_code=@m23_code ORDER BY d03_order" & vbCr
        Else
            S = S & "SELECT d03_code FROM d03_reserve WHERE" & _
                " d03_valid=0 AND" & _
                " d03_d01_code=0 AND" & _
                " d03_j23_code=" & i_j23_code.ToString & " ORDER BY d03_order" & vbCr
        End If


        S = S & "SELECT d03_code FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=" & i_j23_code.ToString & " ORDER BY d03_order" & vbCr & _
            "OPEN d03_code_cursor" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_code_w" & vbCr & _
            "WHILE @@FETCH_STATUS = 0" & vbCr & _
            "BEGIN" & vbCr & _
            "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_order=STR(@d03_order_w)" & _
            " WHERE" & _
            " d03_code=STR(@d03_code_w)" & vbCr & _
            "SET @d03_order_w = @d03_order_w + 1" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_code_w" & vbCr & _
            "END" & vbCr & _
            "CLOSE d03_code_cursor" & vbCr & _
            "DEALLOCATE d03_code_cursor"

        ' The whole renumbering runs as one batch on the server, so only a single round trip is
        ' made however many rows the group holds.
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()


        Return True
    End Function

    Private Function BookReserve_d03_order_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "DECLARE @j23_code_w  INTEGER" & vbCr & _
            "DECLARE @d03_order_w INTEGER" & vbCr & _
            "DECLARE @d03_code_w  BIGINT" & vbCr & _
            "DECLARE j23_code_cursor CURSOR FOR" & vbCr & _
            "SELECT DISTINCT d03_j23_code FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0" & vbCr & _
            "OPEN j23_code_cursor" & vbCr & _
            "FETCH NEXT FROM j23_code_cursor" & vbCr & _
            "INTO @j23_code_w" & vbCr & _
            "WHILE @@FETCH_STATUS = 0" & vbCr & _
            "BEGIN" & vbCr & _
            "SET @d03_order_w = 1" & vbCr & _
            "DECLARE d03_code_cursor CURSOR FOR" & vbCr & _
            "SELECT d03_code FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_d01_code=0 AND" & _
            " d03_j23_code=STR(@j23_code_w) ORDER BY d03_order" & vbCr & _
            "OPEN d03_code_cursor" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_code_w" & vbCr & _
            "WHILE @@FETCH_STATUS = 0" & vbCr & _
            "BEGIN" & vbCr & _
            "UPDATE d03_reserve SET d03_syncflg=d03_syncflg+1,d03_order=STR(@d03_order_w)" & _
            " WHERE" & _
            " d03_code=STR(@d03_code_w)" & vbCr & _
            "SET @d03_order_w = @d03_order_w + 1" & vbCr & _
            "FETCH NEXT FROM d03_code_cursor" & vbCr & _
            "INTO @d03_code_w" & vbCr & _
            "END" & vbCr & _
            "CLOSE d03_code_cursor" & vbCr & _
            "DEALLOCATE d03_code_cursor" & vbCr & _
            "FETCH NEXT FROM j23_code_cursor" & vbCr & _
            "INTO @j23_code_w" & vbCr & _
            "END" & vbCr & _
            "CLOSE j23_code_cursor" & vbCr & _
            "DEALLOCATE j23_code_cursor"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()


        Return True
    End Function

    ''' <summary>
    ''' Runs two complementary updates over valid, unlent rows. The first clears d03_validflg where
    ''' d03_order exceeds d03_keep or d03_validday is today or later; the second sets it to 1 where
    ''' d03_order is within d03_keep and d03_validday is before today. The conditions are exact
    ''' opposites, so a row switched off by the first statement cannot be switched on again by the
    ''' second in the same call. Example: with keep 2, a row of order 1 whose validday is before
    ''' today gets 1, while a row of order 3 currently flagged goes to 0.
    ''' </summary>
    Private Function BookReserve_d03_validflg_remake( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal i_j23_code As Integer, _
    ByVal i_m23_code As String) As Boolean
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S_wh_ValueOff As String
        Dim S_wh_ValueOn As String

        ' Today is embedded as literal text, so the comparison depends on the server accepting
        ' that string as a date; the time part is fixed at midnight.
        S_wh_ValueOff = "UPDATE d03_reserve SET" & _
                        " d03_syncflg=d03_syncflg+1," & _
                        "d03_validflg=0 WHERE" & _
                        " d03_valid=0 AND" & _
                        " d03_d01_code=0 AND" & _
                        " d03_validflg>0 AND" & _
                       " ( d03_order> d03_keep OR " & _
                       " d03_validday>='" & Today.ToString("yyyy/MM/dd 00:00:00") & "')"

        S_wh_ValueOn = "UPDATE d03_reserve SET" & _
                       " d03_syncflg=d03_syncflg+1," & _
                       "d03_validflg=1" & _
                       " WHERE" & _
                       " d03_valid=0 AND" & _
                       " d03_d01_code=0 AND" & _
                       " d03_validflg=0" & _
                       " AND ( d03_order<=d03_keep AND d03_validday< '" & Today.ToString("yyyy/MM/dd 00:00:00") & "')"

        ' A positive j23 code narrows both updates to that group, and a non-empty m23 code does so
        ' when there is no j23 code; with neither, both updates cover every valid, unlent
        ' reservation, which is how the All variant below works.
        If i_j23_code > 0 Then
            S_wh_ValueOff = S_wh_ValueOff & " AND d03_j23_code=" & i_j23_code.ToString
            S_wh_ValueOn = S_wh_ValueOn & " AND d03_j23_code=" & i_j23_code.ToString
        Else
            If i_m23_code.Length > 0 Then
                S_wh_ValueOff = S_wh_ValueOff & " AND d03_m23_code=@m23_code"
                S_wh_ValueOn = S_wh_ValueOn & " AND d03_m23_code=@m23_code"
            End If
        End If

        SQL_cmd = New SqlClient.SqlCommand(S_wh_ValueOff, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        SQL_cmd = New SqlClient.SqlCommand(S_wh_ValueOn, SQL_Con)
        AddSqlText(SQL_cmd, "@m23_code", i_m23_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True
    End Function

    Private Function BookReserve_d03_validflg_remakeAll(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean
        '-------------------------------------
        Return BookReserve_d03_validflg_remake(SQL_Con, 0, "")
    End Function

    ''' <summary>
    ''' Allocates the next d03 code in one batch, starting at 1 on an empty table because ISNULL
    ''' turns the missing maximum into 0. Example: a maximum of 57 gives 58. The new row is inserted
    ''' invalid (d03_valid 1) with d03_order 9999 and syncflg -1, and the code is returned, or 0
    ''' when no row comes back.
    ''' </summary>
    Public Function Make_d03_code(ByRef SQL_Con As SqlClient.SqlConnection) As Long
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim ret As Long

        Dim SQL_rd As SqlClient.SqlDataReader

        Dim S As String

        S = "DECLARE @d03_code_w  BIGINT" & vbCr & _
            "SET @d03_code_w = 1" & vbCr & _
            "DECLARE d03_reserve_cursor1 CURSOR FOR" & vbCr & _
            "SELECT ISNULL(MAX(d03_code),0) FROM d03_reserve" & vbCr & _
            "OPEN d03_reserve_cursor1" & vbCr & _
            "FETCH NEXT FROM d03_reserve_cursor1" & vbCr & _
            "INTO @d03_code_w" & vbCr & _
            "SET @d03_code_w = @d03_code_w + 1" & vbCr & _
            "CLOSE d03_reserve_cursor1" & vbCr & _
            "DEALLOCATE d03_reserve_cursor1" & vbCr & _
            "INSERT INTO d03_reserve (d03_code,d03_valid,d03_order,d03_syncflg)" & _
            "VALUES(@d03_code_w,1,9999,-1)" & vbCr & _
            "SELECT @d03_code_w"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read Then
            ret = SQL_rd.GetSqlInt64(0).Value
        Else
            ret = 0
        End If

        SQL_rd.Close()
        SQL_cmd.Dispose()

        Return ret
    End Function

    ''' <summary>
    ''' Clears the lending flag on the m30 row and copies the return day of the given d02 row into
    ''' m30_returnday; if that d02 row does not exist, the subquery yields NULL and m30_returnday is
    ''' set to NULL.
    ''' </summary>
    Private Function BookReturn_m30_lendingflg_Off(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                   ByVal m30_code As String, _
                                                   ByVal j23_code As Integer, _
                                                   ByVal d02_code As Long) As String
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        '#[KASHITSU]# 貸出中ＯＦＦとリターンデーをＵＰさせる
        S = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_lendingflg=0," & _
              "m30_returnday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " & _
              "WHERE m30_code =@m30_code"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return m30_code
    End Function

    ''' <summary>
    ''' Besides clearing the lending flag and copying the return day, sets m30_unknownflg to 1 and
    ''' records the m22 code on the m30 row, both values passed as parameters.
    ''' </summary>
    Private Function BookReturn_m30_unknownflg_On(ByRef SQL_Con As SqlClient.SqlConnection, _
                                                  ByVal m30_code As String, _
                                                  ByVal j23_code As Integer, _
                                                  ByVal d02_code As Long, _
                                                  ByVal m22_code As String) As String
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        '#[KASHITSU]# 貸出中ＯＦＦとリターンデーをＵＰさせる
        S = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_lendingflg=0,m30_unknownflg=1,m30_m22_code=@m22_code," & _
              "m30_returnday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " & _
              "WHERE m30_code =@m30_code"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m22_code", m22_code)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return m30_code
    End Function

    ''' <summary>
    ''' Like the unknown-flag variant, but it sets m30_lossflg and writes the d02 return day into
    ''' m30_lossday instead of m30_returnday.
    ''' </summary>
    Private Function BookReturn_m30_lossflg_On(ByRef SQL_Con As SqlClient.SqlConnection, _
                                               ByVal m30_code As String, _
                                               ByVal j23_code As Integer, _
                                               ByVal d02_code As Long, _
                                               ByVal m22_code As String) As String
        '-------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1,m30_lendingflg=0,m30_lossflg=1,m30_m22_code=@m22_code," & _
              "m30_lossday=(SELECT d02_returnday FROM d02_return WHERE d02_code=" & d02_code.ToString & ") " & _
              "WHERE m30_code =@m30_code"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m22_code", m22_code)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return m30_code
    End Function

    Private Function BookNDC_count(ByRef SQL_Con As SqlClient.SqlConnection) As Boolean


        Return True
    End Function

    ''' <summary>
    ''' Rebuilds w02w_user_ranking from scratch in six steps. First it empties the table, adds a row
    ''' for each m22_user with m22_validflg 0 whose m14_authuser row has m14_sumflg 0, and fills two
    ''' values per user: a lend count and a sum of j23_rpage, both under the same date, m15 and m07
    ''' filters. Then it runs six rank passes: overall, within m01, and within m01 plus m02, once
    ''' for each of the two values.
    ''' </summary>
    Private Function BookUserRanking( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal DateS As String, _
    ByVal DateE As String, _
    ByVal m15_code As Integer, _
    ByVal m07_code As String, _
    ByVal m01_code As Integer, _
    ByVal m02_code As Integer) As Boolean
        '----------------------------------------------------------------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        Dim where_DateS As String
        Dim where_DateE As String
        Dim where_m15_code As String
        Dim where_m07_code As String

        ' An empty m07_code is replaced by one space, which serves as the "no filter" marker
        ' tested below; that space is also what gets stored in w02w_m07_code.
        If m07_code.Length < 1 Then m07_code = " "

        ' Date bounds are inclusive: the start is taken from midnight of DateS and the end up to
        ' 23:59:59 of DateE, each built by appending the time text to the parameter. An empty
        ' string drops that bound, but the empty value is still written into w02w_date_s or
        ' w02w_date_e.
        If DateS.Length > 0 Then
            where_DateS = " AND @DateS + ' 00:00:00'<=d01_lendday"
        Else
            where_DateS = ""
        End If

        If DateE.Length > 0 Then
            where_DateE = " AND @DateE + ' 23:59:59'>=d01_lendday"
        Else
            where_DateE = ""
        End If

        If m15_code = 0 Then


            where_m15_code = ""
        Else


            where_m15_code = " AND d01_m15_code=" & m15_code.ToString
        End If

        ' The classification filter is a prefix match: m30_ndc must start with m07_code.
        If m07_code = " " Then
            where_m07_code = ""
        Else
            where_m07_code = " AND m30_ndc LIKE @m07_code + '%'"
        End If

        ' If a user has no m14_authuser row, the TOP 1 subquery yields NULL and the comparison
        ' with 0 is not true, so that user gets no ranking row at all.
        S = "DELETE w02w_user_ranking " & vbCr & _
        "INSERT INTO w02w_user_ranking (w02w_code,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_name,w02w_date_s,w02w_date_e,w02w_m15_code,w02w_m07_code) (" & _
        " SELECT m22_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,@DateS,@DateE," & m15_code.ToString & ",@m07_code " & _
        "  FROM m22_user WHERE m22_validflg=0 AND (SELECT TOP 1 m14_sumflg FROM m14_authuser WHERE m14_code=m22_m14_code)=0)" & vbCr & _
        "UPDATE w02w_user_ranking " & _
        " SET w02w_rank1_value = ( SELECT COUNT( d01_code ) FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code WHERE w02w_code=d01_m22_code AND d01_valid=0 " & where_m15_code & where_m07_code & where_DateS & where_DateE & ")" & _
        " ,   w02w_rank2_value = ( SELECT ISNULL(SUM(ISNULL(j23_rpage,0)),0) FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code JOIN j23_book4 ON d01_j23_code=j23_code WHERE w02w_code=d01_m22_code AND d01_valid=0 " & where_m15_code & where_m07_code & where_DateS & where_DateE & ")"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@DateS", DateS)
        AddSqlText(SQL_cmd, "@DateE", DateE)
        AddSqlText(SQL_cmd, "@m07_code", m07_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()


        ' Rank is one plus the number of rows with a strictly higher value, so ties share a rank
        ' and the next rank is skipped. Example: values 10, 10, 7 get ranks 1, 1, 3. The cursor
        ' walks each distinct value once and writes its rank onto all rows that have that value.
        S = "DECLARE @W02_RANK_V INTEGER" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        S = "DECLARE @W02_RANK_V INTEGER" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        ' The same competition ranking, computed separately within each w02w_m01_code; the
        ' correlated subquery counts only rows of the same m01 code, and the update is limited to
        ' that code.
        S = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        S = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        ' The narrowest level ranks within each pair of m01 and m02 codes, matching both codes in
        ' the count and in the update.
        S = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        S = "DECLARE @W02_M01_CODE SMALLINT" & vbCrLf & _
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

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Builds three work tables with rank data per j23 code over m30_collection rows that pass the
    ''' chosen filters. Table 1 holds the lend count and page total for each code, table 2 is a copy
    ''' of it with renamed columns, and table 3 adds competition ranks for both values. The tables
    ''' are dropped and recreated on every call, so the results persist in the database until the
    ''' next call.
    ''' </summary>
    Private Function BookCollectRanking(ByRef SQL_Con As SqlClient.SqlConnection, _
                                        ByVal DateS As String, _
                                        ByVal DateE As String, _
                                        ByVal DateFu As Boolean, _
                                        ByVal DateSu As String, _
                                        ByVal DateEu As String, _
                                        ByVal m15_code As Integer, _
                                        ByVal m07_code As String, _
                                        ByVal m01_code As Integer, _
                                        ByVal m02_code As Integer, _
                                        ByVal m30_stopmode As Integer, _
                                        ByVal m30_unknownmode As Integer, _
                                        ByVal m30_lossmode As Integer, _
                                        ByVal m30_removemode As Integer) As Boolean
        '----------------------------------------------------------------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        Dim where_DateS As String
        Dim where_DateE As String
        Dim where_DateSu As String
        Dim where_DateEu As String
        Dim where_m30_stopflg As String
        Dim where_m30_unknownflg As String
        Dim where_m30_lossflg As String
        Dim where_m30_remove As String
        Dim where_m15_code As String
        Dim where_m01_code As String
        Dim where_m02_code As String
        Dim where_m07_code As String
        Dim ret As Boolean

        ' ; NULL値の補正用パラメータ - m07_codeが未入力のときの対応
        If m07_code.Length < 1 Then
            m07_code = " "
        End If

        ' ; Where句パラメータ - 貸出日追加分
        If DateS.Length > 0 Then
            where_DateS = " AND @DateS + ' 00:00:00'<=d01_lendday"
        Else
            where_DateS = ""
        End If
        If DateE.Length > 0 Then
            where_DateE = " AND @DateE + ' 23:59:59'>=d01_lendday"
        Else
            where_DateE = ""
        End If

        ' ; Where句パラメータ - 受入日追加分
        If DateFu Then
            If DateSu.Length > 0 Then
                where_DateSu = " AND @DateSu + ' 00:00:00'<=m30_receiveday"
            Else
                where_DateSu = ""
            End If
            If DateEu.Length > 0 Then
                where_DateEu = " AND @DateEu + ' 23:59:59'>=m30_receiveday"
            Else
                where_DateEu = ""
            End If
        Else
            where_DateSu = ""
            where_DateEu = ""
        End If

        ' ; Where句パラメータ - 利用対象区分
        If m15_code > 0 Then where_m15_code = " AND d01_m15_code=" & m15_code.ToString Else where_m15_code = ""

        ' ; Where句パラメータ - 施設コード 、　住所コード(市区町村)
        If m01_code > 0 Then where_m01_code = " AND d01_m01_code=" & m01_code.ToString Else where_m01_code = ""
        If m02_code > 0 Then where_m02_code = " AND d01_m02_code=" & m02_code.ToString Else where_m02_code = ""

        ' ; Where句パラメータ - 分類
        If m07_code = " " Then
            where_m07_code = ""
        Else
            where_m07_code = " AND m30_ndc LIKE @m07_code + '%'"
        End If

        ' ; Where句パラメータ - 除籍扱い
        Select Case m30_stopmode
            Case 0             ' ; 対象外
                where_m30_stopflg = " AND m30_stopflg=0"
            Case 1             ' ; 対象
                where_m30_stopflg = " AND m30_stopflg=1"
            Case Else          ' ; 全て
                where_m30_stopflg = ""
        End Select

        ' ; Where句パラメータ - 行方不明
        Select Case m30_unknownmode
            Case 0             ' ; 対象外
                where_m30_unknownflg = " AND m30_unknownflg<=0"
            Case 1             ' ; 対象
                where_m30_unknownflg = " AND m30_unknownflg>=1"
            Case Else          ' ; 全て
                where_m30_unknownflg = ""
        End Select

        ' ; Where句パラメータ - 紛失
        Select Case m30_lossmode
            Case 0             ' ; 対象外
                where_m30_lossflg = " AND m30_lossflg=0"
            Case 1             ' ; 対象
                where_m30_lossflg = " AND m30_lossflg>=1"
            Case Else          ' ; 全て
                where_m30_lossflg = ""
        End Select

        ' ; Where句パラメータ - 除籍
        Select Case m30_removemode
            Case 0             ' ; 対象外
                where_m30_remove = " AND m30_remove<0"
            Case 1             ' ; 対象
                where_m30_remove = " AND m30_remove>=0"
            Case Else          ' ; 全て
                where_m30_remove = ""
        End Select

        'テンポラリーテーブルの削除（w02w_collect_ranking1）
        Call BookCollectRanking_DropTable("w02w_collect_ranking1", SQL_Con)

        ' ; テンポラリーテーブル作成（w02w_collect_ranking1）
        S = "SELECT DISTINCT m30_j23_code, " & _
            "(SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_sumflg=0 AND m30_j23_code=d01_j23_code" & _
            where_DateS & where_DateE & _
            where_m15_code & where_m01_code & where_m02_code & _
            ") as 'lend_count1' ,0 as 'lend_page1' INTO w02w_collect_ranking1 " & _
            "FROM m30_collection WHERE m30_valid=0" & _
            where_m30_stopflg & where_m30_unknownflg & where_m30_lossflg & where_m30_remove & where_m07_code & where_DateSu & where_DateEu
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@DateS", DateS)
        AddSqlText(SQL_cmd, "@DateE", DateE)
        AddSqlText(SQL_cmd, "@DateSu", DateSu)
        AddSqlText(SQL_cmd, "@DateEu", DateEu)
        AddSqlText(SQL_cmd, "@m07_code", m07_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        'テンポラリーテーブルの削除（w02w_collect_ranking2）
        Call BookCollectRanking_DropTable("w02w_collect_ranking2", SQL_Con)

        ' The page total is the lend count times the title's j23_rpage; when there is no j23_book4
        ' row the product is NULL and ISNULL stores 0. Example: 8 lends of a 200-page title give
        ' 1600.
        S = "UPDATE w02w_collect_ranking1 " & _
            "SET lend_page1=ISNULL(lend_count1*(SELECT j23_rpage FROM j23_book4 WHERE j23_code=m30_j23_code),0)"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        ' ; テンポラリーテーブル作成（w02w_collect_ranking2）
        S = "SELECT m30_j23_code as 'm30_j23_code_2', lend_count1 as 'lend_count2',lend_page1 as 'lend_page2' INTO w02w_collect_ranking2 FROM w02w_collect_ranking1"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        'テンポラリーテーブルの削除（w02w_collect_ranking3）
        Call BookCollectRanking_DropTable("w02w_collect_ranking3", SQL_Con)

        'テンポラリーテーブル作成（w02w_collect_ranking3） - 作成結果にランク情報を一緒に付加
        S = "SELECT m30_j23_code,lend_count1,lend_page1," & _
             "(SELECT COUNT(m30_j23_code_2)+1 FROM w02w_collect_ranking2 WHERE lend_count1<lend_count2) as 'rank1' ," & _
             "(SELECT COUNT(m30_j23_code_2)+1 FROM w02w_collect_ranking2 WHERE lend_page1 <lend_page2 ) as 'rank2' " & _
             " INTO w02w_collect_ranking3 FROM w02w_collect_ranking1"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return ret

    End Function

    ''' <summary>
    ''' Any exception from the DROP is caught and discarded, which covers the normal case where the
    ''' table does not exist yet. The table name is joined into the statement as raw text; the
    ''' callers in this module pass only fixed literal names.
    ''' </summary>
    Private Sub BookCollectRanking_DropTable(ByVal tbl As String, ByRef SQL_Con As SqlClient.SqlConnection)
        Dim ACMD As SqlClient.SqlCommand
        Dim S As String
        Try
            S = "DROP TABLE " & tbl
            ACMD = New SqlClient.SqlCommand(S, SQL_Con)
            ACMD.ExecuteNonQuery()
            ACMD.Dispose()
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The new code is the larger of max(d02_code)+1 and max(d01_d02_code)+1, so it is never below
    ''' a code that lend rows already point at. Example: d02 maximum 41 and d01_d02_code maximum 57
    ''' give 58. Both candidates start at 1000, so an empty d01_lend keeps the result at 1000 or
    ''' more. The reserved row carries only its code; d02_new_d01_code fills in the rest.
    ''' </summary>
    Public Function GetNext_d02(ByRef SQL_Con As SqlClient.SqlConnection, ByRef Next_d02_code As Long) As Boolean
        Dim ACMD As SqlClient.SqlCommand
        Dim ASDR As SqlClient.SqlDataReader
        Dim S As String
        Dim w_d01_code As Long = 1000

        Next_d02_code = 1000

        ' The reads and the insert run inside one explicit transaction on this connection, and the
        ' commit is sent as its own command. The lock hint holds the read until the commit, so a
        ' second terminal waits instead of taking the same code. A failure rolls the transaction
        ' back and is thrown on.
        S = "BEGIN TRANSACTION"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()

        Try
        S = "SELECT TOP 1 d02_code FROM d02_return WITH (UPDLOCK, HOLDLOCK) ORDER BY d02_code DESC"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ASDR = ACMD.ExecuteReader

        If ASDR.Read Then
            Next_d02_code = ASDR.GetSqlInt64(0).Value + 1
        End If
        ASDR.Close()
        ACMD.Dispose()

        ' Rows are taken in descending order, so only the single largest d01_d02_code is read; a
        ' negative largest value makes the candidate 0 or less, and the d02 maximum then wins.
        S = "SELECT TOP 1 d01_d02_code FROM d01_lend ORDER BY d01_d02_code DESC"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ASDR = ACMD.ExecuteReader

        If ASDR.Read Then
            w_d01_code = ASDR.GetSqlInt64(0).Value + 1
        End If
        ASDR.Close()
        ACMD.Dispose()

        If Next_d02_code < w_d01_code Then
            Next_d02_code = w_d01_code
        End If

        ' The insert sits inside the transaction, so the code is reserved and committed together
        ' with the reads that chose it.
        S = "INSERT INTO d02_return (d02_code)VALUES(" & Next_d02_code.ToString & ")"

        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()

        S = "COMMIT TRANSACTION"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()
        Catch
            If (ASDR IsNot Nothing) AndAlso (Not ASDR.IsClosed) Then
                ASDR.Close()
            End If
            ACMD = New SqlClient.SqlCommand("IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION", SQL_Con)
            ACMD.ExecuteNonQuery()
            ACMD.Dispose()
            Throw
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Mirrors GetNext_d02 on the lend side: the same transaction, lock hint and rollback pattern,
    ''' taking the larger of max(d01_code)+1 and max(d02_d01_code)+1, each candidate starting at
    ''' 1000. Example: 120 and 95 give 121. The inserted d01_lend row holds only its code.
    ''' </summary>
    Public Function GetNext_d01(ByRef SQL_Con As SqlClient.SqlConnection, ByRef Next_d01_code As Long) As Boolean
        Dim ACMD As SqlClient.SqlCommand
        Dim ASDR As SqlClient.SqlDataReader
        Dim S As String
        Dim w_d02_code As Long = 1000


        Next_d01_code = 1000

        S = "BEGIN TRANSACTION"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()

        Try
        S = "SELECT TOP 1 d01_code FROM d01_lend WITH (UPDLOCK, HOLDLOCK) ORDER BY d01_code DESC"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ASDR = ACMD.ExecuteReader

        If ASDR.Read Then
            Next_d01_code = ASDR.GetSqlInt64(0).Value + 1
        End If
        ASDR.Close()
        ACMD.Dispose()

        S = "SELECT TOP 1 d02_d01_code FROM d02_return ORDER BY d02_d01_code DESC"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ASDR = ACMD.ExecuteReader

        If ASDR.Read Then
            w_d02_code = ASDR.GetSqlInt64(0).Value + 1
        End If
        ASDR.Close()
        ACMD.Dispose()

        If Next_d01_code < w_d02_code Then
            Next_d01_code = w_d02_code
        End If

        S = "INSERT INTO d01_lend (d01_code)VALUES(" & Next_d01_code.ToString & ")"

        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()


        S = "COMMIT TRANSACTION"
        ACMD = New SqlClient.SqlCommand(S, SQL_Con)
        ACMD.ExecuteNonQuery()
        ACMD.Dispose()
        Catch
            If (ASDR IsNot Nothing) AndAlso (Not ASDR.IsClosed) Then
                ASDR.Close()
            End If
            ACMD = New SqlClient.SqlCommand("IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION", SQL_Con)
            ACMD.ExecuteNonQuery()
            ACMD.Dispose()
            Throw
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Takes a new d02 code through GetNext_d02, which commits its own transaction, so the bare d02
    ''' row already exists even if the batch below fails. The batch then fills that row from the
    ''' lend and from the m30_collection and m22_user rows, and updates the copy's flags. If
    ''' d01_code matches no lend, the cursor fetch leaves both codes NULL: the lookups fall back to
    ''' their ISNULL defaults and the m30 update matches nothing.
    ''' </summary>
    Public Function d02_new_d01_code( _
        ByRef SQL_Con As SqlClient.SqlConnection, _
        ByRef Next_d02_code As Long, _
        ByVal retDay As Date, _
        ByVal d01_code As Long, _
        ByVal d03_assign As Long, _
        ByVal d02_returnflg As Integer) As Boolean
        '----------------------------------------------------------------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        Dim w_d03_assign As String = ""
        Dim m30_flg As String = ""

        ' ; 次のシーケンスの取得
        GetNext_d02(SQL_Con, Next_d02_code)

        ' ; d03_assign接続シーケンスを文字列化
        If d03_assign < 0 Then
            w_d03_assign = "0"
        Else
            w_d03_assign = "1"
        End If

        ' ; 返却フラグ別処理 
        Select Case d02_returnflg
            Case 0
                m30_flg = ",m30_lendingflg=0"
            Case 1
                m30_flg = ",m30_lendingflg=0"
            Case 2
                m30_flg = ",m30_lendingflg=0"
            Case 3
                m30_flg = ",m30_lendingflg=0,m30_m22_code=@WM22_CODE,m30_lossday='" & retDay.ToString & "',m30_lossflg=1,m30_lendflg=1"
            Case 4
                m30_flg = ",m30_lendingflg=0"
            Case 5
                m30_flg = ",m30_lendingflg=0,m30_m22_code=@WM22_CODE,m30_unknownday='" & retDay.ToString & "',m30_unknownflg=1,m30_lendflg=1"
        End Select

        ' ; d01_lendから以下の情報を取得し、d02_returnにインサート
        '   m22_code, j23,code, m30_code, m22_code, d01_code,retDay, d03_assign
        ' ; この他、m30_collection と m22_userから以下の情報を取得し、インサート
        '   m23_code, j23_code, m15_code, m01_code, m02_code, m22_sexcode
        S = "DECLARE @WM22_CODE     VARCHAR(40)" & vbCrLf & _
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
          ",d02_d03_assign=" & w_d03_assign & vbCrLf & _
          ",d02_returnflg=" & d02_returnflg.ToString & vbCrLf & _
          ",d02_m23_code= ISNULL( (SELECT m30_j23_ksno_code FROM m30_collection WHERE m30_code=@WM30_CODE),'')" & vbCrLf & _
          ",d02_j23_code= ISNULL( (SELECT m30_j23_code      FROM m30_collection WHERE m30_code=@WM30_CODE),0 )" & vbCrLf & _
          ",d02_m15_code= ISNULL( (SELECT m30_m15_code      FROM m30_collection WHERE m30_code=@WM30_CODE),0 )" & vbCrLf & _
          ",d02_m01_code= ISNULL( (SELECT m22_m01_code      FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
          ",d02_m02_code= ISNULL( (SELECT m22_m02_code      FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
          ",d02_sex     = ISNULL( (SELECT m22_sex           FROM m22_user       WHERE m22_code=@WM22_CODE),0 )" & vbCrLf & _
          " WHERE d02_code=" & Next_d02_code.ToString & vbCrLf & _
          "UPDATE m30_collection SET m30_syncflg=m30_syncflg+1" & m30_flg & " WHERE m30_code=@WM30_CODE"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Invalidates a lend only while it has no return attached (d01_d02_code 0 or negative); a lend
    ''' that has already been returned is left unchanged.
    ''' </summary>
    Private Sub d01_lend__cancel(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        S = "UPDATE d01_lend SET d01_syncflg=d01_syncflg+1,d01_valid=1 WHERE d01_d02_code<=0 AND d01_code=" & d01_code.ToString
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    ''' <summary>
    ''' The previous d01_d02_code is saved into d01_d02_code_old before the new one is written.
    ''' Because the WHERE accepts codes of 0 or less, a lend reopened with -1 by d02_Cancel_Lend_d02
    ''' can be returned again.
    ''' </summary>
    Private Sub d01_lend__return(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long, ByVal d02_code As Long)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "UPDATE d01_lend SET d01_syncflg=d01_syncflg+1,d01_d02_code_old=d01_d02_code,d01_d02_code=" & d02_code.ToString & " WHERE d01_d02_code<=0 AND d01_code=" & d01_code.ToString
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    Public Function d02_Cancel_Lend_d02( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal d02_code As Long, _
    ByVal m30_code As String) As Long
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim j23_code As Integer
        Dim SQL_rd As SqlClient.SqlDataReader
        Dim S As String
        Dim w_int32 As SqlTypes.SqlInt32
        Dim w_int64 As SqlTypes.SqlInt64

        ' The return row is invalidated only when the copy has no lend that is both valid and still
        ' open (d01_d02_code 0, or -1 for a lend re-opened by a cancel); the NOT IN list is empty otherwise.
        S = "UPDATE d02_return SET d02_syncflg=d02_syncflg+1,d02_valid=1 WHERE" & _
            " d02_valid=0 AND" & _
            " d02_code=" & d02_code.ToString & " AND" & _
            " d02_m30_code NOT IN" & _
            " (SELECT d01_m30_code FROM d01_lend WHERE" & _
            " d01_valid=0 AND" & _
            " d01_d02_code<=0 AND" & _
            " d01_m30_code=@m30_code)"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

        S = "SELECT d02_code,d02_j23_code FROM d02_return WHERE" & _
            " d02_valid=1 AND" & _
            " d02_code=" & d02_code.ToString
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        ' Zero goes back to the caller when the first update cancelled no return row; the lends,
        ' the copy flag and the title summary are then left untouched.
        d02_code = 0
        If SQL_rd.Read() Then
            w_int64 = SQL_rd.GetSqlInt64(0)
            d02_code = w_int64.Value
            w_int32 = SQL_rd.GetSqlInt32(1)
            j23_code = w_int32.Value
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' Every lend that points at the cancelled return is reopened with d01_d02_code -1, keeping
        ' the return code in d01_d02_code_old. The copy is then marked as lent again, and the
        ' j23_book5 row is rebuilt for the j23 code read from the return row.
        If d02_code > 0 Then
            S = "UPDATE d01_lend SET d01_syncflg=d01_syncflg+1,d01_d02_code_old=d01_d02_code,d01_d02_code=-1 WHERE" & _
                " d01_d02_code=" & d02_code.ToString
            SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
            Set_m30_collection_lendingflg(SQL_Con, m30_code, 1)
            Remake_j23_book5_by_j23_code(SQL_Con, j23_code)
        End If

        Return d02_code
    End Function

    ''' <summary>
    ''' The lend is found through a scalar subquery placed directly in the comparison; a d01_code
    ''' with no row makes the subquery NULL, so no m30 row matches and nothing changes.
    ''' </summary>
    Public Sub Set_m30_collection_lendingflg_d01_code( _
    ByRef SQL_Con As SqlClient.SqlConnection, _
    ByVal d01_code As Long, ByVal flg As Integer)
        Set_m30_collection_lendingflg_wh(SQL_Con, "(SELECT TOP 1 d01_m30_code FROM d01_lend WHERE d01_code=" & d01_code.ToString & ")", flg)
    End Sub

    ''' <summary>
    ''' Single quotes inside the code are doubled so the value can be embedded as a SQL string
    ''' literal.
    ''' </summary>
    Public Sub Set_m30_collection_lendingflg(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String, ByVal flg As Integer)
        Set_m30_collection_lendingflg_wh(SQL_Con, "'" & Replace(m30_code, "'", "''") & "'", flg)
    End Sub

    ''' <summary>
    ''' m30_code_wh is raw SQL text placed after the equals sign, so it has to be either a quoted
    ''' literal or a scalar subquery, as the two wrappers above produce. This update does not touch
    ''' m30_syncflg.
    ''' </summary>
    Public Sub Set_m30_collection_lendingflg_wh(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code_wh As String, ByVal flg As Integer)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "UPDATE m30_collection SET m30_lendingflg=" & flg.ToString & _
            " WHERE m30_code =" & m30_code_wh
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Resolves the lend's j23 code with a subquery and rebuilds the j23_book5 row for it through
    ''' the shared worker.
    ''' </summary>
    Public Sub Remake_j23_book3_by_d01_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long)
        Remake_j23_book5_by_j23_code_wh(SQL_Con, "( SELECT TOP 1 d01_j23_code FROM d01_lend WHERE d01_code=" & d01_code.ToString & ")")
    End Sub

    Public Sub Remake_j23_book5_by_j23_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer)
        Remake_j23_book5_by_j23_code_wh(SQL_Con, j23_code.ToString)
    End Sub

    Public Sub Remake_j23_book5_by_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String)
        Remake_j23_book5_by_j23_code_wh(SQL_Con, Get_j23_code_by_m30_code(SQL_Con, m30_code).ToString)
    End Sub

    ''' <summary>
    ''' Deletes and re-inserts one j23_book5 row in a single batch. If the code has no j23_book1
    ''' row, the delete still runs and nothing is inserted, so the summary row simply disappears.
    ''' </summary>
    Public Sub Remake_j23_book5_by_j23_code_wh(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code_wh As String)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        Search_lib.NewbookFlgMod(SQL_Con, "")

        ' Both search-flag groups get the same six values: the flag of some copy of the title (TOP
        ' 1 with no ORDER BY), the count of valid, non-lendflg, non-lost, m30_remove<0 copies, how
        ' many of those have m30_lendingflg 1, the reservation count (identical for both groups),
        ' and stop-flagged copies split by lending flag. The last column is the earliest
        ' m30_newbookday after '1800/1/1', or '1799/01/01' when there is none.
        S = "DELETE FROM j23_book5 WHERE j23_code =" & j23_code_wh & vbCr & _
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
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs with the copy's open lend (valid, d01_d02_code 0 or less) and
    ''' returns its d01 code; both outputs are reset to 0 first, so a miss returns 0 and leaves 0 in
    ''' both.
    ''' </summary>
    Public Function get_d01_code_j23_code_from_m30_code( _
                 ByVal SQL_Con As SqlClient.SqlConnection, _
                 ByVal w_m30_code As String, _
                 ByRef w_d01_code As Long, _
                 ByRef w_j23_code As Integer) As Long
        '----------------------------------------------------------------------------------------------
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim AREADER As SqlClient.SqlDataReader
        Dim S As String
        Dim w_int32 As SqlTypes.SqlInt32
        Dim w_int64 As SqlTypes.SqlInt64

        w_d01_code = 0
        w_j23_code = 0

        S = "SELECT d01_code,d01_j23_code FROM d01_lend WHERE" & _
            " d01_valid=0 AND" & _
            " d01_d02_code <= 0 AND" & _
             " d01_m30_code=@m30_code"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", w_m30_code)
        AREADER = SQL_cmd.ExecuteReader()

        If AREADER.Read() Then
            w_int64 = AREADER.GetSqlInt64(0)
            w_d01_code = w_int64.Value
            w_int32 = AREADER.GetSqlInt32(1)
            w_j23_code = w_int32.Value
        End If
        AREADER.Close()
        SQL_cmd.Dispose()

        Return w_d01_code
    End Function

    ''' <summary>
    ''' Gives the lowest-ordered reservation of the lend's j23 group that has validflg 0 and no d02
    ''' code a d03_d02_code equal to minus the d01_code, and clears its d03_d01_code. Example:
    ''' d01_code 58 stores -58. The subquery requires the lend to have d01_valid 1, which
    ''' d01_lend__cancel sets just before this is called in d01_can.
    ''' </summary>
    Public Sub d03_can_Reserve_d01(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String
        S = "UPDATE d03_reserve SET d03_d01_code=0,d03_d02_code=" & (0 - d01_code).ToString & " WHERE d03_code " & _
            " IN (SELECT TOP 1 d03_code FROM d03_reserve" & _
            " WHERE d03_validflg=0 AND d03_d02_code=0 AND d03_j23_code " & _
            " IN (SELECT d01_j23_code FROM d01_lend WHERE d01_valid=1 AND d01_code=" & d01_code.ToString & ")" & _
            " ORDER BY d03_order )"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Binds the lowest-ordered reservation of the group that has validflg 0 and no d02 code yet to
    ''' the return, writing the code both into d03_d02_code and d03_d02_code_keep and storing the
    ''' return day as text.
    ''' </summary>
    Public Sub xx_d03_ret_Reserve(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer, ByVal m30_code As String, ByVal d02_code As Long, ByVal retDay As Date)
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        S = "UPDATE d03_reserve SET d03_d02_code=" & d02_code.ToString & ",d03_d02_code_keep=" & d02_code.ToString & _
            ",d03_returnday='" & retDay.ToString & "'" & _
            " WHERE d03_code " & _
            "IN (SELECT TOP 1 d03_code FROM d03_reserve" & _
            " WHERE d03_validflg=0 AND d03_d02_code=0 AND d03_j23_code=" & j23_code.ToString & _
            " ORDER BY d03_order )"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Sub

    ''' <summary>
    ''' This gives a returned copy to the reservation with the lowest d03_order among open
    ''' reservations of the title that are not yet held. The copy is marked with m30_lendingflg=2,
    ''' and the held count is rewritten for the title. It returns that reservation's code, or 0 when
    ''' there is none.
    ''' </summary>
    Public Function d03_ret(ByRef SQL_Con As SqlClient.SqlConnection, _
                            ByVal m30_j23_code As Integer, _
                            ByVal d02_code As Long, _
                            ByVal m30_code As String) As Long

        Dim SQL_cmd As SqlClient.SqlCommand
        Dim d03_code As Long
        Dim w_int As Integer = 0
        Dim day As Date = Date.Today

        Dim SQL_rd As SqlClient.SqlDataReader
        Dim w_int32 As SqlTypes.SqlInt32
        Dim S As String


        ' The smallest d03_order (the oldest reservation) comes first, and only that first row is read.
        S = "SELECT d03_code FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_j23_code=" & m30_j23_code.ToString & " AND" & _
            " d03_d02_code=0 ORDER BY d03_order"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read Then
            d03_code = SQL_rd.GetSqlInt64(0).Value
        Else
            d03_code = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' upd
        If d03_code > 0 Then
            ' The update repeats the d03_valid=0 test, so a reservation invalidated between the
            ' read and this statement is not changed; d03_validday is set to today.
            S = "UPDATE d03_reserve SET d03_ready=1,d03_m30_code=@m30_code,d03_d02_code=" & d02_code.ToString & _
                 ",d03_validday='" & day.ToString & "'" & _
                 " WHERE" & _
                 " d03_code=" & d03_code.ToString & _
                 " AND d03_valid=0"

            SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
            AddSqlText(SQL_cmd, "@m30_code", m30_code)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            S = "UPDATE m30_collection SET m30_lendingflg=2 WHERE m30_code=@m30_code"
            SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
            AddSqlText(SQL_cmd, "@m30_code", m30_code)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End If

        ' ; 予約取置き数の取得と書き込みブロック
        S = "SELECT COUNT(d03_code) FROM d03_reserve WHERE" & _
            " d03_valid=0 AND" & _
            " d03_j23_code=" & m30_j23_code.ToString & "  AND" & _
            " d03_ready=1 AND" & _
            " d03_d01_code<=0"

        ' This block runs whether or not a reservation was found. The number of valid ready rows
        ' with d03_d01_code 0 or less is written into d03_keep on every valid row of the group
        ' with d03_d01_code 0 or less. Example: two ready rows give each such row d03_keep 2.
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_rd = SQL_cmd.ExecuteReader()

        If SQL_rd.Read() Then
            w_int32 = SQL_rd.GetSqlInt32(0)
            w_int = w_int32.Value
        Else
            w_int = 0
        End If
        SQL_rd.Close()
        SQL_cmd.Dispose()

        ' upd
        S = "UPDATE d03_reserve SET d03_keep=" & w_int.ToString & _
               " WHERE d03_valid=0 AND" & _
               " d03_j23_code=" & m30_j23_code.ToString & " AND" & _
               " d03_d01_code<=0"

        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()


        Return d03_code
    End Function

    Public Function d03_can_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String) As Boolean
        Dim SQL_cmd As SqlClient.SqlCommand
        Dim S As String

        ' Invalidates valid reservations that point at a valid return of this copy whose
        ' d02_d03_assign is 1; reservations linked to returns of other copies are not touched.
        S = "UPDATE d03_reserve SET d03_valid=1 WHERE" & _
             " d03_valid=0 AND" & _
             " d03_d02_code IN" & _
             " ( SELECT d02_code FROM d02_return WHERE d02_valid=0 AND d02_d03_assign=1 AND d02_m30_code=@m30_code)"
        SQL_cmd = New SqlClient.SqlCommand(S, SQL_Con)
        AddSqlText(SQL_cmd, "@m30_code", m30_code)
        SQL_cmd.ExecuteNonQuery()
        SQL_cmd.Dispose()
    End Function

    ''' <summary>
    ''' The order matters: the lend is invalidated first because d03_can_Reserve_d01 only looks at
    ''' lends with d01_valid 1, and the lending flag is cleared before the j23_book5 rebuild so that
    ''' the rebuilt counts already see the copy as not lent.
    ''' </summary>
    Public Function d01_can(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Call d01_lend__cancel(SQL_Con, d01_code)
        Call Set_m30_collection_lendingflg_d01_code(SQL_Con, d01_code, 0)
        Call Remake_j23_book3_by_d01_code(SQL_Con, d01_code)
        Call d03_can_Reserve_d01(SQL_Con, d01_code)
        Return True
    End Function

    ''' <summary>
    ''' Creates the return row dated today with return flag 0 before stamping the lend, since
    ''' d02_new_d01_code reads the lend's m22 and m30 codes while the lend still counts as open.
    ''' </summary>
    Public Function d01_ret(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Dim d02_code As Long
        Call d02_new_d01_code(SQL_Con, d02_code, Today.Date, d01_code, 0, 0)
        Call d01_lend__return(SQL_Con, d01_code, d02_code)
        Call d03_can_Reserve_d01(SQL_Con, d01_code)
    End Function

    ''' <summary>
    ''' Same sequence as d01_ret but with return flag 2 and the current date and time as the return
    ''' moment; reservations are not touched.
    ''' </summary>
    Public Function d01_frc(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Dim d02_code As Long
        Call d02_new_d01_code(SQL_Con, d02_code, Now, d01_code, 0, 2)
        Call d01_lend__return(SQL_Con, d01_code, d02_code)
    End Function

    ''' <summary>
    ''' Each pass returns one open lend of the copy through d01_npr, which writes the new d02 code
    ''' into d01_d02_code. The loop stops once get_d01_code_j23_code_from_m30_code no longer finds a
    ''' valid lend with d01_d02_code 0 or less.
    ''' </summary>
    Public Function d01_npr_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String) As Boolean
        Dim w_d01_code As Long
        Dim w_j23_code As Integer

        While get_d01_code_j23_code_from_m30_code(SQL_Con, w_m30_code, w_d01_code, w_j23_code) > 0
            Call d01_npr(SQL_Con, w_d01_code)
        End While

        Return True
    End Function

    ''' <summary>
    ''' Return flag 4 only clears the lending flag on the copy, the same as a normal return, but
    ''' keeps a distinct d02_returnflg value on the return row.
    ''' </summary>
    Public Function d01_npr(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Dim d02_code As Long
        Call d02_new_d01_code(SQL_Con, d02_code, Today.Date, d01_code, 0, 4)
        Call d01_lend__return(SQL_Con, d01_code, d02_code)
        Return True
    End Function

    ''' <summary>
    ''' Return flag 5 makes d02_new_d01_code also set the unknown flag, the unknown day and the last
    ''' user on the copy.
    ''' </summary>
    Public Function d01_unk(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Dim d02_code As Long
        Call d02_new_d01_code(SQL_Con, d02_code, Today.Date, d01_code, 0, 5)
        Call d01_lend__return(SQL_Con, d01_code, d02_code)
    End Function

    ''' <summary>
    ''' Return flag 3 makes d02_new_d01_code also set the loss flag, the loss day and the last user
    ''' on the copy.
    ''' </summary>
    Public Function d01_los(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long) As Boolean
        Dim d02_code As Long
        Call d02_new_d01_code(SQL_Con, d02_code, Today.Date, d01_code, 0, 3)
        Call d01_lend__return(SQL_Con, d01_code, d02_code)
    End Function

    ''' <summary>
    ''' Sends the value as a VarChar parameter whose size is taken from the value; Nothing is turned
    ''' into an empty string, so the parameter is never NULL.
    ''' </summary>
    Private Sub AddSqlText(ByVal SQL_cmd As SqlClient.SqlCommand, ByVal name As String, ByVal value As String)
        SQL_cmd.Parameters.Add(name, SqlDbType.VarChar).Value = If(value, "")
    End Sub

End Module
