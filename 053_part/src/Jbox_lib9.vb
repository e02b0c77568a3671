Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Public Module JboxV5R2_lib9_var
    ''' <summary>
    ''' Upper bound for the d03 arrays below. VB array declarations give the last index, so each of
    ''' these arrays holds 3001 entries, indices 0 to 3000.
    ''' </summary>
    Public Const d03_code_list_max As Integer = 3000   '(要注意) このコードはMODULE内いじくり禁止の為
    ''' <summary>
    ''' Upper bound for the d01 arrays, giving each 1001 entries, indices 0 to 1000.
    ''' </summary>
    Public Const d01_code_list_max As Integer = 1000   '(要注意) このコードはMODULE内いじくり禁止の為（制限のみ）
    Public ret_m22_lendable As Integer = 0
    Public ret_m05_code As Integer = -1              'グローバル変数-----------
    Public ret_m11b_code As Integer = 0
    Public ret_m11b_name As String = ""
    Public ret_m11_code As Integer = 0
    ''' <summary>
    ''' Date is a value type, so assigning Nothing stores the minimum Date value, not a null, and
    ''' comparing with Nothing later tests for that value.
    ''' </summary>
    Public ret_m11b_startday As Date = Nothing
    Public ret_m11b_endday As Date = Nothing
    Public ret_m11b_priority As Integer = -1
    Public ret_m11b_returnflg As Integer = 0
    Public ret_m11b_planday1 As Date = Nothing
    Public ret_m11b_planday2 As Date = Nothing
    Public ret_m11b_planday3 As Date = Nothing

    ''' <summary>
    ''' Holds a count for the media arrays below. Those arrays are declared without a size and stay
    ''' Nothing unless resized with ReDim, so indexing them before that throws.
    ''' </summary>
    Public ret_media_count As Integer = 0
    Public ret_media_m15_code() As Integer
    Public ret_media_m15_name() As String
    Public ret_media_m17_normal_day() As Integer
    Public ret_media_m17_normal_max() As Integer
    Public ret_media_m17_normal_ext() As Integer
    Public ret_media_m17_normal_res() As Integer
    Public ret_media_m17_normalnew_day() As Integer
    Public ret_media_m17_normalnew_max() As Integer
    Public ret_media_m17_normalnew_ext() As Integer
    Public ret_media_m17_normalnew_res() As Integer
    Public ret_media_m17_temporary_day() As Integer
    Public ret_media_m17_temporary_max() As Integer
    Public ret_media_m17_temporary_ext() As Integer
    Public ret_media_m17_temporary_res() As Integer

    Public ret_m30_j23_ksno_code As String
    Public ret_m30_j23_code As Integer
    Public ret_m30_stopflg As Integer
    Public ret_m30_ownflg As Integer
    Public ret_m30_unknownflg As Integer
    Public ret_m30_lossflg As Integer
    Public ret_m30_m22_code As String
    Public ret_m30_remove As Integer
    Public ret_m30_repairflg As Integer
    Public ret_m30_exhibitionflg As Integer
    Public ret_m30_checkflg As Integer
    Public ret_m23_bname As String
    Public ret_m30_newbookday As Date
    Public ret_m30_newbookFlag As Integer
    Public ret_m22_code As String
    Public ret_m22_name As String
    Public ret_m22_namey As String
    Public ret_m22_m01_code As Integer
    Public ret_m22_m02_code As Integer
    Public ret_m22_number As Integer
    Public ret_m22_sex As Integer
    Public ret_m22_graduationflg As Integer
    Public ret_m22_update As Date
    Public ret_m22_m14_code As Integer
    Public ret_m14_sumflg As Integer

    Public ret_m23_m15_code As Integer

    '予約コードの最大は16桁のはず
    Public ret_d03_code_list(d03_code_list_max) As Int64
    ''' <summary>
    ''' Declared with the same upper bound as ret_d03_code_list, so an index valid for one of these
    ''' arrays is valid for the others.
    ''' </summary>
    Public ret_d03_m22_code(d03_code_list_max) As String
    Public ret_d03_m22_name(d03_code_list_max) As String
    Public ret_d03_j23_code_list(d03_code_list_max) As Integer
    Public ret_d03_m30_mediatype(d01_code_list_max) As Integer
    Public ret_d03_code_list_n As Integer = 0

    '貸出コードの最大も16桁のはず
    Public ret_d01_code_list(d01_code_list_max) As Int64
    ''' <summary>
    ''' Declared with the same upper bound as ret_d01_code_list, 1001 slots each.
    ''' </summary>
    Public ret_d01_planday_list(d01_code_list_max) As Date
    Public ret_d01_delayday_list(d01_code_list_max) As Date
    Public ret_d01_m30_code_list(d01_code_list_max) As String
    Public ret_d01_j23_code_list(d01_code_list_max) As Integer
    Public ret_d01_m30_mediatype(d01_code_list_max) As Integer
    Public ret_d01_code_list_n As Integer = 0

    'サイクル貸し出し数判定集計
    Public ret_d01_media_1_count As Integer = 0
    Public ret_d01_media_1_count_all As Integer = 0
    Public ret_d01_media_1_limit As Integer = 0
    Public ret_d01_media_1_count_month As Integer = 0

    ''' <summary>
    ''' Int64 holds up to 19 decimal digits, so the 16-digit codes noted above fit.
    ''' </summary>
    Public ret_d01_code As Int64
    Public ret_d01_m22_code As String
    Public ret_d01_d03_code As Int64
    Public ret_d01_m15_code As Integer
    Public ret_d01_extension As Integer
    Public ret_BookLeft As Integer
    Public ret_m30_status As Integer


End Module

''' <summary>
''' セキュリティ制限
''' </summary>
''' <remarks></remarks>
Public Module JboxV5R2_Limit
    '特別貸し出し制約が危機的
    Public Sub Check_m17_speciallend(ByRef SQL_Con As SqlConnection)
        ' For each m14/m11 pair in m17_speciallend, compares the pair's m17_m15_code 0 row against
        ' the largest value of six limit columns over all rows of that pair. Every column where
        ' the m15 0 row is smaller is listed to the user, who may choose to raise those values to
        ' the maximum in one UPDATE batch.
        Dim c_SQL As SqlCommand
        Dim c_Rec As SqlDataReader
        Dim SpecialCT As Integer = 1
        Dim msg As String
        Dim sql As String
        Dim Filing As Integer = 0
        Dim Normal_Max() As Integer
        Dim Normal_Res() As Integer
        Dim NewBook_Max() As Integer
        Dim NewBook_Res() As Integer
        Dim Temporary_Max() As Integer
        Dim Temporary_Res() As Integer
        Dim m17_m14_code() As Integer
        Dim m17_m11_code() As Integer
        Dim w_m14_code As Integer
        Dim w_m11_code As Integer
        Dim w_normal As Integer
        Dim w_normal_res As Integer
        Dim w_newbook As Integer
        Dim w_newbook_res As Integer
        Dim w_temporary As Integer
        Dim w_temporary_res As Integer

        ' msg is built up by reference in Check_m17_speciallend2, so it must start empty:
        ' afterwards a nonempty msg means at least one column fell short.
        msg = ""
        ' Runs before any check. The message lines later take names from Get_m14_name and
        ' Get_m11_name.
        Read_m14_authuser(SQL_Con)
        Read_m11_special_name(SQL_Con)

        ' Counts the distinct m14/m11 pairs to size the arrays. With an empty table the count is
        ' 0.
        sql = "SELECT COUNT(*) FROM (SELECT m17_m14_code,m17_m11_code FROM m17_speciallend GROUP BY m17_m14_code,m17_m11_code) AS g"
        c_SQL = New SqlCommand(sql, SQL_Con)
        c_Rec = c_SQL.ExecuteReader
        c_Rec.Read()
        SpecialCT = c_Rec.GetSqlInt32(0).Value
        c_Rec.Close()
        c_SQL.Dispose()
        ' ReDim takes an upper bound, so each array gets SpecialCT+1 slots. For example, 4 pairs
        ' give indices 0 to 4, and the last slot keeps its zero values.
        ReDim Normal_Max(SpecialCT)
        ReDim Normal_Res(SpecialCT)
        ReDim NewBook_Max(SpecialCT)
        ReDim NewBook_Res(SpecialCT)
        ReDim Temporary_Max(SpecialCT)
        ReDim Temporary_Res(SpecialCT)
        ReDim m17_m14_code(SpecialCT)
        ReDim m17_m11_code(SpecialCT)

        ' Returns one row per pair with each column's maximum over all m15 codes, grouped and
        ' ordered like the count query.
        sql = "SELECT m17_m14_code,m17_m11_code,"
        sql = sql & "MAX(m17_normal_max),"
        sql = sql & "MAX(m17_normal_res),"
        sql = sql & "MAX(m17_normalnew_max),"
        sql = sql & "MAX(m17_normalnew_res),"
        sql = sql & "MAX(m17_temporary_max),"
        sql = sql & "MAX(m17_temporary_res) "
        sql = sql & "FROM m17_speciallend "
        sql = sql & "GROUP BY m17_m14_code,m17_m11_code "
        sql = sql & "ORDER BY m17_m14_code,m17_m11_code"
        c_SQL = New SqlCommand(sql, SQL_Con)
        c_Rec = c_SQL.ExecuteReader
        While c_Rec.Read
            ' Stops filling once every slot is used, so extra rows cannot run past the array
            ' bounds.
            If Filing <= SpecialCT Then
                ' GetSqlInt16 expects smallint columns, and .Value throws if the column is NULL.
                m17_m14_code(Filing) = c_Rec.GetSqlInt16(0).Value
                m17_m11_code(Filing) = c_Rec.GetInt32(1)
                Normal_Max(Filing) = c_Rec.GetSqlInt16(2).Value
                Normal_Res(Filing) = c_Rec.GetSqlInt16(3).Value
                NewBook_Max(Filing) = c_Rec.GetSqlInt16(4).Value
                NewBook_Res(Filing) = c_Rec.GetSqlInt16(5).Value
                Temporary_Max(Filing) = c_Rec.GetSqlInt16(6).Value
                Temporary_Res(Filing) = c_Rec.GetSqlInt16(7).Value
                Filing = Filing + 1
            End If
        End While
        c_Rec.Close()
        c_SQL.Dispose()
        ' The second pass reads only the m15 0 rows, which hold the values being checked against
        ' the maxima.
        sql = "SELECT m17_m14_code,m17_m11_code,"
        sql = sql & "m17_normal_max,"
        sql = sql & "m17_normal_res,"
        sql = sql & "m17_normalnew_max,"
        sql = sql & "m17_normalnew_res,"
        sql = sql & "m17_temporary_max,"
        sql = sql & "m17_temporary_res "
        sql = sql & "FROM m17_speciallend "
        sql = sql & "WHERE m17_m15_code=0 "
        sql = sql & "ORDER BY m17_m14_code,m17_m11_code"
        c_SQL = New SqlCommand(sql, SQL_Con)
        c_Rec = c_SQL.ExecuteReader
        ' From here on, sql collects UPDATE statements instead of holding a query.
        sql = ""
        While c_Rec.Read
            w_m14_code = c_Rec.GetSqlInt16(0).Value
            w_m11_code = c_Rec.GetInt32(1)
            w_normal = c_Rec.GetSqlInt16(2).Value
            w_normal_res = c_Rec.GetSqlInt16(3).Value
            w_newbook = c_Rec.GetSqlInt16(4).Value
            w_newbook_res = c_Rec.GetSqlInt16(5).Value
            w_temporary = c_Rec.GetSqlInt16(6).Value
            w_temporary_res = c_Rec.GetSqlInt16(7).Value
            ' Scans every slot for the matching pair; each of the six calls below checks one
            ' column against its maximum.
            For Filing = 0 To SpecialCT
                If m17_m14_code(Filing) = w_m14_code And m17_m11_code(Filing) = w_m11_code Then
                    ' Example: pair 2/5 has m17_normal_max 8 in some m15 row but 5 in its m15 0
                    ' row. Since 8 > 5, this call adds a message line ending "(5)" and an UPDATE
                    ' setting m17_normal_max=8 where m15 is 0, m14 is 2 and m11 is 5.
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                Normal_Max(Filing), w_normal, "通常貸出総数", "m17_normal_max", _
                                                msg, sql)
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                Normal_Res(Filing), w_normal_res, "通常予約総数", "m17_normal_res", _
                                                msg, sql)
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                NewBook_Max(Filing), w_newbook, "新着貸出総数", "m17_normalnew_max", _
                                                msg, sql)
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                NewBook_Res(Filing), w_newbook_res, "新着予約総数", "m17_normalnew_res", _
                                                msg, sql)
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                Temporary_Max(Filing), w_temporary, "一時貸出総数", "m17_temporary_max", _
                                                msg, sql)
                    Call Check_m17_speciallend2(w_m14_code, w_m11_code, _
                                                Temporary_Res(Filing), w_temporary_res, "一時予約総数", "m17_temporary_res", _
                                                msg, sql)
                End If
            Next
        End While
        c_Rec.Close()
        c_SQL.Dispose()
        ' The dialog appears only when some column fell short. Answering Yes sends every collected
        ' UPDATE; answering No changes nothing.
        If msg.Length > 0 Then
            If MsgBox("貸出時の総数が項目内の最大数より小さくなっています。" & ControlChars.CrLf & _
                            ControlChars.CrLf & msg & ControlChars.CrLf & _
                            "総数を最大値に変更しますか？" & ControlChars.CrLf & _
                            "一時的に貸し出しを禁止している以外の場合は「はい」を選んでください。", _
                            MsgBoxStyle.YesNo, "貸出総数確認") _
                             = MsgBoxResult.Yes Then
                ' All statements go in one command, separated by line breaks, which SQL Server
                ' runs as one batch.
                c_SQL = New SqlCommand(sql, SQL_Con)
                c_SQL.ExecuteNonQuery()
                c_SQL.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a message line and an UPDATE only when the group maximum m_normal exceeds the m15 0
    ''' value w_normal. Equal values pass, and otherwise msg and sql are left unchanged.
    ''' </summary>
    Public Sub Check_m17_speciallend2(ByVal w_m14_code As Integer, ByVal w_m11_code As Integer, _
                                      ByVal m_normal As Integer, ByVal w_normal As Integer, _
                                      ByVal ttl As String, ByVal fld As String, _
                                      ByRef msg As String, ByRef sql As String)
        If m_normal > w_normal Then
            ' Each line is two spaces, the m14 name, the m11 name, the column label and the
            ' current value in parentheses, ending with CrLf.
            msg = msg & "  " & Get_m14_name(w_m14_code) & ":" & _
                    Get_m11_name(w_m11_code) & ":" & _
                    ttl & "(" & w_normal.ToString & ")" & ControlChars.CrLf
            ' The codes and the new value are written into the statement text as integer strings.
            ' The trailing CrLf separates this statement from the next one in the batch.
            sql = sql & "UPDATE m17_speciallend SET " & _
                    fld & "=" & m_normal.ToString & " " & _
                    "WHERE m17_m15_code=0 AND " & _
                        "m17_m14_code=" & w_m14_code.ToString & " AND " & _
                        "m17_m11_code=" & w_m11_code.ToString & ControlChars.CrLf
        End If
    End Sub

End Module
