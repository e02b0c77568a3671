' Compares each m17_m14_code/m17_m11_code pairing's default m17_speciallend row (m17_m15_code=0)
' with the largest value of six limit columns over all rows of that pairing. Check_m17_speciallend
' counts default rows to size its arrays, loads the per-pairing maxima, then walks the default
' rows. It hands each column pair to Check_m17_speciallend2, which appends a message line and an
' UPDATE whenever the maximum exceeds the default. The collected UPDATEs run as one batch only if
' the user answers Yes.
Imports System.Data.SqlClient
Public Module JboxV5R2_Limit
    ''' <summary>
    ''' SQL_Con must already be open; each reader is closed before the next command is created,
    ''' since a SqlConnection without multiple active result sets allows only one open reader.
    ''' </summary>
    Public Sub Check_m17_speciallend(ByRef SQL_Con As SqlConnection)
        Dim SQL_Com As SqlCommand           'SQL命令
        Dim SQL_Read As SqlDataReader         'SQL読込
        Dim m14_code() As Integer
        Dim m11_code() As Integer
        Dim m17_normal_max() As Integer
        Dim m17_normal_res() As Integer
        Dim m17_normalnew_max() As Integer
        Dim m17_normalnew_res() As Integer
        Dim m17_temporary_max() As Integer
        Dim m17_temporary_res() As Integer
        Dim rs As Integer = 1
        Dim Strsql As String
        Dim message As String = ""
        Dim i As Integer = 0

        ' Both reads run before any Get_m14_name or Get_m11_name call made while building message
        ' lines.
        Read_m14_authuser(SQL_Con)
        Read_m11_special_name(SQL_Con)

        Strsql = "SELECT COUNT(*) FROM m17_speciallend WHERE m17_m15_code=0"
        SQL_Com = New SqlCommand(Strsql, SQL_Con)
        SQL_Read = SQL_Com.ExecuteReader
        SQL_Read.Read()
        ' rs is the number of default rows; every group kept by the HAVING clause below holds at
        ' least one of them, so the group count never exceeds rs.
        rs = SQL_Read.GetSqlInt32(0).Value
        SQL_Read.Close()
        SQL_Com.Dispose()

        ' ReDim(rs) gives rs+1 slots, indexes 0 to rs; slots the group query does not fill keep 0.
        ReDim m14_code(rs)
        ReDim m11_code(rs)
        ReDim m17_normal_max(rs)
        ReDim m17_normal_res(rs)
        ReDim m17_normalnew_max(rs)
        ReDim m17_normalnew_res(rs)
        ReDim m17_temporary_max(rs)
        ReDim m17_temporary_res(rs)

        'グループ毎の最大数を求める
        Strsql = "SELECT m17_m14_code,m17_m11_code," & _
                        "MAX(m17_normal_max),MAX(m17_normal_res)," & _
                        "MAX(m17_normalnew_max),MAX(m17_normalnew_res)," & _
                        "MAX(m17_temporary_max),MAX(m17_temporary_res)" & _
                        " FROM m17_speciallend" & _
                        " GROUP BY m17_m14_code,m17_m11_code" & _
                        " HAVING SUM(CASE WHEN m17_m15_code=0 THEN 1 ELSE 0 END)>0" & _
                        " ORDER BY m17_m14_code,m17_m11_code"

        ' Each group's MAX includes the default row itself, so every stored maximum is at least
        ' that row's value, and only a strictly larger value elsewhere in the group leads to a
        ' change.
        SQL_Com = New SqlCommand(Strsql, SQL_Con)
        SQL_Read = SQL_Com.ExecuteReader
        While SQL_Read.Read
            If i <= rs Then
                ' Column types must match the getters: m14 and the limit columns as smallint
                ' (GetSqlInt16), m11 as int (GetSqlInt32); a NULL throws when .Value is read.
                m14_code(i) = SQL_Read.GetSqlInt16(0).Value
                m11_code(i) = SQL_Read.GetSqlInt32(1).Value
                m17_normal_max(i) = SQL_Read.GetSqlInt16(2).Value
                m17_normal_res(i) = SQL_Read.GetSqlInt16(3).Value
                m17_normalnew_max(i) = SQL_Read.GetSqlInt16(4).Value
                m17_normalnew_res(i) = SQL_Read.GetSqlInt16(5).Value
                m17_temporary_max(i) = SQL_Read.GetSqlInt16(6).Value
                m17_temporary_res(i) = SQL_Read.GetSqlInt16(7).Value
                i += 1
            End If
        End While
        SQL_Read.Close()
        SQL_Com.Dispose()

        'デフォルト
        Strsql = "SELECT m17_m14_code,m17_m11_code," & _
                        "m17_normal_max,m17_normal_res," & _
                        "m17_normalnew_max,m17_normalnew_res," & _
                        "m17_temporary_max,m17_temporary_res" & _
                        " FROM m17_speciallend WHERE m17_m15_code=0" & _
                        " ORDER BY m17_m14_code,m17_m11_code"

        SQL_Com = New SqlCommand(Strsql, SQL_Con)
        SQL_Read = SQL_Com.ExecuteReader
        ' sql collects one UPDATE per raised column, separated by line breaks, so the whole set
        ' runs as a single batch.
        Dim sql As String = ""
        Dim w_m14_code As Integer
        Dim w_m11_code As Integer
        Dim w_normal_max As Integer
        Dim w_normal_res As Integer
        Dim w_normalnew_max As Integer
        Dim w_normalnew_res As Integer
        Dim w_temporary_max As Integer
        Dim w_temporary_res As Integer
        While SQL_Read.Read
            w_m14_code = SQL_Read.GetSqlInt16(0).Value
            w_m11_code = SQL_Read.GetSqlInt32(1).Value
            w_normal_max = SQL_Read.GetSqlInt16(2).Value
            w_normal_res = SQL_Read.GetSqlInt16(3).Value
            w_normalnew_max = SQL_Read.GetSqlInt16(4).Value
            w_normalnew_res = SQL_Read.GetSqlInt16(5).Value
            w_temporary_max = SQL_Read.GetSqlInt16(6).Value
            w_temporary_res = SQL_Read.GetSqlInt16(7).Value

            ' Every slot is scanned, so a pairing with two default rows matches twice and yields
            ' duplicate message lines and UPDATEs.
            For i = 0 To rs
                If m14_code(i) = w_m14_code And m11_code(i) = w_m11_code Then
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_normal_max(i), w_normal_max, "通常貸出総数", "m17_normal_max", message, sql)
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_normal_res(i), w_normal_res, "通常予約総数", "m17_normal_res", message, sql)
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_normalnew_max(i), w_normalnew_max, "新着貸出総数", "m17_normalnew_max", message, sql)
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_normalnew_res(i), w_normalnew_res, "新着予約総数", "m17_normalnew_res", message, sql)
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_temporary_max(i), w_temporary_max, "一時貸出総数", "m17_temporary_max", message, sql)
                    Check_m17_speciallend2(w_m14_code, w_m11_code, m17_temporary_res(i), w_temporary_res, "一時予約総数", "m17_temporary_res", message, sql)
                End If
            Next
        End While
        SQL_Read.Close()
        SQL_Com.Dispose()
        ' Nothing is written unless at least one column was raised and the user confirms; No
        ' leaves the table unchanged.
        If message.Length > 0 Then
            If MsgBox("貸出時の総数が項目内の最大数より小さくなっています。" & vbCrLf & vbCrLf & message & vbCrLf & _
                        "総数を最大値に変更しますか？" & vbCrLf & _
                        "一時的に貸し出しを禁止している以外の場合は「はい」を選んでください。", MsgBoxStyle.YesNo, "貸出総数確認") = vbYes Then
                SQL_Com = New SqlCommand(sql, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Example: the default row for m14=2, m11=1 has m17_normal_max=5 and another row of that
    ''' pairing has 8, so m_normal=8 &gt; w_normal=5. msg gets a line ending 通常貸出総数(5), and sql gets
    ''' UPDATE m17_speciallend SET m17_normal_max=8 WHERE m17_m15_code=0 AND m17_m14_code=2 AND
    ''' m17_m11_code=1. Equal values add nothing, and fld goes into the SQL text as a column name.
    ''' </summary>
    Public Sub Check_m17_speciallend2( _
                    ByVal w_m14_code As Integer, _
                    ByVal w_m11_code As Integer, _
                    ByVal m_normal As Integer, _
                    ByVal w_normal As Integer, _
                    ByVal ttl As String, _
                    ByVal fld As String, _
                    ByRef msg As String, ByRef sql As String)
        If m_normal > w_normal Then
            msg &= "  " & Get_m14_name(w_m14_code) & ":" & Get_m11_name(w_m11_code) & ":" & ttl & "(" & w_normal.ToString & ")" & vbCrLf
            sql &= "UPDATE m17_speciallend SET " & fld & "=" & m_normal.ToString & " WHERE m17_m15_code=0 AND m17_m14_code=" & w_m14_code.ToString & " AND m17_m11_code=" & w_m11_code.ToString & vbCrLf
        End If
    End Sub

End Module
