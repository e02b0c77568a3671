' Queries d03_reserve for reservation lists, counts and status codes for users and titles, always
' on a connection the caller has already opened. The three CheckReserveBookKeep functions fill
' shared arrays starting at index 0, using ret_d03_code_list_n as the count and stopping at 3000.
' These arrays are ret_d03_code_list, ret_d03_j23_code_list, ret_d03_m22_code and
' ret_d03_m22_name. A second pass then looks up each collected title's j23_m15_code into
' ret_d03_m30_mediatype, and callers read all of these arrays after the call. The counting
' functions return plain integers, and the two _max functions only read the ret_media arrays.
Option Strict Off
Option Explicit On

Imports System.Convert
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Module JboxV5R2_Lib3
    Public Function CheckReserveBookKeep_m22( _
            ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, ByVal m22_name As String) As Boolean
        Dim ds As SqlDataReader
        Dim i As Integer
        Dim w_ok As Boolean
        Dim cmd As SqlCommand
        Dim strSQL As String

        '-- Checking d03
        strSQL = "SELECT d03_code,d03_j23_code" _
               & " FROM d03_reserve WHERE d03_m22_code=@m22_code" _
               & " AND d03_d01_code=0 AND d03_keep > 0" _
               & " AND d03_keep >= d03_order" _
               & " AND d03_valid=0"
		cmd = New SqlCommand(strSQL , SQL_Con)
		cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
		ds  = cmd.ExecuteReader()
		' The count is reset here, so each call overwrites the arrays from index 0; slots beyond
		' the new count keep values from earlier calls.
		ret_d03_code_list_n = 0
		While ds.Read()
            ' Reading stops at 3000 entries, so any further matching rows are ignored and the
            ' count never exceeds 3000.
            If ret_d03_code_list_n >= 3000 Then			'配列の範囲を超える場合
                Exit While
            End If
            ret_d03_m22_code(ret_d03_code_list_n) = m22_code
            ret_d03_m22_name(ret_d03_code_list_n) = m22_name
            ' d03_code is read as a 64-bit value and d03_j23_code as a 32-bit value; a NULL in
            ' either column makes .Value throw.
            ret_d03_code_list(ret_d03_code_list_n) = ds.GetSqlInt64(0).Value
            ret_d03_j23_code_list(ret_d03_code_list_n) = ds.GetSqlInt32(1).Value
            ret_d03_code_list_n = ret_d03_code_list_n + 1
            ' w_ok stays False only when no row matches, which is the only case that returns
            ' False.
            w_ok = True
        End While
        ds.Close()
        cmd.Dispose()
        '-- DVD,CD追加
        For i = 0 To ret_d03_code_list_n - 1
            ' Runs one query per collected reservation and stores j23_m15_code, read as a 16-bit
            ' value, at the same index, or -1 when j23_book2 has no row for that title. Example:
            ' if the second of three titles is missing, the results are value, -1, value.
            strSQL = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + ret_d03_j23_code_list(i).ToString()
            cmd = New SqlCommand(strSQL, SQL_Con)
            ds = cmd.ExecuteReader()
            If ds.Read Then
                ret_d03_m30_mediatype(i) = ds.GetSqlInt16(0).Value
            Else
                ret_d03_m30_mediatype(i) = -1
            End If
            ds.Close()
            cmd.Dispose()
        Next

		return w_ok
    End Function
    ''' <summary>
    ''' Collects the same way as CheckReserveBookKeep_m22, except that d03_keep is compared with
    ''' d03_total and the count is returned (0 to 3000) instead of a flag.
    ''' </summary>
    Public Function CheckReserveBookKeep_m22_forMe( _
        ByRef SQL_Con As SqlConnection, _
        ByVal m22_code As String, ByVal m22_name As String) As Integer

        ret_d03_code_list_n = 0
        Dim strSQL As String
        Dim ds As SqlDataReader
        Dim i As Integer
        Dim ii As Long
        Dim cmd As SqlCommand
        '- 件数とる
        strSQL = "SELECT d03_code,d03_j23_code" _
               & " FROM d03_reserve WHERE d03_m22_code=@m22_code" _
               & " AND d03_d01_code=0 AND d03_keep > 0" _
               & " AND d03_keep >= d03_total" _
               & " AND d03_valid=0"
        cmd = New SqlCommand(strSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        ds = cmd.ExecuteReader()
        While ds.Read()
            If ret_d03_code_list_n >= 3000 Then         '配列の範囲を超える場合
                Exit While
            End If
            ret_d03_m22_code(ret_d03_code_list_n) = m22_code
            ret_d03_m22_name(ret_d03_code_list_n) = m22_name
            ret_d03_code_list(ret_d03_code_list_n) = ds.GetSqlInt64(0).Value
            ret_d03_j23_code_list(ret_d03_code_list_n) = ds.GetSqlInt32(1).Value
            ret_d03_code_list_n = ret_d03_code_list_n + 1
        End While
        ds.Close()
        cmd.Dispose()


        '-- DVD,CD追加
		For i = 0 To ret_d03_code_list_n-1
			strSQL = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + ret_d03_j23_code_list(i).ToString()
			cmd = New SqlCommand(strSQL , SQL_Con)
			ds  = cmd.ExecuteReader()
			if ds.Read then
				ret_d03_m30_mediatype(i) = ds.GetSqlInt16(0).value
			else
				ret_d03_m30_mediatype(i) = -1 
			end if
			ds.Close()
			cmd.Dispose()
		next

        Return ret_d03_code_list_n
    End Function
    ''' <summary>
    ''' Runs the _forMe query once for each index from 0 to m22_user_count - 1 of the two parallel
    ''' user arrays. Every user's matches are appended to the same shared arrays, each tagged with
    ''' that user's code and name. The count is reset only once, so the 3000 cap covers all users
    ''' together: once it is reached, later users' queries still run but their read loops exit at
    ''' once.
    ''' </summary>
    Public Function CheckReserveBookKeep_m22_forMe_all( _
    ByRef SQL_Con As SqlConnection, ByRef d_m22_code() As String, ByRef d_m22_name() As String, ByVal m22_user_count As Integer) As Integer

        Dim strSQL As String
        Dim ds As SqlDataReader
        Dim i As Integer
        Dim ii As Long
        Dim cmd As SqlCommand
        '- 件数とる
        ret_d03_code_list_n = 0
		For i = 0 To m22_user_count - 1

            strSQL = "SELECT d03_code,d03_j23_code" _
                   & " FROM d03_reserve WHERE d03_m22_code=@m22_code" _
                   & " AND d03_d01_code=0 AND d03_keep > 0" _
                   & " AND d03_keep >= d03_total" _
                   & " AND d03_valid=0"
            cmd = New SqlCommand(strSQL, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", If(d_m22_code(i), ""))
            ds = cmd.ExecuteReader()

                While ds.Read()
                    If ret_d03_code_list_n >= 3000 Then         '配列の範囲を超える場合
                        Exit While
                    End If
                    ret_d03_m22_code(ret_d03_code_list_n) = d_m22_code(i)
                    ret_d03_m22_name(ret_d03_code_list_n) = d_m22_name(i)
                    ret_d03_code_list(ret_d03_code_list_n) = ds.GetSqlInt64(0).Value
                    ret_d03_j23_code_list(ret_d03_code_list_n) = ds.GetSqlInt32(1).Value
                    ret_d03_code_list_n = ret_d03_code_list_n + 1
                End While
                ds.Close()
                cmd.Dispose()

            Next

        '-- DVD,CD追加
        For i = 0 To ret_d03_code_list_n - 1
            ' The media lookup runs once over the combined list, after every user has been
            ' collected.
            strSQL = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + ret_d03_j23_code_list(i).ToString()
            cmd = New SqlCommand(strSQL, SQL_Con)
            ds = cmd.ExecuteReader()
            If ds.Read Then
                ret_d03_m30_mediatype(i) = ds.GetSqlInt16(0).Value
            Else
                ret_d03_m30_mediatype(i) = -1
            End If
            ds.Close()
            cmd.Dispose()
        Next

        Return ret_d03_code_list_n
    End Function

    ''' <summary>
    ''' Counts this user's reservations for one title where d03_valid, d03_d01_code and d03_validflg
    ''' are all 0; COUNT always returns a row, so no match gives 0.
    ''' </summary>
    Public Function CheckReserveBook_m22_j23( _
        ByRef SQL_Con As SqlConnection, _
        ByVal m22_code As String, ByVal j23_code As Integer) As Integer
        Dim w_count As Integer
        Dim strSQL As String
        Dim ds As SqlDataReader
        Dim cmd As SqlCommand
        w_count = 0
        strSQL = "SELECT COUNT(d03_code) FROM d03_reserve" _
               & " WHERE d03_valid=0" _
               & " AND d03_d01_code=0 AND d03_validflg=0" _
               & " AND d03_m22_code=@m22_code" _
               & " AND d03_j23_code=" & j23_code.ToString
        cmd = New SqlCommand(strSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        ds = cmd.ExecuteReader()
        If ds.Read Then w_count = ds.GetSqlInt32(0).Value
        ds.Close()
        cmd.Dispose()
        Return w_count
    End Function
    ''' <summary>
    ''' Classifies the collection item m30_code for this user, resolving its title through
    ''' m30_collection. An unknown m30_code makes the subquery NULL, so neither query matches and
    ''' the result is 2.
    ''' </summary>
    Public Function CheckReserveBook_m30( _
            ByRef SQL_Con As SqlConnection, _
            ByVal m30_code As String, ByVal m22_code As String) As Integer
        Dim ds As SqlDataReader
        Dim strSQL As String
        Dim cmd As SqlCommand
        Dim w_sts As Integer

        w_sts = 2							'2：予約資料がない
        ' First check: the user's own reservation on the item's title with d03_d01_code at most 0
        ' and d03_keep at least d03_order gives 0.
        If w_sts = 2 Then
            strSQL = "SELECT d03_code" _
            & " FROM d03_reserve " _
            & " WHERE d03_m22_code =@m22_code" _
            & " AND d03_d01_code <= 0" _
            & " AND d03_keep >= d03_order" _
            & " AND d03_valid=0 " _
            & " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code)"
            cmd = New SqlCommand(strSQL, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            ds = cmd.ExecuteReader()
            If ds.Read Then
                w_sts = 0
            End If
            ds.Close()
            cmd.Dispose()
        End If

        ' Reached only without such a reservation: any user's reservation on the same title with
        ' d03_order above 0 gives 1; otherwise the result stays 2.
        If w_sts = 2 Then
            strSQL = "SELECT d03_code FROM d03_reserve " _
            & " WHERE d03_d01_code <= 0" _
            & " AND d03_order>0 AND d03_valid=0 " _
            & " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code)"
            cmd = New SqlCommand(strSQL, SQL_Con)
            cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
            ds = cmd.ExecuteReader()
            If ds.Read Then
                w_sts = 1				'		順番待ちで OKです。
            End If
            ds.Close()
            cmd.Dispose()
        End If
        Return w_sts
        '0:OK
        '1:OK
        '2:NG
    End Function
    Public Function drop_d03_list(ByRef SQL_Con As SqlConnection, _
            ByVal m30_code As String, ByVal m22_code As String) As Integer
    End Function


    ''' <summary>
    ''' Uses the same filter as CheckReserveBook_m22_j23 without the title condition, so it counts
    ''' every active reservation of this user.
    ''' </summary>
    Public Function get_reserve_all( _
            ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String) As Integer
        Dim w_count As Integer
        Dim strSQL As String
        Dim ds As SqlDataReader
        Dim cmd As SqlCommand

        w_count = 0
        strSQL = "SELECT COUNT(d03_code) FROM d03_reserve" _
               & " WHERE d03_valid=0" _
               & " AND d03_d01_code=0 AND d03_validflg=0" _
               & " AND d03_m22_code=@m22_code"
        cmd = New SqlCommand(strSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        ds = cmd.ExecuteReader()
        If ds.Read Then w_count = ds.GetSqlInt32(0).Value
        ds.Close()
        cmd.Dispose()
        Return w_count
    End Function
    ''' <summary>
    ''' Same count as get_reserve_all, narrowed to d03_m15_code = m15_code; the code is concatenated
    ''' into the SQL, while the user code is passed as a parameter.
    ''' </summary>
    Public Function get_reserve_m15( _
            ByRef SQL_Con As SqlConnection, _
            ByVal m22_code As String, ByVal m15_code As Integer) As Integer
        Dim ds As SqlDataReader
        Dim strSQL As String
        Dim cmd As SqlCommand
        Dim ret_count As Integer
        Dim sts As SqlInt32

        ret_count = 0
        strSQL = "SELECT COUNT(d03_code) FROM d03_reserve" _
               & " WHERE d03_valid=0" _
               & " AND d03_d01_code=0 AND d03_validflg=0" _
               & " AND d03_m22_code=@m22_code" _
               & " AND d03_m15_code=" & m15_code.ToString
        cmd = New SqlCommand(strSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        ds = cmd.ExecuteReader()
        If ds.Read Then
            sts = ds.GetSqlInt32(0)
            ret_count = sts.Value
        End If
        ds.Close()
        cmd.Dispose()
        Return ret_count

    End Function
    Public Function get_reserve_all_max() As Integer
        Dim w_in As Integer
        Dim w_out As Integer

        w_out = 0
        ' Nothing is queried, so ret_media_m17_normal_res must already be filled before this is
        ' called.
        w_in = ret_media_m17_normal_res(0)					'	タイトル全体
        w_out = w_in
        Return w_out
    End Function
    Public Function get_reserve_m15_max(ByVal m15_code As Integer) As Integer
        Dim w_in As Integer
        Dim w_out As Integer
        Dim w_i As Integer

        w_out = 0
        w_in = ret_media_m17_normal_res(0)					'	タイトル全体
        w_out = w_in
        ' Scans slots 1 to ret_media_count and replaces the slot-0 default on each m15 match, so
        ' the last match wins. Example: codes 10 and 20 in slots 1 and 2 with m15_code 20 return
        ' slot 2's value; m15_code 30 returns slot 0's value.
        For w_i = 1 To ret_media_count
            If ret_media_m15_code(w_i) = m15_code Then
                w_out = ret_media_m17_normal_res(w_i)
            End If
        Next
        Return w_out
    End Function
End Module
