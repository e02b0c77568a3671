' Maintains the m24_bookwriter writer lines for a title code, the j23_book6 summary row built from
' them, and a JOB_01 marker row in s00_version. Update_m24_bookwriter replaces all writer lines
' for a code and then calls j23_book6_Update. That routine reads the lines back through
' Read_m24_bookwriter_all and rewrites the j23_book6 row with joined name lists and their
' ConvSrchKey forms. j23_book6_Update2 writes the same four columns in place using ConvSrchKey2.
' Every routine except Stop_j23_book6_remaker runs on a connection the caller has already opened.
Option Strict Off
Option Explicit On

Imports System.Convert
Imports System.Data.SqlTypes
Imports System.Data.SqlClient


Module JboxV5R2_Lib2
    public sub Stop_j23_book6_remaker()
        Dim ConStr As String
        ' Opens its own connection so no caller connection is needed; Finally closes and disposes
        ' it even when the DELETE throws.
        ConStr = JboxV5R2_Lib.DbConnectionString()

        Dim SQL_Con As SqlConnection = New SqlConnection(ConStr) 'SqlConnection を作成
        Try
            SQL_Con.Open()
            Stop_j23_book6_remaker2(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        ' The 250 ms pause happens only when the DELETE succeeded, because an exception leaves the
        ' method before reaching it.
        System.Threading.Thread.Sleep(250)

    End Sub
    public sub Stop_j23_book6_remaker2(ByRef SQL_Con as SqlConnection)
        ' Removes every s00_version row whose k is JOB_01; when no such row exists, the call still
        ' succeeds.
        Dim strSQL As System.String = "DELETE FROM s00_version WHERE k='JOB_01'"
        Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    Public Sub Start_j23_book6_remaker( ByRef SQL_Con As SqlConnection)
        ' Deleting before inserting keeps repeated starts from stacking JOB_01 rows; if the insert
        ' then fails, its error is swallowed and no marker remains.
        Stop_j23_book6_remaker2(SQL_Con)
        Start_j23_book6_remaker2(SQL_Con)
    End Sub
    Public Sub Start_j23_book6_remaker2(ByRef SQL_Con As SqlConnection)
        Try
            Dim strSQL As System.String = "INSERT INTO s00_version (k)VALUES('JOB_01')"
            Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    Public Function Read_m24_bookwriter_all( _
            ByRef SQL_Con As SqlConnection, ByVal j23code As Integer, _
            ByRef m24_m25_name_all As String, ByRef m24_m25_namey1 As String, ByRef m24_m25_namey_all As String) As Boolean
        m24_m25_name_all = "" : m24_m25_namey1 = "" : m24_m25_namey_all = ""
        Dim i As Integer
        Dim strSQL As String = "SELECT m24_m25_name,m24_m25_namey,ISNULL(m36_name,'')" _
                             & " FROM m24_bookwriter LEFT JOIN m36_writerdiv ON m24_m36_code = m36_code" _
                             & " WHERE m24_j23_code=" & j23code.ToString & " ORDER BY m24_line"
        Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
        Dim ds As SqlDataReader = cmd.ExecuteReader()
        While ds.Read
            If m24_m25_namey1.Length = 0 Then m24_m25_namey1 = ds.GetSqlString(1).Value
            m24_m25_name_all = m24_m25_name_all & "," & ds.GetSqlString(0).Value & "【" & ds.GetSqlString(2).Value & "】　"
            m24_m25_namey_all = m24_m25_namey_all & "," & ds.GetSqlString(1).Value
        End While
        ds.Close()
        cmd.Dispose()

        ' Each item was appended with a leading comma, so Mid(…, 2) strips just the first one; the
        ' length test keeps an empty result empty.
        If m24_m25_name_all.Length > 0 Then m24_m25_name_all = Mid(m24_m25_name_all, 2)
        If m24_m25_namey_all.Length > 0 Then m24_m25_namey_all = Mid(m24_m25_namey_all, 2)

        ' A writer without a division produced an empty 【】 pair, which is removed here while its
        ' trailing full-width space is kept.
        m24_m25_name_all = m24_m25_name_all.Replace("【】", "")
        Return True
    End Function


    Private Sub m24_bookwriter_Del(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim strSQL As String = "DELETE m24_bookwriter WHERE m24_j23_code=" & w_j23_code.ToString
        Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub


	Private Sub j23_book6__Del( ByRef SQL_Con as SqlConnection, ByVal w_j23_code as integer)
        Dim strSQL As String = "DELETE j23_book6 WHERE j23_code=" & w_j23_code.ToString
		Dim cmd as SqlCommand = New SqlCommand(strSQL , SQL_Con)
		cmd.ExecuteNonQuery()
		cmd.Dispose()
	End Sub
	public sub j23_book6__New( ByRef SQL_Con as SqlConnection, ByVal w_j23_code as integer)
		Dim cmd as SqlCommand = Nothing
		Try
			' Any error from the INSERT is caught and ignored; the command is still disposed in
			' Finally.
			Dim strSQL As String = "INSERT INTO j23_book6 (j23_code)VALUES(" & w_j23_code.ToString & ")"
			cmd = New SqlCommand(strSQL , SQL_Con)
			cmd.ExecuteNonQuery()
			
		Catch ex as Exception
		Finally
			cmd.Dispose()
		End Try
	End Sub
    ''' <summary>
    ''' Rebuilds the summary by deleting the j23_book6 row and inserting a new one, so j23_book6
    ''' columns not named in this INSERT lose their previous values.
    ''' </summary>
    Public Sub j23_book6_Update( ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim m24_m25_name_all As String
        Dim m24_m25_namey1 As String
        Dim m24_m25_namey_all As String

        Read_m24_bookwriter_all(SQL_Con, w_j23_code, m24_m25_name_all, m24_m25_namey1, m24_m25_namey_all)
        j23_book6__Del(SQL_Con, w_j23_code)
        Dim strSQL As String = "INSERT INTO j23_book6 (j23_code" _
                             & ",j23_writerlist,j23_writerylist" _
                             & ",j23_writerkeylist,j23_writerykeylist" _
                             & ") VALUES (" _
                             & w_j23_code.ToString & "," _
                             & "@writerlist,@writerylist," _
                             & "@writerkeylist,@writerykeylist)"
        Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
        cmd.Parameters.AddWithValue("@writerlist", m24_m25_name_all)
        cmd.Parameters.AddWithValue("@writerylist", m24_m25_namey_all)
        ' If(…, "") stores an empty string when ConvSrchKey returns Nothing.
        cmd.Parameters.AddWithValue("@writerkeylist", If(JboxV5R2_Lib.ConvSrchKey(m24_m25_name_all), ""))
        cmd.Parameters.AddWithValue("@writerykeylist", If(JboxV5R2_Lib.ConvSrchKey(m24_m25_namey_all), ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
	''' <summary>
	''' Writes the same four columns as j23_book6_Update, but with UPDATE, so other columns keep
	''' their values; if no j23_book6 row exists for the code, nothing is written.
	''' </summary>
	Public Sub j23_book6_Update2( ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim m24_m25_name_all As String
		Dim m24_m25_namey1	 as string
        Dim m24_m25_namey_all as string
        dim x as string

        Read_m24_bookwriter_all(SQL_Con, w_j23_code, m24_m25_name_all, m24_m25_namey1, m24_m25_namey_all)

        x = JboxV5R2_Lib.ConvSrchKey2(m24_m25_name_all)
        ' An empty key is stored as a full-width underscore; for example, a title with no writer
        ' lines gets ＿ in both key columns while both list columns stay empty.
        if x.Length < 1 then x = "＿"
 
        Dim y as string
        y = JboxV5R2_Lib.ConvSrchKey2(m24_m25_namey_all)
        if y.Length < 1 then y = "＿"

		Dim strSQL As String = "UPDATE j23_book6 SET " _
							 & " j23_writerlist =@writerlist" _
							 & ",j23_writerylist=@writerylist" _
							 & ",j23_writerkeylist =@writerkeylist" _
							 & ",j23_writerykeylist =@writerykeylist" _
							 & " WHERE j23_code=" & w_j23_code.ToString
		Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
		cmd.Parameters.AddWithValue("@writerlist", m24_m25_name_all)
		cmd.Parameters.AddWithValue("@writerylist", m24_m25_namey_all)
		cmd.Parameters.AddWithValue("@writerkeylist", x)
		cmd.Parameters.AddWithValue("@writerykeylist", y)
		cmd.ExecuteNonQuery()
		cmd.Dispose()
	End Sub

    Public Sub Update_m24_bookwriter(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer, ByVal j_m24_m25_name() As String, ByVal j_m24_m25_namey() As String, ByVal j_m24_m36_code() As Integer)
        m24_bookwriter_Del(SQL_Con, w_j23_code)
        For i As Integer = 0 To j_m24_m25_name.Length - 1

            If j_m24_m36_code(i) > 0 Then
                Dim w_m24_m25_namekey As String = JboxV5R2_Lib.ConvSrchKey(j_m24_m25_name(i))
                ' An empty search key is stored as a single space; a name or reading that is
                ' Nothing is stored as an empty string by the If(…) calls below.
                If w_m24_m25_namekey.Length < 1 Then w_m24_m25_namekey = " "
                Dim w_m24_m25_nameykey As String = JboxV5R2_Lib.ConvSrchKey(j_m24_m25_namey(i))
                If w_m24_m25_nameykey.Length < 1 Then w_m24_m25_nameykey = " "

                ' The title code, line number and m36 code are concatenated into the SQL, the text
                ' values go through parameters, and every inserted line gets m24_syncflg 1.
                Dim strSQL As String = "INSERT INTO m24_bookwriter (m24_j23_code,m24_line" _
                                     & ",m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey,m24_syncflg" _
                                     & ")VALUES(" _
                                     & w_j23_code.ToString & "," & (i + 1).ToString & "," _
                                     & "@m25_name,@m25_namey," _
                                     & j_m24_m36_code(i).ToString & "," _
                                     & "@m25_namekey,@m25_nameykey,1)"
                Dim cmd As SqlCommand = New SqlCommand(strSQL, SQL_Con)
                cmd.Parameters.AddWithValue("@m25_name", If(j_m24_m25_name(i), ""))
                cmd.Parameters.AddWithValue("@m25_namey", If(j_m24_m25_namey(i), ""))
                cmd.Parameters.AddWithValue("@m25_namekey", w_m24_m25_namekey)
                cmd.Parameters.AddWithValue("@m25_nameykey", w_m24_m25_nameykey)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
        Next
        ' Refreshes the j23_book6 summary from the lines just written, so it shows the same order
        ' and the same skipped entries.
        j23_book6_Update(SQL_Con, w_j23_code)
    End Sub

End Module
