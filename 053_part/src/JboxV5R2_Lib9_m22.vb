''' <summary>
''' Reads user records and counts of a user's lending rows from m22_user, m14_authuser and d01_lend.
''' Results go into shared ret_* variables, and most Boolean results only report that the queries
''' ran. GetUserData_WithBar turns a scanned code that may end in a check digit into a plain user
''' code, then calls GetUserData. CheckUserLend, GetBookLeft and the two tensyutu_ functions count
''' rows with d01_d02_code &lt;= 0, using slightly different filters. User codes are passed as SQL
''' parameters, with Nothing replaced by an empty string.
''' </summary>
Public Module JboxV5R2_Lib9_m22
    ''' <summary>
    ''' Returns True only when a valid user with a matching m14_authuser row exists; the inner JOIN
    ''' drops users without one. ret_m22_code is cleared first, so it is empty after a miss, while
    ''' the other ret_m22_* fields keep their earlier values.
    ''' </summary>
    Public Function GetUserData(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String) As Boolean
        Dim SQL_Command As SqlClient.SqlCommand
        Dim SQL_Reader As SqlClient.SqlDataReader
        Dim i As Integer
        Dim SQL_Statement As String
        GetUserData = False
        ret_m22_code = ""
        SQL_Statement = "SELECT m22_name,m22_namey,m22_m01_code,m22_m02_code,m22_number,m22_sex" & _
                        ",m22_graduationflg,m22_m14_code,m14_sumflg,m22_update" & _
                        " FROM m22_user JOIN m14_authuser ON m22_m14_code=m14_code" & _
                        " WHERE m22_code =@m22_code AND m22_validflg = 0"
        SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
        With SQL_Command
            .Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = .ExecuteReader()
            If SQL_Reader.Read() Then 'レコードが読めた場合
                ret_m22_code = m22_code
                ret_m22_name = SQL_Reader.GetSqlString(0).Value
                ret_m22_namey = SQL_Reader.GetSqlString(1).Value
                ret_m22_m01_code = SQL_Reader.GetSqlInt16(2).Value
                ret_m22_m02_code = SQL_Reader.GetSqlInt16(3).Value
                ret_m22_number = SQL_Reader.GetSqlInt16(4).Value
                ret_m22_sex = SQL_Reader.GetSqlInt16(5).Value
                ret_m22_graduationflg = SQL_Reader.GetSqlInt16(6).Value
                ret_m22_m14_code = SQL_Reader.GetSqlInt16(7).Value
                ret_m14_sumflg = SQL_Reader.GetSqlInt16(8).Value
                ret_m22_update = SQL_Reader.GetSqlDateTime(9).Value
                GetUserData = True
            End If
            SQL_Reader.Close()
        End With
    End Function
    ''' <summary>
    ''' Applies only when the code is one character longer than m13_userflg01. In mode 5 the last
    ''' character is always dropped. In other modes MakeUserCheckDigit rebuilds a full code from the
    ''' leading characters, and the last character is dropped only if that rebuilt code equals the
    ''' input. For example, with m13_userflg01 = 8, a 9-character input is reduced to its first 8
    ''' characters only when the rebuilt code matches. m22_code must not be Nothing, since Length is
    ''' read directly.
    ''' </summary>
    Public Function GetUserData_WithBar(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String) As Boolean
        Dim Code As String
        If m22_code.Length = SystemVarStruct.m13_userflg01 + 1 Then
            If SystemVarStruct.m13_userflg02 = 5 Then
                Code = Mid(m22_code, 1, SystemVarStruct.m13_userflg01)
            Else
                Dim ssb As String
                Call MakeUserCheckDigit(Mid(m22_code, 1, SystemVarStruct.m13_userflg01), ssb, Code, SystemVarStruct.m13_userflg02, SystemVarStruct.m13_userflg03)
                If m22_code = Code Then
                    Code = Mid(m22_code, 1, SystemVarStruct.m13_userflg01)
                Else
                    Code = m22_code
                End If
            End If
        Else
            Code = m22_code
        End If
        Return GetUserData(SQL_Con, Code)
    End Function
    ''' <summary>
    ''' Collects the user's rows with d01_valid=0, a non-empty d01_m30_code and d01_d02_code &lt;= 0
    ''' into the parallel ret_d01_* list arrays, and counts those with media code 1. It then runs
    ''' two further counts of media-1 rows that ignore d01_d02_code: one for all time and one since
    ''' the start of the current month. Always returns True.
    ''' </summary>
    Public Function CheckUserLend(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String) As Boolean
        Dim SQL_Command As SqlClient.SqlCommand
        Dim SQL_Reader As SqlClient.SqlDataReader
        Dim i As Integer
        Dim SQL_Statement As String
        CheckUserLend = False
        SQL_Statement = "SELECT d01_code,d01_planday,d01_delayday,d01_m30_code,d01_j23_code,d01_m15_code" & _
                        " FROM d01_lend WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_m30_code>'' AND d01_d02_code <= 0"
        SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
        With SQL_Command
            .Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = .ExecuteReader()
            ret_d01_code_list_n = 0
            ret_d01_media_1_count = 0
            ret_d01_media_1_count_all = 0
            ret_d01_media_1_count_month = 0
            Do While SQL_Reader.Read()
                ' The cap is 1000 stored rows. ret_d01_code_list_n ends as the number stored, and
                ' ret_d01_media_1_count covers only those stored rows.
                If ret_d01_code_list_n >= 1000 Then Exit Do
                ret_d01_code_list(ret_d01_code_list_n) = SQL_Reader.GetSqlInt64(0).Value
                ret_d01_planday_list(ret_d01_code_list_n) = SQL_Reader.GetSqlDateTime(1).Value
                ret_d01_delayday_list(ret_d01_code_list_n) = SQL_Reader.GetSqlDateTime(2).Value
                ret_d01_m30_code_list(ret_d01_code_list_n) = SQL_Reader.GetSqlString(3).Value
                ret_d01_j23_code_list(ret_d01_code_list_n) = SQL_Reader.GetSqlInt32(4).Value
                ret_d01_m30_mediatype(ret_d01_code_list_n) = SQL_Reader.GetSqlInt16(5).Value
                If ret_d01_m30_mediatype(ret_d01_code_list_n) = 1 Then
                    ret_d01_media_1_count = ret_d01_media_1_count + 1
                End If
                ret_d01_code_list_n = ret_d01_code_list_n + 1
            Loop
            SQL_Reader.Close()
        End With
        SQL_Command.Dispose()
        '////月合計の項目を作った
        SQL_Statement = "SELECT COUNT(d01_code) FROM d01_lend" & _
                        " WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_m15_code=1 AND d01_m30_code>''"
        SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
        With SQL_Command
            .Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = .ExecuteReader()
            If SQL_Reader.Read() Then
                ret_d01_media_1_count_all = SQL_Reader.GetSqlInt32(0).Value
            End If
            SQL_Reader.Close()
        End With
        SQL_Command.Dispose()
        ' The month start is built from the local clock without zero padding, so month 3 gives
        ' "/3/01 00:00:00".
        SQL_Statement = "SELECT COUNT(d01_code) FROM d01_lend" & _
                        " WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_m15_code=1 AND d01_m30_code>'' AND d01_lendday>='" & Now.Year.ToString & "/" & Now.Month.ToString & "/01 00:00:00'"
        SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
        With SQL_Command
            .Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = .ExecuteReader()
            If SQL_Reader.Read() Then
                ret_d01_media_1_count_month = SQL_Reader.GetSqlInt32(0).Value
            End If
            SQL_Reader.Close()
        End With
        SQL_Command.Dispose()
        CheckUserLend = True
    End Function
    ''' <summary>
    ''' Uses the same filter as the first CheckUserLend query but has no 1000-row cap. The count is
    ''' placed in ret_BookLeft and the result is always True.
    ''' </summary>
    Public Function GetBookLeft(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String) As Boolean
        ret_BookLeft = 0
        Dim SQL_Command As SqlClient.SqlCommand
        Dim SQL_Reader As SqlClient.SqlDataReader
        Dim SQL_Statement As String
        SQL_Statement = "SELECT count(d01_code) FROM d01_lend" & _
                        " WHERE d01_valid=0 AND d01_m22_code=@m22_code " & _
                        "AND d01_m30_code>'' AND d01_d02_code <= 0"
        SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
        With SQL_Command
            .Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = .ExecuteReader()
            If SQL_Reader.Read() Then
                ret_BookLeft = SQL_Reader.GetSqlInt32(0).Value
            End If
            SQL_Reader.Close()
        End With
        SQL_Command.Dispose()
        GetBookLeft = True
    End Function

    ''' <summary>
    ''' Returns the count directly. Unlike GetBookLeft, it has no d01_m30_code filter, so rows whose
    ''' d01_m30_code is empty or NULL are counted too.
    ''' </summary>
    Public Function tensyutu_d01_leftN(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String) As Integer
        With SQL_Con
            Dim SQL_Command As SqlClient.SqlCommand
            Dim SQL_Reader As SqlClient.SqlDataReader
            Dim SQL_Statement As String
            Dim ret As Integer
            SQL_Statement = "SELECT COUNT(d01_code) FROM d01_lend " & _
                            "   WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"
            SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
            SQL_Command.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_Reader = SQL_Command.ExecuteReader()
            ' An aggregate COUNT always yields one row, so the Read result is not checked.
            SQL_Reader.Read()
            ret = SQL_Reader.GetSqlInt32(0).Value
            SQL_Reader.Close()
            SQL_Command.Dispose()
            Return ret
        End With
    End Function
    ''' <summary>
    ''' Sums the same per-user count over the first m22_user_count codes, running one query each. A
    ''' count of 0 returns 0, a Nothing entry is queried as an empty string, and a code listed twice
    ''' is counted twice.
    ''' </summary>
    Public Function tensyutu_d01_leftN_all(ByRef SQL_Con As SqlClient.SqlConnection, ByRef d_m22_code() As String, ByVal m22_user_count As Integer) As Integer
        Dim i As Integer
        Dim ret As Integer = 0
        With SQL_Con
            Dim SQL_Command As SqlClient.SqlCommand
            Dim SQL_Reader As SqlClient.SqlDataReader
            Dim SQL_Statement As String
            For i = 0 To m22_user_count - 1
                SQL_Statement = "SELECT COUNT(d01_code) FROM d01_lend " & _
                                "   WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0"
                SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
                SQL_Command.Parameters.AddWithValue("@m22_code", If(d_m22_code(i), ""))
                SQL_Reader = SQL_Command.ExecuteReader()
                SQL_Reader.Read()
                ret = ret + SQL_Reader.GetSqlInt32(0).Value
                SQL_Reader.Close()
                SQL_Command.Dispose()
            Next
        End With
        Return ret
    End Function
End Module
