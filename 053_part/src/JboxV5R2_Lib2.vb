' Keeps a marker row keyed 'JOB_01' in s00_version, and rebuilds the per-title writer summary in
' j23_book6 from the ordered m24_bookwriter rows of a j23 code. Update_m24_bookwriter replaces a
' title's writer rows and then calls j23_book6_Update. That method gets the combined lists from
' Read_m24_bookwriter_all, deletes the j23_book6 row and inserts a fresh one that also holds
' ConvSrchKey forms of the lists. j23_book6_Update2 instead updates an existing row in place with
' ConvSrchKey2 keys. Every method works on the caller's open connection, except
' Stop_j23_book6_remaker, which opens and closes a connection of its own.
Option Strict Off
Option Explicit On
Imports CvIME.CvDLL
Imports System.Data.SqlClient

Public Module JboxV5R2_Lib2

    ''' <summary>
    ''' Runs the same delete as Stop_j23_book6_remaker2 on its own connection. The Finally closes
    ''' and disposes that connection even when the delete throws; in that case the exception
    ''' propagates and the 250 ms pause after the Try is skipped.
    ''' </summary>
    Public Sub Stop_j23_book6_remaker()
        Dim w_Constr As String = DbConnectionString()
        Dim SQL_Con As New SqlConnection(w_Constr)
        SQL_Con.Open()

        Try
            Stop_j23_book6_remaker2(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        System.Threading.Thread.Sleep(250)
    End Sub
    ''' <summary>
    ''' Removes every s00_version row whose k is 'JOB_01'; finding no matching row is not an error.
    ''' </summary>
    Public Sub Stop_j23_book6_remaker2(ByRef SQL_Con As SqlConnection)
        Dim s_sql As String
        Dim SQL_Cmd As SqlCommand
        s_sql = "DELETE FROM s00_version WHERE k='JOB_01'"
        SQL_Cmd = New SqlCommand(s_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Deleting first means the insert leaves one 'JOB_01' row from this call, rather than adding a
    ''' second row beside an existing one.
    ''' </summary>
    Public Sub Start_j23_book6_remaker(ByRef SQL_Con As SqlConnection)
        Stop_j23_book6_remaker2(SQL_Con)
        Start_j23_book6_remaker2(SQL_Con)
    End Sub
    Public Sub Start_j23_book6_remaker2(ByRef SQL_Con As SqlConnection)
        ' The empty Catch swallows any failure of the insert, so callers get no signal that the
        ' row was not written.
        Try
            Dim w_sql As String
            Dim w_SqlCmd As SqlCommand

            w_sql = "INSERT INTO s00_version (k)VALUES('JOB_01')"
            w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
            w_SqlCmd.ExecuteNonQuery()
            w_SqlCmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the writer lists for one j23 code from m24_bookwriter rows in m24_line order,
    ''' left-joined to m36_writerdiv to get a bracketed label. It always returns True, and with no
    ''' rows all three outputs stay empty. m24_m25_namey1 takes the first non-empty namey value
    ''' read, so if the first row's value is empty a later row fills it.
    ''' </summary>
    Public Function Read_m24_bookwriter_all(ByRef SQL_Con As SqlConnection, _
        ByVal j23code As Integer, _
        ByRef m24_m25_name_all As String, _
        ByRef m24_m25_namey1 As String, _
        ByRef m24_m25_namey_all As String) As Boolean
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand
        Dim w_SqlRdr As SqlDataReader

        m24_m25_name_all = ""
        m24_m25_namey1 = ""
        m24_m25_namey_all = ""
        w_sql = "SELECT m24_m25_name,m24_m25_namey,ISNULL(m36_name,'') " + _
                "FROM m24_bookwriter LEFT JOIN m36_writerdiv ON m24_m36_code = m36_code " + _
                "WHERE m24_j23_code=" + j23code.ToString + " ORDER BY m24_line"
        w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
        w_SqlRdr = w_SqlCmd.ExecuteReader
        ' Each row is appended with a leading comma, and the name list also gets the label in 【】
        ' plus a full-width space. Columns 0 and 1 must be non-null, because .Value on a null
        ' SqlString throws; column 2 is already wrapped in ISNULL.
        Do Until Not w_SqlRdr.Read
            If m24_m25_namey1.Length = 0 Then m24_m25_namey1 = w_SqlRdr.GetSqlString(1).Value
            m24_m25_name_all += "," + w_SqlRdr.GetSqlString(0).Value + "【" + w_SqlRdr.GetSqlString(2).Value + "】　"
            m24_m25_namey_all += "," + w_SqlRdr.GetSqlString(1).Value
        Loop
        w_SqlRdr.Close()
        w_SqlCmd.Dispose()
        If m24_m25_name_all.Length > 0 Then m24_m25_name_all = Mid(m24_m25_name_all, 2)
        If m24_m25_namey_all.Length > 0 Then m24_m25_namey_all = Mid(m24_m25_namey_all, 2)
        m24_m25_name_all = m24_m25_name_all.Replace("【】", "")
        Return True
    End Function
    Private Sub m24_bookwriter_Del(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand
        w_sql = "DELETE m24_bookwriter WHERE m24_j23_code=" + w_j23_code.ToString
        w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
        w_SqlCmd.ExecuteNonQuery()
        w_SqlCmd.Dispose()
    End Sub
    Private Sub j23_book6__Del(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand
        w_sql = "DELETE j23_book6 WHERE j23_code=" + w_j23_code.ToString
        w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
        w_SqlCmd.ExecuteNonQuery()
        w_SqlCmd.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts a j23_book6 row holding only the code; the empty Catch swallows any insert error.
    ''' </summary>
    Public Sub j23_book6__New(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand = Nothing
        Try
            w_sql = "INSERT INTO j23_book6 (j23_code)VALUES(" + w_j23_code.ToString + ")"
            w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
            w_SqlCmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            w_SqlCmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the j23_book6 row from scratch: it reads the current writer lists, deletes the old
    ''' row and inserts a new one holding both lists and their ConvSrchKey forms, storing a Nothing
    ''' key as "". The delete runs outside the Try, so if the insert throws, the exception reaches
    ''' the caller after the old row is already gone.
    ''' </summary>
    Public Sub j23_book6_Update(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand = Nothing
        Dim m24_m25_name_all As String
        Dim m24_m25_namey1 As String
        Dim m24_m25_namey_all As String

        m24_m25_name_all = ""
        m24_m25_namey1 = ""
        m24_m25_namey_all = ""
        Read_m24_bookwriter_all(SQL_Con, w_j23_code, m24_m25_name_all, m24_m25_namey1, m24_m25_namey_all)
        j23_book6__Del(SQL_Con, w_j23_code)
        Try
            w_sql = "INSERT INTO j23_book6" + _
                    " (j23_code,j23_writerlist,j23_writerylist,j23_writerkeylist,j23_writerykeylist)" + _
                    " VALUES (" + _
                    w_j23_code.ToString + _
                    ",@j23_writerlist" + _
                    ",@j23_writerylist" + _
                    ",@j23_writerkeylist" + _
                    ",@j23_writerykeylist)"
            w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
            w_SqlCmd.Parameters.AddWithValue("@j23_writerlist", m24_m25_name_all)
            w_SqlCmd.Parameters.AddWithValue("@j23_writerylist", m24_m25_namey_all)
            w_SqlCmd.Parameters.AddWithValue("@j23_writerkeylist", If(ConvSrchKey(m24_m25_name_all), ""))
            w_SqlCmd.Parameters.AddWithValue("@j23_writerykeylist", If(ConvSrchKey(m24_m25_namey_all), ""))
            w_SqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw
        Finally
            w_SqlCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the writer columns of an existing j23_book6 row in place, using ConvSrchKey2 keys.
    ''' If no row has that code, the UPDATE changes nothing and no row is created. Empty keys are
    ''' replaced by "＿", so the key columns never hold an empty string.
    ''' </summary>
    Public Sub j23_book6_Update2(ByRef SQL_Con As SqlConnection, ByVal w_j23_code As Integer)
        Dim w_sql As String
        Dim w_SqlCmd As SqlCommand
        Dim m24_m25_name_all As String
        Dim m24_m25_namey1 As String
        Dim m24_m25_namey_all As String
        Dim m24_m25_namekey_all As String
        Dim m24_m25_nameykey_all As String

        m24_m25_name_all = ""
        m24_m25_namey1 = ""
        m24_m25_namey_all = ""
        Read_m24_bookwriter_all(SQL_Con, w_j23_code, m24_m25_name_all, m24_m25_namey1, m24_m25_namey_all)

        m24_m25_namekey_all = ConvSrchKey2(m24_m25_name_all)
        If m24_m25_namekey_all.Length < 1 Then m24_m25_namekey_all = "＿"
        m24_m25_nameykey_all = ConvSrchKey2(m24_m25_namey_all)
        If m24_m25_nameykey_all.Length < 1 Then m24_m25_nameykey_all = "＿"

        w_sql = "UPDATE j23_book6 SET " + _
                " j23_writerlist =@j23_writerlist" + _
                ",j23_writerylist=@j23_writerylist" + _
                ",j23_writerkeylist =@j23_writerkeylist" + _
                ",j23_writerykeylist =@j23_writerykeylist" + _
                " WHERE j23_code=" + w_j23_code.ToString
        w_SqlCmd = New SqlCommand(w_sql, SQL_Con)
        w_SqlCmd.Parameters.AddWithValue("@j23_writerlist", m24_m25_name_all)
        w_SqlCmd.Parameters.AddWithValue("@j23_writerylist", m24_m25_namey_all)
        w_SqlCmd.Parameters.AddWithValue("@j23_writerkeylist", m24_m25_namekey_all)
        w_SqlCmd.Parameters.AddWithValue("@j23_writerykeylist", m24_m25_nameykey_all)
        w_SqlCmd.ExecuteNonQuery()
        w_SqlCmd.Dispose()
    End Sub

    Public Sub Update_m24_bookwriter(ByRef SQL_Con As SqlConnection, _
     ByVal w_j23_code As Integer, _
     ByVal j_m24_m25_name() As String, _
     ByVal j_m24_m25_namey() As String, _
     ByVal j_m24_m36_code() As Integer)
        Dim w_Sql As String
        Dim w_sqlCmd As SqlCommand = Nothing
        Dim m24_m25_namekey As String
        Dim m24_m25_nameykey As String
        Dim i As Integer

        m24_bookwriter_Del(SQL_Con, w_j23_code)
        For i = 0 To j_m24_m25_name.Length - 1
            If j_m24_m36_code(i) > 0 Then
                m24_m25_namekey = ConvSrchKey(j_m24_m25_name(i))
                ' An empty search key is stored as a single space rather than an empty string.
                If m24_m25_namekey.Length < 1 Then m24_m25_namekey = " "
                m24_m25_nameykey = ConvSrchKey(j_m24_m25_namey(i))
                If m24_m25_nameykey.Length < 1 Then m24_m25_nameykey = " "

                ' A failed insert is passed on to the caller.
                Try
                    w_Sql = "INSERT INTO m24_bookwriter " + _
                            "(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey,m24_syncflg)" + _
                            "VALUES(" + w_j23_code.ToString + _
                            "," + (i + 1).ToString + _
                            ",@m24_m25_name" + _
                            ",@m24_m25_namey" + _
                            "," + j_m24_m36_code(i).ToString + _
                            ",@m24_m25_namekey" + _
                            ",@m24_m25_nameykey" + _
                            ",1)"
                    w_sqlCmd = New SqlCommand(w_Sql, SQL_Con)
                    w_sqlCmd.Parameters.AddWithValue("@m24_m25_name", If(j_m24_m25_name(i), ""))
                    w_sqlCmd.Parameters.AddWithValue("@m24_m25_namey", If(j_m24_m25_namey(i), ""))
                    w_sqlCmd.Parameters.AddWithValue("@m24_m25_namekey", m24_m25_namekey)
                    w_sqlCmd.Parameters.AddWithValue("@m24_m25_nameykey", m24_m25_nameykey)
                    w_sqlCmd.ExecuteNonQuery()
                Catch ex As Exception
                    Throw
                Finally
                    w_sqlCmd.Dispose()
                End Try
            End If
        Next
        ' This call is not reached if any insert throws; the old rows are then deleted, possibly
        ' partly re-inserted, and the j23_book6 row is left unchanged.
        j23_book6_Update(SQL_Con, w_j23_code)
    End Sub
End Module
