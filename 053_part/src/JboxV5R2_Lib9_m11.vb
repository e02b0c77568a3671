''' <summary>
''' Finds the special lending period that covers a given date and builds per-media lending-limit
''' tables for it. Results go into shared module-level variables prefixed ret_, declared outside
''' this module. GetLendLimit drives the sequence. Get_m11b_special fills the ret_m11b_* fields and
''' ret_m11_code. If ret_m11b_code is not negative, Redim_mediatable sizes and resets the
''' ret_media_* arrays, Read_m15_media_to_mediatable loads media codes into them, and
''' Read_m17_speciallend overlays the limits. The order is required: the loader needs the sizes and
''' -99 placeholders set by the resize, and the limit reader needs the codes loaded before it.
''' </summary>
Public Module JboxV5R2_Lib9_m11
    ''' <summary>
    ''' Resets every ret_m11b_* output, then keeps only the first row of m11b_special whose start
    ''' and end days bracket dt. Because of the ORDER BY, that row has the largest priority, and
    ''' among equal priorities the smallest code. With no matching row the defaults stay: code 0,
    ''' empty name, priority -1, return flag 0 and today for every date.
    ''' </summary>
    Public Sub Get_m11b_special(ByRef SQL_Con As SqlClient.SqlConnection, ByVal dt As Date)
        ' The default code is 0, not negative, so the ">= 0" tests below and in GetLendLimit still
        ' pass when no period row matched.
        ret_m11b_code = 0
        ret_m11b_name = ""
        ret_m11b_startday = Today
        ret_m11b_endday = Today
        ret_m11b_priority = -1
        ret_m11b_returnflg = 0
        ret_m11b_planday1 = Today
        ret_m11b_planday2 = Today
        ret_m11b_planday3 = Today
        ret_m11_code = 0
        With SQL_Con
            Dim SQL_Command As SqlClient.SqlCommand
            Dim SQL_Reader As SqlClient.SqlDataReader
            Dim SQL_Statement As String
            ' dt is written as a yyyy/MM/dd text literal, and both bounds are inclusive. A period
            ' whose start and end day both equal dt therefore matches.
            SQL_Statement = "SELECT m11b_code,m11b_m11_code,m11b_name,m11b_startday,m11b_endday,m11b_priority,m11b_returnflg,m11b_planday1,m11b_planday2,m11b_planday3 " & _
                            " FROM m11b_special WHERE m11b_startday <= '" & dt.ToString("yyyy/MM/dd") & "' AND m11b_endday >= '" & dt.ToString("yyyy/MM/dd") & "' " & _
                            " ORDER BY m11b_priority DESC ,m11b_code"
            SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
            With SQL_Command
                SQL_Reader = .ExecuteReader()
                ' Only one row is consumed. Each .Value call throws SqlNullValueException if that
                ' column is NULL, so every selected column must be filled.
                If SQL_Reader.Read() Then
                    Dim ret_I As SqlTypes.SqlInt32
                    ret_I = SQL_Reader.GetSqlInt32(0)
                    ret_m11b_code = ret_I.Value
                    ret_I = SQL_Reader.GetSqlInt32(1)
                    ret_m11_code = ret_I.Value
                    Dim ret_S As SqlTypes.SqlString
                    ret_S = SQL_Reader.GetSqlString(2)
                    ret_m11b_name = ret_S.Value
                    Dim ret_D As SqlTypes.SqlDateTime
                    ret_D = SQL_Reader.GetSqlDateTime(3)
                    ret_m11b_startday = ret_D.Value
                    ret_D = SQL_Reader.GetSqlDateTime(4)
                    ret_m11b_endday = ret_D.Value
                    Dim ret_I2 As SqlTypes.SqlInt16
                    ret_I2 = SQL_Reader.GetSqlInt16(5)
                    ret_m11b_priority = ret_I2.Value
                    ret_I2 = SQL_Reader.GetSqlInt16(6)
                    ret_m11b_returnflg = ret_I2.Value
                    ret_D = SQL_Reader.GetSqlDateTime(7)
                    ret_m11b_planday1 = ret_D.Value
                    ret_D = SQL_Reader.GetSqlDateTime(8)
                    ret_m11b_planday2 = ret_D.Value
                    ret_D = SQL_Reader.GetSqlDateTime(9)
                    ret_m11b_planday3 = ret_D.Value
                End If
                SQL_Reader.Close()
            End With
            SQL_Command.Dispose()
            ' The name falls back to m11_special when the period row had an empty name or no row
            ' was found. In the no-row case ret_m11_code is still 0, so m11_code 0 is looked up.
            If ret_m11b_code >= 0 And ret_m11b_name = "" Then
                SQL_Statement = "SELECT m11_name FROM m11_special WHERE m11_code=" & ret_m11_code.ToString()
                SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
                With SQL_Command
                    SQL_Reader = .ExecuteReader()
                    If SQL_Reader.Read() Then
                        Dim ret_S As SqlTypes.SqlString
                        ret_S = SQL_Reader.GetSqlString(0)
                        ret_m11b_name = ret_S.Value
                    End If
                    SQL_Reader.Close()
                End With
                SQL_Command.Dispose()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Counts valid media (m15_invalidflg=0) into ret_media_count and sizes all 14 ret_media_*
    ''' arrays. ReDim(n) in VB gives indices 0..n, so slot 0 holds defaults and slots 1..count hold
    ''' one medium each. For example, 3 valid media give arrays of 4 elements, indices 0 to 3.
    ''' </summary>
    Private Sub Redim_mediatable(ByRef SQL_Con As SqlClient.SqlConnection)
        With SQL_Con
            Dim SQL_Command As SqlClient.SqlCommand
            Dim SQL_Reader As SqlClient.SqlDataReader
            Dim i As Integer
            Dim SQL_Statement As String
            SQL_Statement = "SELECT count(m15_code) FROM m15_media WHERE m15_invalidflg=0"
            SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
            With SQL_Command
                SQL_Reader = .ExecuteReader()
                If SQL_Reader.Read() Then
                    ret_media_count = SQL_Reader.GetSqlInt32(0).Value
                Else
                    ret_media_count = 0
                End If
                SQL_Reader.Close()
            End With
            SQL_Command.Dispose()
            ' With no valid media the arrays get 2 elements, but the loop below runs only for i =
            ' 0 and leaves index 1 at the type default.
            If ret_media_count > 0 Then
                ReDim ret_media_m15_code(ret_media_count)
                ReDim ret_media_m15_name(ret_media_count)
                ReDim ret_media_m17_normal_day(ret_media_count)
                ReDim ret_media_m17_normal_max(ret_media_count)
                ReDim ret_media_m17_normal_ext(ret_media_count)
                ReDim ret_media_m17_normal_res(ret_media_count)
                ReDim ret_media_m17_normalnew_day(ret_media_count)
                ReDim ret_media_m17_normalnew_max(ret_media_count)
                ReDim ret_media_m17_normalnew_ext(ret_media_count)
                ReDim ret_media_m17_normalnew_res(ret_media_count)
                ReDim ret_media_m17_temporary_day(ret_media_count)
                ReDim ret_media_m17_temporary_max(ret_media_count)
                ReDim ret_media_m17_temporary_ext(ret_media_count)
                ReDim ret_media_m17_temporary_res(ret_media_count)
            Else
                ReDim ret_media_m15_code(1)
                ReDim ret_media_m15_name(1)
                ReDim ret_media_m17_normal_day(1)
                ReDim ret_media_m17_normal_max(1)
                ReDim ret_media_m17_normal_ext(1)
                ReDim ret_media_m17_normal_res(1)
                ReDim ret_media_m17_normalnew_day(1)
                ReDim ret_media_m17_normalnew_max(1)
                ReDim ret_media_m17_normalnew_ext(1)
                ReDim ret_media_m17_normalnew_res(1)
                ReDim ret_media_m17_temporary_day(1)
                ReDim ret_media_m17_temporary_max(1)
                ReDim ret_media_m17_temporary_ext(1)
                ReDim ret_media_m17_temporary_res(1)
            End If
            ' Every slot starts with code -99 and zero limits. Read_m17_speciallend_1 skips
            ' negative codes, so a slot that never receives a real code keeps zero limits.
            For i = 0 To ret_media_count
                ret_media_m15_code(i) = -99
                ret_media_m15_name(i) = ""
                ret_media_m17_normal_day(i) = 0
                ret_media_m17_normal_max(i) = 0
                ret_media_m17_normal_ext(i) = 0
                ret_media_m17_normal_res(i) = 0
                ret_media_m17_normalnew_day(i) = 0
                ret_media_m17_normalnew_max(i) = 0
                ret_media_m17_normalnew_ext(i) = 0
                ret_media_m17_normalnew_res(i) = 0
                ret_media_m17_temporary_day(i) = 0
                ret_media_m17_temporary_max(i) = 0
                ret_media_m17_temporary_ext(i) = 0
                ret_media_m17_temporary_res(i) = 0
            Next
            ' Slot 0 gets code 0, so Read_m17_speciallend reads the m17 row with m15_code 0 as the
            ' default for every medium.
            ret_media_m15_code(0) = 0
        End With
    End Sub
    ''' <summary>
    ''' Fills slots 1..ret_media_count with code and name in the order the reader returns them; the
    ''' query has no ORDER BY. If fewer rows arrive than were counted, the remaining slots keep -99.
    ''' Extra rows are ignored. m15_code is read as a 16-bit value.
    ''' </summary>
    Private Sub Read_m15_media_to_mediatable(ByRef SQL_Con As SqlClient.SqlConnection)
        With SQL_Con
            Dim SQL_Command As SqlClient.SqlCommand
            Dim SQL_Reader As SqlClient.SqlDataReader
            Dim i As Integer
            Dim SQL_Statement As String
            SQL_Statement = "SELECT m15_code,m15_name FROM m15_media WHERE m15_invalidflg=0"
            SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
            With SQL_Command
                SQL_Reader = .ExecuteReader()
                For i = 1 To ret_media_count
                    If SQL_Reader.Read() Then
                        With SQL_Reader
                            ret_media_m15_code(i) = .GetSqlInt16(0).Value
                            ret_media_m15_name(i) = .GetSqlString(1).Value
                        End With
                    End If
                Next
                SQL_Reader.Close()
            End With
            SQL_Command.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Reads the m17_speciallend row for the (m11, m14, m15) combination into slot i. A negative
    ''' m15_code, such as the -99 placeholder, skips the query entirely. A missing row leaves the
    ''' slot unchanged. A NULL column keeps the value already in the slot, which is how copied
    ''' defaults survive.
    ''' </summary>
    Private Sub Read_m17_speciallend_1(ByRef SQL_Con As SqlClient.SqlConnection _
                                       , ByVal m14_code As Integer, ByVal m11_code As Integer, ByVal m15_code As Integer, ByVal i As Integer)
        If m15_code >= 0 Then
            With SQL_Con
                Dim SQL_Command As SqlClient.SqlCommand
                Dim SQL_Reader As SqlClient.SqlDataReader
                Dim SQL_Statement As String
                SQL_Statement = "SELECT m17_normal_day   ,m17_normal_max   ,m17_normal_ext   ,m17_normal_res" & _
                                            ",m17_normalnew_day,m17_normalnew_max,m17_normalnew_ext,m17_normalnew_res" & _
                                            ",m17_temporary_day,m17_temporary_max,m17_temporary_ext,m17_temporary_res " & _
                                " FROM m17_speciallend WHERE m17_m11_code=" & m11_code.ToString() & " AND m17_m14_code=" & m14_code.ToString() & " AND m17_m15_code=" & m15_code.ToString()
                SQL_Command = New SqlClient.SqlCommand(SQL_Statement, SQL_Con)
                With SQL_Command
                    SQL_Reader = .ExecuteReader()
                    If SQL_Reader.Read() Then
                        Dim ret_I16 As SqlTypes.SqlInt16
                        ret_I16 = SQL_Reader.GetSqlInt16(0)
                        If Not ret_I16.IsNull Then ret_media_m17_normal_day(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(1)
                        If Not ret_I16.IsNull Then ret_media_m17_normal_max(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(2)
                        If Not ret_I16.IsNull Then ret_media_m17_normal_ext(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(3)
                        If Not ret_I16.IsNull Then ret_media_m17_normal_res(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(4)
                        If Not ret_I16.IsNull Then ret_media_m17_normalnew_day(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(5)
                        If Not ret_I16.IsNull Then ret_media_m17_normalnew_max(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(6)
                        If Not ret_I16.IsNull Then ret_media_m17_normalnew_ext(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(7)
                        If Not ret_I16.IsNull Then ret_media_m17_normalnew_res(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(8)
                        If Not ret_I16.IsNull Then ret_media_m17_temporary_day(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(9)
                        If Not ret_I16.IsNull Then ret_media_m17_temporary_max(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(10)
                        If Not ret_I16.IsNull Then ret_media_m17_temporary_ext(i) = ret_I16.Value
                        ret_I16 = SQL_Reader.GetSqlInt16(11)
                        If Not ret_I16.IsNull Then ret_media_m17_temporary_res(i) = ret_I16.Value
                    End If
                    SQL_Reader.Close()
                End With
                SQL_Command.Dispose()
                ' Only media code 1 publishes its normal maximum as ret_d01_media_1_limit.
                ' GetLendLimit zeroes this value first, so it stays 0 when no code-1 medium is
                ' processed.
                If m15_code = 1 Then
                    ret_d01_media_1_limit = ret_media_m17_normal_max(i)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Seeds slot i with the 12 limit values of default slot 0 before its own row is read.
    ''' </summary>
    Private Sub Read_m17_speciallend_cpy0(ByVal i As Integer)
        ret_media_m17_normal_day(i) = ret_media_m17_normal_day(0)
        ret_media_m17_normal_max(i) = ret_media_m17_normal_max(0)
        ret_media_m17_normal_ext(i) = ret_media_m17_normal_ext(0)
        ret_media_m17_normal_res(i) = ret_media_m17_normal_res(0)
        ret_media_m17_normalnew_day(i) = ret_media_m17_normalnew_day(0)
        ret_media_m17_normalnew_max(i) = ret_media_m17_normalnew_max(0)
        ret_media_m17_normalnew_ext(i) = ret_media_m17_normalnew_ext(0)
        ret_media_m17_normalnew_res(i) = ret_media_m17_normalnew_res(0)
        ret_media_m17_temporary_day(i) = ret_media_m17_temporary_day(0)
        ret_media_m17_temporary_max(i) = ret_media_m17_temporary_max(0)
        ret_media_m17_temporary_ext(i) = ret_media_m17_temporary_ext(0)
        ret_media_m17_temporary_res(i) = ret_media_m17_temporary_res(0)
    End Sub
    ''' <summary>
    ''' Reads slot 0 with m15_code 0 first, because every other slot copies it before overlaying its
    ''' own row. For example, if slot 0 has normal_max 5 and the row for a medium has normal_max
    ''' NULL and normal_day 14, that slot ends with max 5 and day 14.
    ''' </summary>
    Private Sub Read_m17_speciallend(ByRef SQL_Con As SqlClient.SqlConnection _
                                     , ByVal m14_code As Integer, ByVal m11_code As Integer) 'ret_media_xxxxxxx()をセット
        With SQL_Con
            ' ret_media_m15_code(0) is always 0 here, as set by Redim_mediatable.
            Call Read_m17_speciallend_1(SQL_Con, m14_code, m11_code, ret_media_m15_code(0), 0)
            Dim i As Integer
            For i = 1 To ret_media_count
                Call Read_m17_speciallend_cpy0(i)
                Call Read_m17_speciallend_1(SQL_Con, m14_code, m11_code, ret_media_m15_code(i), i)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Always returns True; callers read the ret_* variables instead. The tables are rebuilt only
    ''' when ret_m11b_code is not negative, otherwise the arrays keep whatever they held before.
    ''' </summary>
    Public Function GetLendLimit(ByRef SQL_Con As SqlClient.SqlConnection, ByVal dt As Date, ByVal m14_code As Integer) As Boolean
        ret_d01_media_1_limit = 0 'AC日に合わせることを考慮すると、1日はマスタ値より多くなることも多い。切り上げ処理でできなくなることが多い
        Call Get_m11b_special(SQL_Con, dt)
        ' Since the code defaults to 0, this branch also runs when no period covers dt. The m17
        ' lookups then use m11 code 0.
        If ret_m11b_code >= 0 Then
            Call Redim_mediatable(SQL_Con)
            Call Read_m15_media_to_mediatable(SQL_Con)
            Call Read_m17_speciallend(SQL_Con, m14_code, ret_m11_code)
        End If
        Return (True)
    End Function
End Module
