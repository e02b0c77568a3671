' Database upgrade and repair steps for a SQL Server schema, each run over a caller-supplied open
' connection, with most steps first writing a message to a status label and pumping the UI message
' loop so the form stays responsive. Some steps run once: they look for a key in s00_version,
' apply their change, then insert that key, so a failed change leaves no key and is tried again on
' the next start. Others probe for a table by querying it and create the table when that query
' throws. The return-to-lend matcher installs a stored procedure if needed and then feeds it
' unmatched returns in pages of 100, stopping early when the lbf label gains text.
Imports Microsoft.Win32
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Web
Imports CvIME

Partial Public Module JboxV5R2_Init
    ''' <summary>
    ''' Links return rows in d02_return to lend rows in d01_lend. The lbf label acts as a stop
    ''' signal: when it already holds text nothing runs, and it is rechecked while pages are read
    ''' and processed.
    ''' </summary>
    Private Sub mod_01203_d02_return_d01_lend(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String, ByRef lbf As Label)
        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim sql_flg As Integer
        Dim ss As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim id01code_w As Long
        ' Each array holds indices 0 to 100, so a page of at most 100 rows (TOP 100 below) fits in
        ' indices 0 to 99.
        Dim id01code(100) As Long
        Dim id01m30code(100) As String
        Dim id01m22code(100) As String
        Dim id01lendday(100) As String
        sql_flg = 0
        id01code_w = 0
        ststus_msg.Text = msg
        Application.DoEvents()
        If lbf.Text = "" Then

            ' Type 'P' in sysobjects marks a stored procedure, so a returned row means
            ' Match_d01_d02 already exists and is not created again.
            sql_str = "SELECT name FROM sysobjects WHERE name = 'Match_d01_d02' AND type = 'P'"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()

            If (sql_dr.Read()) Then
                sql_flg = 1
            Else
                sql_flg = 0
            End If
            sql_dr.Close()
            sql_com.Dispose()

            If sql_flg = 0 Then
                ' For one return, the procedure first picks the earliest (by d01_lenddaytime)
                ' valid, unlinked lend with the same m30 and m22 codes lent on or before the
                ' return day. If none is found it retries without the m22 condition. If a lend is
                ' found, both rows are linked to each other; if still none, the return gets
                ' d02_valid=2, which drops it from the d02_valid=0 queries below.
                sql_str = "CREATE PROCEDURE Match_d01_d02" & vbCrLf _
                        & "   @d02_code      BIGINT" & vbCrLf _
                        & "AS" & vbCrLf _
                        & "DECLARE @d02_m30_code  varchar(40)" & vbCrLf _
                        & "DECLARE @d02_m22_code  varchar(40)" & vbCrLf _
                        & "DECLARE @d02_returnday varchar(40)" & vbCrLf _
                        & "DECLARE @d01_code_w     BIGINT" & vbCrLf _
                        & "" & vbCrLf _
                        & "SELECT @d02_m30_code  = ( SELECT d02_m30_code  FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf _
                        & "SELECT @d02_m22_code  = ( SELECT d02_m22_code  FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf _
                        & "SELECT @d02_returnday = ( SELECT d02_returnday FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf _
                        & "" & vbCrLf _
                        & "SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_m22_code=@d02_m22_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" & vbCrLf _
                        & "IF @d01_code_w > 0" & vbCrLf _
                        & " BEGIN" & vbCrLf _
                        & "  UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" & vbCrLf _
                        & "  UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" & vbCrLf _
                        & " END" & vbCrLf _
                        & "IF @d01_code_w=0" & vbCrLf _
                        & " BEGIN" & vbCrLf _
                        & "  SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" & vbCrLf _
                        & "  IF @d01_code_w > 0" & vbCrLf _
                        & "   BEGIN" & vbCrLf _
                        & "    UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" & vbCrLf _
                        & "    UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" & vbCrLf _
                        & "   END" & vbCrLf _
                        & " END" & vbCrLf _
                        & "IF @d01_code_w=0" & vbCrLf _
                        & " BEGIN" & vbCrLf _
                        & "  UPDATE d02_return SET d02_valid=2 WHERE d02_code=@d02_code" & vbCrLf _
                        & " END" & vbCrLf

                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
            End If

            ' Counts valid returns that no lend points to. The count only sizes the progress
            ' display; the loop itself ends when a page comes back empty.
            sql_str = "SELECT COUNT(d02_code) FROM d02_return LEFT JOIN d01_lend ON d02_code=d01_d02_code WHERE d02_valid=0 AND ISNULL(d01_d02_code,0)=0"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()
            sql_dr.Read()
            ii = sql_dr.GetSqlInt32(0).Value
            sql_dr.Close()
            sql_com.Dispose()

            If ii > 0 Then

                ' Number of pages shown in the progress text, e.g. 250 rows gives 250\100+1 = 3
                ' and 200 rows also gives 3.
                ss = ii \ 100 + 1
                kk = 1
                Do
                    ststus_msg.Text = msg & "　進行 " & kk.ToString & "/" & ss.ToString
                    Application.DoEvents()
                    If lbf.Text <> "" Then Exit Do
                    ii = 0
                    ' Keyset paging: only codes greater than the last code read on the previous
                    ' page are fetched, so each page moves forward even when a row stays
                    ' unmatched.
                    sql_str = "SELECT TOP 100 d02_code,d02_m30_code,d02_m22_code,d02_returnday FROM d02_return LEFT JOIN d01_lend ON d02_code=d01_d02_code WHERE d02_valid=0 AND ISNULL(d01_d02_code,0)=0 AND d02_code>" & id01code_w.ToString & " ORDER BY d02_code"
                    sql_com = New SqlCommand(sql_str, SQL_Con)
                    sql_dr = sql_com.ExecuteReader()
                    Do While sql_dr.Read()
                        ' The check also fires on the first row (ii=0). On stop, ii is reset and
                        ' Exit Do leaves only the reader loop; the ii=0 test after the reader
                        ' closes then leaves the outer loop without processing the partial page.
                        If ii Mod 50 = 0 Then
                            Application.DoEvents()
                            If lbf.Text <> "" Then
                                ii = 0
                                Exit Do
                            End If
                        End If
                        ' Remembered as the paging cursor for the next page's d02_code> condition.
                        id01code_w = sql_dr.GetSqlInt64(0).Value
                        id01code(ii) = sql_dr.GetSqlInt64(0).Value
                        id01m30code(ii) = sql_dr.GetSqlString(1).Value
                        id01m22code(ii) = sql_dr.GetSqlString(2).Value
                        id01lendday(ii) = sql_dr.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd HH:mm:ss")
                        ii = ii + 1
                    Loop
                    sql_dr.Close()
                    sql_com.Dispose()
                    ' An empty page ends the loop, either because no rows remain or because a stop
                    ' request reset ii.
                    If ii = 0 Then Exit Do

                    For jj = 0 To ii - 1
                        ' When LendCheck is False, the stop signal is checked on rows 1, 6, 11 and
                        ' so on of each page. Exit Do here leaves the outer page loop, so the rest
                        ' of the page is not processed. When LendCheck is True, no check is made
                        ' inside a page.
                        If JboxV5R2_ConfigIO.ConfigVar.LendCheck = False AndAlso jj Mod 5 = 1 Then
                            Application.DoEvents()
                            If lbf.Text <> "" Then Exit Do
                        End If

                        ' The procedure name and argument are sent as plain command text. T-SQL
                        ' lets the first statement of a batch call a procedure without EXEC.
                        sql_str = "Match_d01_d02 " & id01code(jj).ToString
                        sql_com = New SqlCommand(sql_str, SQL_Con)
                        sql_com.ExecuteNonQuery()
                        sql_com.Dispose()
                    Next
                    kk = kk + 1
                Loop
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs once under its own s00_version key. Removes reservations whose d03_m22_code length
    ''' differs from the length held in m13_userflg01. For example, with a value of 8, a code of
    ''' "1234567" is deleted.
    ''' </summary>
    Private Sub mod_01301_d03_reserve_d03_m22_code(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim version As String
        Dim sql_flg As Integer
        Dim ii As Integer

        version = "PT0000130101"
        sql_str = "SELECT COUNT(k) FROM s00_version WHERE k='" & version & "'"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        sql_dr.Read()
        sql_flg = sql_dr.GetSqlInt32(0).Value
        sql_dr.Close()
        sql_com.Dispose()

        If sql_flg = 0 Then
            ststus_msg.Text = msg
            Application.DoEvents()
            Try
                sql_str = "SELECT m13_userflg01 FROM m13_library"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_dr = sql_com.ExecuteReader()
                sql_dr.Read()
                ' Only the first row returned is read. If the table is empty or the column is not
                ' smallint, the read throws; the outer Catch then swallows the error and no key is
                ' written.
                ii = sql_dr.GetSqlInt16(0).Value
                sql_dr.Close()
                sql_com.Dispose()
                ' LEN in T-SQL ignores trailing spaces, so padded codes are measured without their
                ' padding.
                sql_str = "DELETE FROM d03_reserve WHERE LEN(d03_m22_code)<> " & ii.ToString
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
                ' The key is written only after the delete succeeded. A failure of the insert
                ' itself is ignored.
                Try
                    sql_str = "INSERT INTO s00_version (k) VALUES ('" & version & "')"
                    sql_com = New SqlCommand(sql_str, SQL_Con)
                    sql_com.ExecuteNonQuery()
                    sql_com.Dispose()
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs once under its own key. Rewrites reservation codes that contain full-width digits or
    ''' the listed full-width symbols into their half-width form.
    ''' </summary>
    Private Sub mod_01302_d03_reserve_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim version As String
        Dim sql_flg As Integer

        version = "PT0000001302"
        sql_str = "SELECT COUNT(k) FROM s00_version WHERE k='" & version & "'"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        sql_dr.Read()
        sql_flg = sql_dr.GetSqlInt32(0).Value
        sql_dr.Close()
        sql_com.Dispose()

        If sql_flg = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()
            '-----
            Dim SQL_Con2 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con2.Open()
            ' A failure in these calls propagates after the second connection is closed, and the
            ' marker below is not written.
            Try
            ' Each call handles one full-width character. A row with several such characters is
            ' converted as a whole on the first match, so later calls no longer find it.
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "０")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "１")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "２")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "３")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "４")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "５")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "６")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "７")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "８")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "９")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "：")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "－")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "／")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "；")
            mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "＋")
            Finally
            SQL_Con2.Close()
            SQL_Con2.Dispose()
            End Try

            '--------------------------------------------------
            Try
                ' Reached only when every conversion call returned. A failure of this insert is
                ' ignored.
                sql_str = "INSERT INTO s00_version (k) VALUES ('" & version & "')"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Rewrites d03_m30_code and then d03_m22_code for every row containing Wch. The whole value
    ''' passes through StrToHankaku and goes back as a parameter on SQL_Con2, while the read stays
    ''' open on SQL_Con.
    ''' </summary>
    Private Sub mod_01302_d03_reserve_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String)

        Dim sql_com As SqlCommand
        Dim sql_com2 As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String

        ' The width-sensitive (WS) Japanese collation keeps a full-width pattern such as '０' from
        ' matching half-width '0'; a width-insensitive comparison would also select rows that are
        ' already half-width.
        sql_str = "SELECT d03_code,d03_m30_code FROM d03_reserve WHERE d03_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        Do While sql_dr.Read()
            ' The row key comes from a bigint column and is inserted as digits. The new code value
            ' goes in through the @code parameter.
            sql_str = "UPDATE d03_reserve SET d03_m30_code=@code WHERE d03_code=" & sql_dr.GetSqlInt64(0).ToString
            sql_com2 = New SqlCommand(sql_str, SQL_Con2)
            sql_com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(sql_dr.GetSqlString(1).Value))
            sql_com2.ExecuteNonQuery()
            sql_com2.Dispose()
        Loop
        sql_dr.Close()
        sql_com.Dispose()

        ' Same pass as above for the m22 code column.
        sql_str = "SELECT d03_code,d03_m22_code FROM d03_reserve WHERE d03_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        Do While sql_dr.Read()
            sql_str = "UPDATE d03_reserve SET d03_m22_code=@code WHERE d03_code=" & sql_dr.GetSqlInt64(0).ToString
            sql_com2 = New SqlCommand(sql_str, SQL_Con2)
            sql_com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(sql_dr.GetSqlString(1).Value))
            sql_com2.ExecuteNonQuery()
            sql_com2.Dispose()
        Loop
        sql_dr.Close()
        sql_com.Dispose()
        sql_com.Dispose()

    End Sub



    ''' <summary>
    ''' Runs on every call, with no version key. Clears the d02 link on reservations that have an
    ''' empty m30 code; repeating it changes nothing further.
    ''' </summary>
    Private Sub mod_01303_d03_reserve_d02_code(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_str As String


        ststus_msg.Text = msg
        Application.DoEvents()

        sql_str = "UPDATE d03_reserve SET d03_d02_code=0 WHERE d03_m30_code=''"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_com.ExecuteNonQuery()
        sql_com.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the "old" code and update date only where m22_m01_code_old is still 0. Codes 3 to 29
    ''' get code-1 (e.g. 12 becomes 11), codes 30 and above keep their value, and codes below 3 are
    ''' left alone. The old update date is set one year before m22_update.
    ''' </summary>
    Private Sub mod_01303_m22_user(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_str As String


        ststus_msg.Text = msg
        Application.DoEvents()

        ' Because code-1 is at least 2 here, filled rows never return to 0, so a rerun skips them.
        sql_str = "UPDATE m22_user SET m22_m01_code_old=m22_m01_code-1,m22_update_old=DATEADD(Year,-1,m22_update)  WHERE m22_m01_code_old=0 AND  3<=m22_m01_code AND m22_m01_code< 30"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_com.ExecuteNonQuery()
        sql_com.Dispose()

        sql_str = "UPDATE m22_user SET m22_m01_code_old=m22_m01_code  ,m22_update_old=DATEADD(Year,-1,m22_update)  WHERE m22_m01_code_old=0 AND 30<=m22_m01_code"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_com.ExecuteNonQuery()
        sql_com.Dispose()

    End Sub




    ''' <summary>
    ''' Copies each linked lend's lend day onto its return wherever the two differ. Rows where
    ''' either value is NULL are not compared, because &lt;&gt; with NULL is not true.
    ''' </summary>
    Private Sub mod_01304_d02_return_d02_d01_lendday(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        sql_str = "UPDATE d02_return SET d02_d01_lendday=d01_lendday FROM d02_return JOIN d01_lend ON d01_code=d02_d01_code WHERE d02_d01_lendday<>d01_lendday"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_com.ExecuteNonQuery()
        sql_com.Dispose()
    End Sub

    ''' <summary>
    ''' Runs once under its own key. If the ALTER fails, for example because the column already
    ''' exists, the error is swallowed and no key is written, so the attempt repeats on later
    ''' starts.
    ''' </summary>
    Private Sub mod_01401_m14_authuser_m14_m19_commendflg(ByRef SQL_Con As SqlConnection)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim version As String
        Dim sql_flg As Integer

        version = "PT0000140101"
        sql_str = "SELECT COUNT(k) FROM s00_version WHERE k='" & version & "'"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        sql_dr.Read()
        sql_flg = sql_dr.GetSqlInt32(0).Value
        sql_dr.Close()
        sql_com.Dispose()

        If sql_flg = 0 Then
            Try
                ' With NOT NULL and a DEFAULT, SQL Server fills existing rows with 0 when the
                ' column is added.
                sql_str = "ALTER TABLE m14_authuser ADD m14_m19_commendflg  SMALLINT        NOT NULL DEFAULT 0"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()

                sql_str = "INSERT INTO s00_version (k) VALUES ('" & version & "')"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Adds three columns once under its own key. The statements run in order; a failure skips the
    ''' remaining ones and the key insert, and the error is swallowed.
    ''' </summary>
    Private Sub mod_01501_m19_commend(ByRef SQL_Con As SqlConnection)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim version As String
        Dim sql_flg As Integer

        version = "PT0000150101"
        sql_str = "SELECT COUNT(k) FROM s00_version WHERE k='" & version & "'"
        sql_com = New SqlCommand(sql_str, SQL_Con)
        sql_dr = sql_com.ExecuteReader()
        sql_dr.Read()
        sql_flg = sql_dr.GetSqlInt32(0).Value
        sql_dr.Close()
        sql_com.Dispose()

        If sql_flg = 0 Then

            Try


                '-------------------------------------------------------------------------------
                sql_str = "ALTER TABLE m19_commend ADD m19_Start_month     SMALLINT        NOT NULL DEFAULT         4"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
                sql_str = "ALTER TABLE m19_commend ADD m19_Start_Date      DATETIME        NOT NULL DEFAULT getDate()"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
                sql_str = "ALTER TABLE m19_commend ADD m19_End_Date        DATETIME        NOT NULL DEFAULT getDate()"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()

                sql_str = "INSERT INTO s00_version (k) VALUES ('" & version & "')"
                sql_com = New SqlCommand(sql_str, SQL_Con)
                sql_com.ExecuteNonQuery()
                sql_com.Dispose()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Ensures del_d01_lend exists. Any error from the probe query, not only a missing table, leads
    ''' to the create batch. An error from creating the table is not caught here.
    ''' </summary>
    Private Sub mod_01601_del_d01_lend(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim sql_flg As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            sql_str = "SELECT COUNT(*) FROM del_d01_lend"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()
            sql_dr.Read()
            sql_flg = sql_dr.GetSqlInt32(0).Value
            sql_dr.Close()
            sql_com.Dispose()
        Catch ex As Exception
            ' Both statements travel as one batch, so the primary key is added right after the
            ' table is created.
            sql_str = "CREATE TABLE del_d01_lend   (del_d01_code BIGINT NOT NULL DEFAULT 0 )" & vbCrLf _
                        & "ALTER  TABLE del_d01_lend ADD CONSTRAINT I_del_d01_lend_P PRIMARY KEY ( del_d01_code )"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
        End Try

        ' The label is set to the same fixed text whichever path ran.
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Same probe-and-create pattern for del_m05_location, keyed on a smallint code.
    ''' </summary>
    Private Sub mod_01602_del_m05_location(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim sql_flg As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            sql_str = "SELECT COUNT(*) FROM del_m05_location"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()
            sql_dr.Read()
            sql_flg = sql_dr.GetSqlInt32(0).Value
            sql_dr.Close()
            sql_com.Dispose()
        Catch ex As Exception
            sql_str = "CREATE TABLE del_m05_location (del_m05_code SMALLINT NOT NULL DEFAULT 0)" & vbCrLf _
                        & "ALTER  TABLE del_m05_location ADD CONSTRAINT I_del_m05_location_P PRIMARY KEY ( del_m05_code )"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
        End Try

        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Same pattern for del_m30_collection, keyed on a VARCHAR(13) code that defaults to an empty
    ''' string.
    ''' </summary>
    Private Sub mod_01603_del_m30_collection(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim sql_flg As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            sql_str = "SELECT COUNT(*) FROM del_m30_collection"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()
            sql_dr.Read()
            sql_flg = sql_dr.GetSqlInt32(0).Value
            sql_dr.Close()
            sql_com.Dispose()
        Catch ex As Exception
            sql_str = "CREATE TABLE del_m30_collection (del_m30_code VARCHAR(13) NOT NULL DEFAULT '')" & vbCrLf _
                        & "ALTER  TABLE del_m30_collection ADD CONSTRAINT I_del_m30_collection_P PRIMARY KEY ( del_m30_code )"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
        End Try

        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Same pattern for del_m31_bookshelf, with a two-column key of location code and shelf code.
    ''' </summary>
    Private Sub mod_01604_del_m31_bookshelf(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim sql_com As SqlCommand
        Dim sql_dr As SqlDataReader
        Dim sql_str As String
        Dim sql_flg As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            sql_str = "SELECT COUNT(*) FROM del_m31_bookshelf"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_dr = sql_com.ExecuteReader()
            sql_dr.Read()
            sql_flg = sql_dr.GetSqlInt32(0).Value
            sql_dr.Close()
            sql_com.Dispose()
        Catch ex As Exception
            sql_str = "CREATE TABLE del_m31_bookshelf (del_m31_m05_code SMALLINT NOT NULL DEFAULT 0,del_m31_code SMALLINT NOT NULL DEFAULT 0 )" & vbCrLf _
            & "ALTER  TABLE del_m31_bookshelf ADD CONSTRAINT I_del_m31_bookshelf_P PRIMARY KEY ( del_m31_m05_code,del_m31_code )"
            sql_com = New SqlCommand(sql_str, SQL_Con)
            sql_com.ExecuteNonQuery()
            sql_com.Dispose()
        End Try

        ststus_msg.Text = "更新中"

    End Sub

End Module
