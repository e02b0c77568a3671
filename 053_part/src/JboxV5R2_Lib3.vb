' Queries d03_reserve for one or several members' reservations and reports whether items are held
' for them. CheckReserveBookKeep_m22 fills this module's candidate arrays and copies the
' reservations it judges held into the keep arrays; the two counters tell how many entries of each
' are valid. The forMe functions instead fill the shared ret_d03_ arrays and look up each title's
' j23_m15_code. The other functions return single counts or a 0/1/2 status, and the two _max
' functions read limits from the ret_media_ arrays, which must be filled before they are called.
Option Strict Off
Option Explicit On

Imports CvIME.CvDLL
Imports System.Data.SqlClient

Public Module JboxV5R2_Lib3

    ''' <summary>
    ''' The arrays below are declared with upper bound 1000, which gives 1001 slots, but the fill
    ''' loop in CheckReserveBookKeep_m22 stops at 999 entries.
    ''' </summary>
    Private Const d03_code_list_n_max As Integer = 1000
    ''' <summary>
    ''' Number of valid entries in w_d03_code_list and w_j23_code_list; slots beyond it keep stale
    ''' values from earlier calls.
    ''' </summary>
    Public d03_code_list_n As Integer
    ''' <summary>
    ''' Number of valid entries in w_d03_code_keep and w_j23_code_keep, which run parallel by index.
    ''' </summary>
    Public d03_code_keep_n As Integer
    Public w_d03_code_list(d03_code_list_n_max) As Long
    Public w_d03_code_keep(d03_code_list_n_max) As Long
    Public w_j23_code_list(d03_code_list_n_max) As Integer
    Public w_j23_code_keep(d03_code_list_n_max) As Integer
    '予約引き当て（可能性あり）
    Public Function CheckReserveBookKeep_m22(ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, _
            ByVal m22_name As String _
            ) As Boolean
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        Dim i As Integer
        Dim d03_code As Long
        Dim j23_code As Integer
        Dim d03_m30_mediatype(d03_code_list_n_max) As Integer
        Dim d03_m30_mediaflg(d03_code_list_n_max) As Integer
        Dim j As Integer
        Dim d03_mediatype_code_count As Integer
        Dim d03_mediatype_code_count_all As Integer
        Dim d03_mediatype_code As Integer
        j = 0
        d03_code = 0
        d03_mediatype_code_count = 0
        d03_mediatype_code_count_all = 0
        d03_mediatype_code = 0
        CheckReserveBookKeep_m22 = False
        w_Sql = "SELECT d03_code,d03_j23_code FROM d03_reserve " + _
                "WHERE d03_valid=0 AND d03_m22_code=@m22_code" + _
                " AND d03_d01_code<=0"
        d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
        d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        d_sqlRdr = d_sqlCmd.ExecuteReader
        d03_code_list_n = 0
        d03_code_keep_n = 0
        ret_d03_code_list_n = 0
        Do Until Not d_sqlRdr.Read
            ' Reading stops after 999 rows, and any remaining reservations are not examined.
            If d03_code_list_n < d03_code_list_n_max - 1 Then
                w_d03_code_list(d03_code_list_n) = d_sqlRdr.GetSqlInt64(0).Value
                w_j23_code_list(d03_code_list_n) = d_sqlRdr.GetSqlInt32(1).Value
                d03_code_list_n += 1
            Else
                Exit Do
            End If
        Loop
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
        For i = 0 To d03_code_list_n - 1
            d03_code = w_d03_code_list(i)
            j23_code = w_j23_code_list(i)
            '数量
            d03_mediatype_code_count = CheckReserveBookKeep_m22_get_sql_COUNT(SQL_Con, _
                    "SELECT COUNT(d03_code)" & _
                    "              FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString _
            )
            ' Counts the open reservations on the same title whose code is not above this one,
            ' which is this reservation's 1-based position when codes are taken in ascending
            ' order.
            d03_mediatype_code_count_all = CheckReserveBookKeep_m22_get_sql_COUNT(SQL_Con, _
                    "SELECT COUNT(d03_code)" & _
                    "              FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString & _
                    " AND d03_code<=" & d03_code.ToString _
            )
            ' Counts distinct items already assigned to open valid reservations of the title.
            d03_mediatype_code = CheckReserveBookKeep_m22_get_sql_COUNT(SQL_Con, _
                    "SELECT COUNT(DISTINCT d03_m30_code)" & _
                    " FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_d02_code>0 AND d03_j23_code=" & j23_code.ToString _
            )
            ' Example: a title has open reservations 10, 12 and 15, and this one is 12, so its
            ' position is 2. With two distinct items assigned it is recorded as held; with one it
            ' is not.
            If d03_mediatype_code > 0 And _
            d03_mediatype_code >= d03_mediatype_code_count_all Then  '全数かキープ分複数済み
                CheckReserveBookKeep_m22 = True
                w_d03_code_keep(d03_code_keep_n) = d03_code
                w_j23_code_keep(d03_code_keep_n) = j23_code
                d03_code_keep_n += 1
            End If
        Next
    End Function
    ''' <summary>
    ''' Runs a single-value count through the SqlLog wrappers and returns the first column of the
    ''' first row as Int32, or -1 when no row comes back.
    ''' </summary>
    Private Function CheckReserveBookKeep_m22_get_sql_COUNT(ByRef SQL_Con As SqlConnection, ByVal sql As String) As Integer
        Dim SQL_Cmd As SqlCommand = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
        Dim SQL_Rdr As SqlDataReader = SqlLog.SQL_Con_ExecuteReader(SQL_Cmd)
        If SqlLog.SQL_Con_rdrRead(SQL_Rdr) Then
            CheckReserveBookKeep_m22_get_sql_COUNT = SQL_Rdr.GetSqlInt32(0).Value
        Else
            CheckReserveBookKeep_m22_get_sql_COUNT = -1
        End If
        SqlLog.SQL_Con_rdrClose(SQL_Rdr)
        SQL_Cmd.Dispose()
    End Function

    '返却可能な予約（当人へ）
    Public Function CheckReserveBookKeep_m22_forMe(ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, _
            ByVal m22_name As String _
            ) As Integer
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        Dim i As Integer

        ret_d03_code_list_n = 0
        w_Sql = "SELECT d03_code,d03_j23_code FROM d03_reserve " + _
                "WHERE d03_m22_code=@m22_code" + _
                " AND d03_d01_code=0 AND d03_keep > 0 AND d03_keep >= d03_total AND d03_valid=0"
        d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
        d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        d_sqlRdr = d_sqlCmd.ExecuteReader
        Do Until Not d_sqlRdr.Read
            If ret_d03_code_list_n < 3000 Then
                ret_d03_m22_code(ret_d03_code_list_n) = m22_code
                ret_d03_m22_name(ret_d03_code_list_n) = m22_name
                ret_d03_code_list(ret_d03_code_list_n) = d_sqlRdr.GetSqlInt64(0).Value
                ret_d03_j23_code_list(ret_d03_code_list_n) = d_sqlRdr.GetSqlInt32(1).Value
                ret_d03_code_list_n += 1
            Else
                Exit Do
            End If
        Loop
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
        For i = 0 To ret_d03_code_list_n - 1
            w_Sql = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + ret_d03_j23_code_list(i).ToString
            d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
            d_sqlRdr = d_sqlCmd.ExecuteReader
            If d_sqlRdr.Read Then
                ret_d03_m30_mediatype(i) = d_sqlRdr.GetSqlInt16(0).Value
            Else
                ret_d03_m30_mediatype(i) = -1
            End If
            d_sqlRdr.Close()
            d_sqlCmd.Dispose()
        Next
        Return ret_d03_code_list_n
    End Function
    '返却可能な予約（当人へ）連絡のための
    Public Function CheckReserveBookKeep_m22_forMe_all(ByRef SQL_Con As SqlConnection, _
            ByRef d_m22_code() As String, _
            ByRef d_m22_name() As String, _
            ByVal m22_user_count As Integer _
            ) As Integer
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        Dim i As Integer

        ret_d03_code_list_n = 0
        For i = 0 To m22_user_count - 1
            w_Sql = "SELECT d03_code,d03_j23_code FROM d03_reserve " + _
                    "WHERE d03_m22_code=@m22_code" + _
                    " AND d03_d01_code=0 AND d03_keep > 0 AND d03_keep >= d03_total AND d03_valid=0"
            d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
            d_sqlCmd.Parameters.AddWithValue("@m22_code", If(d_m22_code(i), ""))
            d_sqlRdr = d_sqlCmd.ExecuteReader
            Do Until Not d_sqlRdr.Read
                If ret_d03_code_list_n < 3000 Then
                    ret_d03_m22_code(ret_d03_code_list_n) = d_m22_code(i)
                    ret_d03_m22_name(ret_d03_code_list_n) = d_m22_name(i)
                    ret_d03_code_list(ret_d03_code_list_n) = d_sqlRdr.GetSqlInt64(0).Value
                    ret_d03_j23_code_list(ret_d03_code_list_n) = d_sqlRdr.GetSqlInt32(1).Value
                    ret_d03_code_list_n += 1
                Else
                    Exit Do
                End If
            Loop
            d_sqlRdr.Close()
            d_sqlCmd.Dispose()
        Next
        For i = 0 To ret_d03_code_list_n - 1
            w_Sql = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + ret_d03_j23_code_list(i).ToString
            d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
            d_sqlRdr = d_sqlCmd.ExecuteReader
            If d_sqlRdr.Read Then
                ret_d03_m30_mediatype(i) = d_sqlRdr.GetSqlInt16(0).Value
            Else
                ret_d03_m30_mediatype(i) = -1
            End If
            d_sqlRdr.Close()
            d_sqlCmd.Dispose()
        Next
        Return ret_d03_code_list_n
    End Function
    ''' <summary>
    ''' Counts one member's valid reservations of one title with d03_d01_code exactly 0; returns 0
    ''' if the reader yields no row.
    ''' </summary>
    Public Function CheckReserveBook_m22_j23(ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, _
            ByVal j23_code As Integer _
            ) As Integer
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand

        CheckReserveBook_m22_j23 = 0
        w_Sql = "SELECT COUNT(d03_code) FROM d03_reserve " + _
                "WHERE d03_valid=0 AND d03_d01_code=0 " + _
                "AND d03_m22_code=@m22_code" + _
                " AND d03_j23_code=" + j23_code.ToString
        d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
        d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        d_sqlRdr = d_sqlCmd.ExecuteReader
        If d_sqlRdr.Read Then
            CheckReserveBook_m22_j23 = d_sqlRdr.GetSqlInt32(0).Value
        End If
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
    End Function
    ''' <summary>
    ''' Returns 0 when the member has an open reservation on the item's title whose d03_keep has
    ''' reached d03_order. Otherwise it returns 1 when anyone has an open reservation on that title
    ''' with a positive d03_order, and 2 when neither holds. If m30_code matches no collection row,
    ''' the subquery yields NULL, neither query matches, and the result is 2.
    ''' </summary>
    Public Function CheckReserveBook_m30(ByRef SQL_Con As SqlConnection, _
            ByVal m30_code As String, _
            ByVal m22_code As String _
            ) As Integer

        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand

        Dim ReserveKeep As Integer = 2

        ' This first test always passes because ReserveKeep was just set to 2; the second test
        ' runs only when the first query found nothing.
        If ReserveKeep = 2 Then
            w_Sql = "SELECT d03_code " + _
                    "FROM d03_reserve  " + _
                    "WHERE d03_m22_code =@m22_code" + _
                    " AND d03_d01_code <= 0 AND d03_keep >= d03_order AND d03_valid=0 " + _
                    " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code)"
            d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
            d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            d_sqlCmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            d_sqlRdr = d_sqlCmd.ExecuteReader()
            If d_sqlRdr.Read Then
                ReserveKeep = 0
            End If
            d_sqlRdr.Close()
            d_sqlCmd.Dispose()
        End If
        If ReserveKeep = 2 Then
            w_Sql = "SELECT d03_code " + _
                    "FROM d03_reserve  " + _
                    "WHERE d03_d01_code <= 0 AND d03_order>0 AND d03_valid=0 " + _
                    " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code)"
            d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
            d_sqlCmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            d_sqlRdr = d_sqlCmd.ExecuteReader()
            If d_sqlRdr.Read Then
                ReserveKeep = 1
            End If
            d_sqlRdr.Close()
            d_sqlCmd.Dispose()
        End If
        Return ReserveKeep

    End Function
    Public Function drop_d03_list(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Counts the member's valid reservations with d03_d01_code exactly 0, unlike the not-positive
    ''' test used by CheckReserveBookKeep_m22.
    ''' </summary>
    Public Function get_reserve_all(ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String _
            ) As Integer
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        get_reserve_all = 0
        w_Sql = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_m22_code=@m22_code"
        d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
        d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        d_sqlRdr = d_sqlCmd.ExecuteReader
        If d_sqlRdr.Read Then
            get_reserve_all = d_sqlRdr.GetSqlInt32(0).Value
        End If
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
    End Function
    ''' <summary>
    ''' Same count as get_reserve_all, restricted to one d03_m15_code.
    ''' </summary>
    Public Function get_reserve_m15(ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, _
            ByVal m15_code As Integer _
            ) As Integer
        Dim w_Sql As String
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        get_reserve_m15 = 0
        w_Sql = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code=0 AND d03_m22_code=@m22_code" + _
                " AND d03_m15_code=" + m15_code.ToString
        d_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
        d_sqlCmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        d_sqlRdr = d_sqlCmd.ExecuteReader
        If d_sqlRdr.Read Then
            get_reserve_m15 = d_sqlRdr.GetSqlInt32(0).Value
        End If
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
    End Function
    ''' <summary>
    ''' Index 0 of ret_media_m17_normal_res is the general limit; the 0 assignment is immediately
    ''' overwritten.
    ''' </summary>
    Public Function get_reserve_all_max() As Integer
        get_reserve_all_max = 0
        get_reserve_all_max = ret_media_m17_normal_res(0)
    End Function
    ''' <summary>
    ''' Starts from the index 0 limit and scans indices 1 through ret_media_count inclusive, with
    ''' the last match winning. Example: with ret_media_count 2 and codes 5 and 7 at indices 1 and
    ''' 2, m15_code 7 returns the value at index 2, and 9 returns the index 0 value.
    ''' </summary>
    Public Function get_reserve_m15_max(ByVal m15_code As Integer) As Integer
        Dim i As Integer
        get_reserve_m15_max = 0
        get_reserve_m15_max = ret_media_m17_normal_res(0)
        For i = 1 To ret_media_count
            If ret_media_m15_code(i) = m15_code Then
                get_reserve_m15_max = ret_media_m17_normal_res(i)
            End If
        Next
    End Function
    ''' <summary>
    ''' Groups reservations by non-empty d03_m30_code and reads the first row of the descending
    ''' order. This gives the largest number of reservations sharing one item code; the &gt; '' test
    ''' leaves out empty and NULL codes. With no such rows the function returns Integer's default 0.
    ''' </summary>
    Public Function CheckNewStruct(ByRef SQL_Con As SqlConnection) As Integer
        Dim d_sqlRdr As SqlDataReader
        Dim d_sqlCmd As SqlCommand
        d_sqlCmd = New SqlCommand("SELECT COUNT(d03_m30_code) FROM d03_reserve WHERE d03_m30_code>'' GROUP BY d03_m30_code ORDER BY COUNT(d03_m30_code) DESC", SQL_Con)
        d_sqlRdr = d_sqlCmd.ExecuteReader
        If d_sqlRdr.Read Then
            CheckNewStruct = d_sqlRdr.GetSqlInt32(0).Value
        End If
        d_sqlRdr.Close()
        d_sqlCmd.Dispose()
    End Function

End Module
