' Runs a series of idempotent database upgrade steps on an open SQL Server connection: it adds
' menu rows, removes menu rows, renumbers program ids, adds columns to the j23_book tables,
' backfills derived values, and may start an external converter. Most steps check first and then
' act. Some look for rows with COUNT. Some look for columns, either by reading their names or by
' probing with a SELECT. Others look for a key in s00_version and write that key last, so a step
' that throws is retried on a later start. Steps that take a Label show their message and call
' DoEvents before slow work. Each of those steps sets the label to a fixed status text when it
' finishes, except where mod_00306_j23_book6 exits early.
Option Strict Off
Option Explicit On

Partial Public Module JboxV5R2_Init

    ''' <summary>
    ''' Adds menu entry 16 under group 7 to m41_menu and grants it in m42_opemenu to m18 code 1. The
    ''' grant is made only in the same call that inserted the menu row, because the second insert
    ''' needs both match flags. So if the menu row already exists, a missing grant is not added
    ''' here.
    ''' </summary>
    Private Sub mod_00213_m41_menu(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim sql As String
        Dim match As Boolean = False

        ' COUNT always returns one row, so Read succeeds. A count of 0 means the row is absent and
        ' is the only case that inserts.
        sql = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=16"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        If SQL_DataReader.Read() Then
            If SQL_DataReader.GetSqlInt32(0).Value = 0 Then
                match = True
            Else
                match = False
            End If
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        ' The literal values fix the key (7,16) and a name. A second run finds count 1 and inserts
        ' nothing.
        If match = True Then
            sql = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 16 , '動作モード変更')"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()
        End If

        Dim match2 As Boolean = False

        ' Checked separately from the menu row so the grant is not duplicated when it is already
        ' present.
        sql = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=16"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        If SQL_DataReader.Read() Then
            If SQL_DataReader.GetSqlInt32(0).Value = 0 Then
                match2 = True
            Else
                match2 = False
            End If
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If match = True And match2 = True Then
            sql = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,16,1)"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same shape as mod_00213 for menu entry 17 under group 7. Here the second check reuses match,
    ''' so the grant to m18 code 1 is inserted whenever it is missing, even if the menu row already
    ''' existed.
    ''' </summary>
    Private Sub mod_00214_m41_menu(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim sql As String
        Dim match As Boolean = False

        sql = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=17"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        If SQL_DataReader.Read() Then
            If SQL_DataReader.GetSqlInt32(0).Value = 0 Then
                match = True
            Else
                match = False
            End If
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If match = True Then
            sql = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 17 , 'システム情報')"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()
        End If

        ' Overwrites match with the grant check's result. From here on, match reflects only
        ' m42_opemenu, not the earlier menu insert.
        sql = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=17"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        If SQL_DataReader.Read() Then
            If SQL_DataReader.GetSqlInt32(0).Value = 0 Then
                match = True
            Else
                match = False
            End If
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If match = True Then
            sql = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,17,1)"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Removes menu entries 3/10 and 7/13 together with all their m42_opemenu grants, for every m18
    ''' code, because the grant deletes filter only on group and entry. A DELETE that matches no
    ''' rows does nothing, so repeated runs do no harm.
    ''' </summary>
    Private Sub mod_00290_m41_menu_to_R22(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim sql As String

        ' The menu row is removed first and its grants second. Both run unconditionally and are
        ' not wrapped, so a failure propagates to the caller.
        sql = "DELETE FROM m41_menu    WHERE m41_m40_code=3 AND m41_code    =10"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        sql = "DELETE FROM m42_opemenu WHERE m42_m40_code=3 AND m42_m41_code=10"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        sql = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        sql = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=13"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()
    End Sub

    ''' <summary>
    ''' Removes only menu entry 7/13 and its grants. It overlaps the 7/13 part of
    ''' mod_00290_m41_menu_to_R22, so running both deletes nothing twice.
    ''' </summary>
    Private Sub mod_00290_m41_menu_to_R23(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim sql As String

        sql = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        sql = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=13"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()
    End Sub

    ''' <summary>
    ''' Removes menu entry 7/15 and every grant that points at it. Like the other delete steps, it
    ''' needs no existence check because DELETE on absent rows affects nothing.
    ''' </summary>
    Private Sub mod_00290_m41_menu_to_B43(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim sql As String

        sql = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =15"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        sql = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=15"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()
    End Sub

    ''' <summary>
    ''' Assigns numeric program ids to m41_menu and adds menu 4/12 with grants copied from 4/3. The
    ''' bulk renumbering runs only when some id still starts with 'Gakkou'. The fixed ids for group
    ''' 4 entries 4 to 11 and the two guarded inserts run on every call.
    ''' </summary>
    Private Sub mod_00298_m41_menu_add_index_B52(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim sql As String
        Dim count As Integer

        count = 0

        ' The bulk update below replaces every programid with digits, so after one run this count
        ' is 0 and the bulk update is skipped on later calls. That holds unless rows with the
        ' 'Gakkou' prefix appear again.
        sql = "SELECT COUNT(m41_name) FROM m41_menu WHERE m41_programid LIKE 'Gakkou%'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        If SQL_DataReader.Read() Then
            count = SQL_DataReader.GetSqlInt32(0).Value
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()


        If count > 0 Then
            ' Builds the id from group and entry. For group 4 and entry 3 that is 10000 + 4*100 +
            ' 3 = 10403. This touches every row, not only the 'Gakkou' ones.
            sql = "UPDATE m41_menu SET m41_programid = CAST( 10000 + m41_m40_code * 100 + m41_code as VARCHAR )"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()
        End If


        ' These eight updates run after the formula, so they win. Entry 4/4 ends as 10414, not the
        ' 10404 the formula gives, and entries 5 to 11 follow the same +10 shift up to 10421.
        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10414' WHERE m41_m40_code=4 AND m41_code= 4", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10415' WHERE m41_m40_code=4 AND m41_code= 5", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10416' WHERE m41_m40_code=4 AND m41_code= 6", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10417' WHERE m41_m40_code=4 AND m41_code= 7", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10418' WHERE m41_m40_code=4 AND m41_code= 8", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10419' WHERE m41_m40_code=4 AND m41_code= 9", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10420' WHERE m41_m40_code=4 AND m41_code=10", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        SQL_Command = New System.Data.SqlClient.SqlCommand("UPDATE m41_menu SET m41_programid ='10421' WHERE m41_m40_code=4 AND m41_code=11", SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        ' Adds entry 4/12 with id 10413. The Catch swallows any error, so a second run that fails
        ' on this insert does not stop the grant copy below.
        Try
            SQL_Command = New System.Data.SqlClient.SqlCommand("INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name,m41_programid)VALUES(4,12,'取置管理','10413')", SQL_Con)
            SQL_Command.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            SQL_Command.Dispose()
        End Try

        ' Gives 4/12 the same grants as 4/3: one new row per m18 code that has a 4/3 row, carrying
        ' its m42_validflg. Errors are discarded, and nothing here checks for existing 4/12 grants
        ' before copying.
        Try
            SQL_Command = New System.Data.SqlClient.SqlCommand("INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) SELECT m42_m18_code,4,12,m42_validflg FROM m42_opemenu WHERE m42_m40_code=4 AND m42_m41_code=3", SQL_Con)
            SQL_Command.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            SQL_Command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure j23_book6 has the columns j23_writerkeylist and j23_writerykeylist. It does this
    ''' by reading the column names of one row, so it first makes sure that a row exists.
    ''' </summary>
    Private Sub mod_00301_j23_books(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim i As Integer
        Dim sql As String
        Dim match As Boolean = False
        Dim match2 As Boolean = False

        ' Recreates the row with j23_code 0 so the TOP 1 read below has a row to return. Without a
        ' row, Read is False and the column scan never runs, which leaves both flags False and
        ' sends the code into the ALTER path every time.
        sql = "DELETE FROM j23_book6 WHERE j23_code=0"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Command.ExecuteNonQuery()
        SQL_Command.Dispose()

        ' The insert can throw, and the error is dropped. Any other row still lets the scan below
        ' work.
        Try
            sql = "INSERT INTO j23_book6 (j23_code) VALUES (0)"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            SQL_Command.Dispose()
        End Try

        ' SELECT * gives every column, so FieldCount and GetName list the whole current schema.
        sql = "SELECT TOP 1 * FROM j23_book6"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader

        If SQL_DataReader.Read Then
            For i = 0 To SQL_DataReader.FieldCount - 1
                ' Both sides go through CvIMEv1.CvStrConv with vbUpperCase, so a column found as
                ' J23_WriterKeyList still sets the flag.
                If CvIMEv1.CvStrConv(SQL_DataReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("j23_writerkeylist", vbUpperCase) Then
                    match = True
                End If
                If CvIMEv1.CvStrConv(SQL_DataReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("j23_writerykeylist", vbUpperCase) Then
                    match2 = True
                End If
            Next
        End If
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        ' Entered if either column is missing. When both exist, no ALTER runs and only the final
        ' status text changes.
        If match = False Or match2 = False Then

            ' Both columns are added inside one Try; if the first ALTER fails the second is
            ' skipped, and the error is discarded. The first is added only when the scan did not
            ' find it, so a start after one that added only the first still adds the second.
            Try
                ' The message is shown and DoEvents lets the form repaint before the ALTERs, which
                ' can take a while on a large table.
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                If match = False Then
                    sql = "ALTER TABLE j23_book6 ADD j23_writerkeylist   NVARCHAR(1000)  NOT NULL DEFAULT ''"
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                End If

                ' Runs whenever the block is entered, including when only the first column was
                ' missing and this one already exists. In that case it throws, and the empty Catch
                ' absorbs it.
                sql = "ALTER TABLE j23_book6 ADD j23_writerykeylist  NVARCHAR(1000)  NOT NULL DEFAULT ''"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try
        End If

        ' Sets the label to a fixed status text on every path out of this step.
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds j23_bk_n_newbook to j23_book5 once, guarded by a key in s00_version. The key is written
    ''' only if the ALTER succeeds, so the check at the top decides whether the step runs at all.
    ''' </summary>
    Private Sub mod_00302_j23_books_newbook(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim Count_Version As Integer
        Dim sql As String

        Dim Version As String

        Version = "PT0000030201"

        ' The key is a constant and is pasted into the literal. COUNT returns exactly one row,
        ' which is why Read is called without testing its result. A result of 0 means the step has
        ' not been recorded.
        sql = "SELECT COUNT(k) FROM s00_version WHERE k='" & Version & "'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        Count_Version = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        ' The Try covers both the ALTER and the key insert, so an error in either is discarded and
        ' the step is tried again on the next call.
        If Count_Version = 0 Then

            Try
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' The NOT NULL DEFAULT 0 fills every existing row with 0, so the column can be
                ' added to a table that already holds data.
                sql = "ALTER TABLE j23_book5 ADD j23_bk_n_newbook SMALLINT NOT NULL DEFAULT 0"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                ' The version key is written only after the ALTER succeeds, so if the ALTER fails
                ' the step is not recorded and is retried on the next start.
                sql = "INSERT INTO s00_version (k) VALUES ('" & Version & "')"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try

        End If


        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Copies j23_bname and j23_bnamey into the empty j23_rname and j23_rnamey of j23_book1, along
    ''' with the matching key columns in j23_book3. It handles one book per loop pass. This step has
    ''' no version key: it repeats on every call, but rows already filled no longer match the
    ''' filter.
    ''' </summary>
    Private Sub mod_00303_j23_book1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim sql As String
        Dim j23_code As Integer

        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        ' j23_code starts at the Integer default 0, so the first query looks at codes above 0. For
        ' example, with matching codes 5 and 9, the passes pick 5, then 9, and then find none and
        ' exit.
        Do

            ' Picks one book at a time whose j23_rname is empty and whose j23_bname is longer than
            ' one character, in code order after the book last picked, so a book whose copy fails
            ' is passed over and the loop ends after the last book. LEN ignores trailing spaces.
            sql = "SELECT TOP 1 j23_code FROM j23_book1 WHERE len(j23_rname) < 1 and len(j23_bname)>1 and j23_code>@j23_code ORDER BY j23_code"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            ' The cursor value is passed as a parameter, while the UPDATEs below build the same
            ' value into the text.
            SQL_Command.Parameters.AddWithValue("@j23_code", j23_code)
            SQL_DataReader = SQL_Command.ExecuteReader

            If SQL_DataReader.Read Then

                j23_code = SQL_DataReader.GetSqlInt32(0).Value
                ' The reader is closed before the UPDATEs because the connection carries one open
                ' reader at a time for these commands.
                SQL_DataReader.Close()
                SQL_Command.Dispose()

                Try
                    ' The j23_book1 and j23_book3 updates are separate statements. If the second
                    ' fails, the first stays applied and the Catch moves on to the next book.
                    sql = "UPDATE j23_book1 SET j23_rname=j23_bname,j23_rnamey=j23_bnamey WHERE j23_code=" & j23_code.ToString
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()

                    sql = "UPDATE j23_book3 SET j23_rnamekey=j23_bnamekey,j23_rnameykey=j23_bnameykey  WHERE j23_code=" & j23_code.ToString
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()

                Catch ex As Exception
                End Try

            Else
                SQL_DataReader.Close()
                SQL_Command.Dispose()
                Exit Do
            End If

        Loop

        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds the date columns j23_bk_ndate1 and j23_bk_ndate2 to j23_book5, guarded by its own
    ''' s00_version key. mod_00303_j23_bk_ndate_2 writes to both columns and fails until they exist.
    ''' </summary>
    Private Sub mod_00303_j23_bk_ndate_1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim Count_Version As Integer
        Dim sql As String

        Dim Version As String

        Version = "PT0000030301"

        sql = "SELECT COUNT(k) FROM s00_version WHERE k='" & Version & "'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        Count_Version = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If Count_Version = 0 Then

            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            Try
                ' Existing rows get 1799/1/1 through the DEFAULT. That date is within the DATETIME
                ' range, which starts in 1753. j23_bk_ndate1 is added only when the SELECT finds it
                ' missing, so a retry after a start that added only it goes on to j23_bk_ndate2.
                Try
                    ' Used only as a probe. ExecuteNonQuery on a SELECT throws when the column
                    ' does not exist, and that throw is what leads to the ALTER in the Catch.
                    sql = "SELECT TOP 1 j23_bk_ndate1 FROM j23_book5"
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                Catch er As Exception
                    ' If this ALTER throws from inside the inner Catch, the outer Catch takes it.
                    ' The second ALTER and the key insert are then skipped.
                    sql = "ALTER TABLE j23_book5 ADD j23_bk_ndate1 DATETIME NOT NULL DEFAULT '1799/1/1'"
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                End Try

                ' This ALTER has no probe. If j23_bk_ndate2 already exists it throws, the key is
                ' never written, and the step runs again on every call.
                sql = "ALTER TABLE j23_book5 ADD j23_bk_ndate2 DATETIME NOT NULL DEFAULT '1799/1/1'"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                ' The key is inserted after the two ALTERs, so if either fails the step is not
                ' recorded and is retried on the next start; a failed first ALTER skips the second.
                sql = "INSERT INTO s00_version (k) VALUES ('" & Version & "')"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try

        End If


        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Recomputes both date columns for every j23_book5 row from m30_collection, once per its
    ''' s00_version key. The key is written last, so a failure anywhere leaves the step to run
    ''' again.
    ''' </summary>
    Private Sub mod_00303_j23_bk_ndate_2(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim Count_Version As Integer
        Dim sql As String

        Dim Version As String

        Version = "PT0000030302"

        sql = "SELECT COUNT(k) FROM s00_version WHERE k='" & Version & "'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        Count_Version = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If Count_Version = 0 Then

            Try
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' Sets every row to the fallback date first. The next statement then overwrites
                ' both columns with either a computed minimum or the same fallback.
                sql = "UPDATE j23_book5 SET j23_bk_ndate1='1799/1/1',j23_bk_ndate2='1799/1/1'"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                ' Each subquery is correlated on the outer row's j23_code and takes the earliest
                ' m30_newbookday among items with m30_valid, m30_lendflg and m30_lossflg equal to
                ' 0 and m30_remove below 0. ndate2 also needs m30_unknownflg=0. For example, with
                ' items A and B both passing and only A having m30_unknownflg=0, ndate1 is the
                ' earlier of the two and ndate2 is A's. MIN over no rows is NULL, and ISNULL turns
                ' that into the fallback date.
                sql = "UPDATE j23_book5 " & _
                "  SET j23_bk_ndate1 = ( ISNULL( ( SELECT  MIN( m30_newbookday ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                "                     AND m30_j23_code=j23_code ) ,'1799/1/1') )  , " & _
                "  j23_bk_ndate2 = ( ISNULL( ( SELECT  MIN( m30_newbookday ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 " & _
                "AND m30_j23_code=j23_code ) ,'1799/1/1') )"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                sql = "INSERT INTO s00_version (k) VALUES ('" & Version & "')"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try

        End If


        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Fills j23_search_flg1 and j23_search_flg2 of every j23_book1 row with counts of matching
    ''' m30_collection items, once per its s00_version key.
    ''' </summary>
    Private Sub mod_00304_j23_search_flg(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim Count_Version As Integer
        Dim sql As String

        Dim Version As String

        Version = "PT0000030401"

        sql = "SELECT COUNT(k) FROM s00_version WHERE k='" & Version & "'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        Count_Version = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If Count_Version = 0 Then
            Try
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' Uses the same item filter as the new-book dates, but with COUNT, which returns 0
                ' rather than NULL when nothing matches, so no ISNULL is needed. For example, with
                ' 3 matching items of which one has m30_unknownflg other than 0, flg1 is 3 and
                ' flg2 is 2.
                sql = "UPDATE j23_book1 " & _
                "  SET j23_search_flg1 = ( SELECT COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                "                     AND m30_j23_code=j23_code )    , " & _
                "j23_search_flg2 = ( SELECT COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 " & _
                "AND m30_j23_code=j23_code )"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                sql = "INSERT INTO s00_version (k) VALUES ('" & Version & "')"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try

        End If


        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds j23_keywordrealloc (SMALLINT, default 0) and j23_keywordreallocd (DATETIME, default
    ''' 1799/1/1) to j23_book1, guarded by its own s00_version key. The defaults fill existing rows
    ''' so NOT NULL holds.
    ''' </summary>
    Private Sub mod_00305_j23_book1_keywordrealloc(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim Count_Version As Integer
        Dim sql As String

        Dim Version As String

        Version = "PT0000030501"

        sql = "SELECT COUNT(k) FROM s00_version WHERE k='" & Version & "'"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        Count_Version = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If Count_Version = 0 Then

            Try
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' j23_keywordrealloc is added only when the SELECT finds it missing, so a retry
                ' after a start that added only it goes on to j23_keywordreallocd.
                Try
                    ' A probe as in mod_00303_j23_bk_ndate_1: the SELECT throws only when the
                    ' column is absent, and the Catch then adds it.
                    sql = "SELECT TOP 1 j23_keywordrealloc FROM j23_book1"
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                Catch er As Exception
                    sql = "ALTER TABLE j23_book1 ADD j23_keywordrealloc SMALLINT NOT NULL DEFAULT 0"
                    SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                    SQL_Command.ExecuteNonQuery()
                    SQL_Command.Dispose()
                End Try

                ' This ALTER has no probe of its own. If the column is already present it throws,
                ' the outer Catch absorbs it, and the key is not written.
                sql = "ALTER TABLE j23_book1 ADD j23_keywordreallocd DATETIME NOT NULL DEFAULT '1799/1/1'"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

                ' The key is inserted after the ALTERs, so a failure in either ALTER leaves this
                ' step unrecorded and it runs again on the next start.
                sql = "INSERT INTO s00_version (k) VALUES ('" & Version & "')"
                SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Command.ExecuteNonQuery()
                SQL_Command.Dispose()

            Catch ex As Exception
            End Try

        End If


        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Tries to add the m36_writerdiv row with code 0 and an empty name on every call, with no
    ''' check first. Any error from the insert is discarded, and the label is then set to the fixed
    ''' status text.
    ''' </summary>
    Private Sub mod_00306_m36_writerdiv(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim sql As String

        Try

            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            sql = "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (0,'')"
            SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Command.ExecuteNonQuery()
            SQL_Command.Dispose()

        Catch ex As Exception
        End Try

        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Decides whether j23_book6 needs rebuilding by running three checks in order. The first check
    ''' that finds a count above 0 starts the external converter and returns at once, leaving the
    ''' label on that check's "(n)" message instead of the final status text.
    ''' </summary>
    Private Sub mod_00306_j23_book6(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL_Command As System.Data.SqlClient.SqlCommand
        Dim SQL_DataReader As System.Data.SqlClient.SqlDataReader
        Dim sql As String
        Dim count As Integer

        ' The labels "(1)" and "(3)" are shown back to back with no work between them, so "(1)" is
        ' visible only for one DoEvents.
        ststus_msg.Text = msg & "(1)"
        System.Windows.Forms.Application.DoEvents()

        ststus_msg.Text = msg & "(3)"
        System.Windows.Forms.Application.DoEvents()

        ' Check 1: rows that have a writer list but an empty writer key list. LEN ignores trailing
        ' spaces, so a key list of only spaces counts as empty.
        sql = "SELECT COUNT(j23_code) FROM j23_book6 WHERE LEN(j23_writerlist)>0 AND LEN(j23_writerkeylist) < 1"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        count = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        ' The converter is only started, not waited for, so this step returns while the conversion
        ' may still be running.
        If count > 0 Then
            Call mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If

        ststus_msg.Text = msg & "(6)"
        System.Windows.Forms.Application.DoEvents()

        ' Check 2: rows with an empty writer list whose j23_code has at least one m24_bookwriter
        ' row with a non-empty m24_m25_name.
        sql = "SELECT COUNT(j23_code) FROM j23_book6 WHERE LEN(j23_writerlist)<1 AND j23_code IN (SELECT m24_j23_code FROM m24_bookwriter WHERE LEN(m24_m25_name)>0)"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        count = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If count > 0 Then
            Call mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If

        ststus_msg.Text = msg & "(7)"
        System.Windows.Forms.Application.DoEvents()

        ' Finds books that have no j23_book6 row yet.
        sql = "SELECT COUNT(j23_book1.j23_code) FROM j23_book1 LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code WHERE j23_book6.j23_code IS NULL"
        SQL_Command = New System.Data.SqlClient.SqlCommand(sql, SQL_Con)
        SQL_DataReader = SQL_Command.ExecuteReader
        SQL_DataReader.Read()
        count = SQL_DataReader.GetSqlInt32(0).Value
        SQL_DataReader.Close()
        SQL_Command.Dispose()

        If count > 0 Then
            Call mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If

        ststus_msg.Text = "更新中"
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Starts JboxV5R2_j23_book6.exe from SystemVarStruct.ApplicationPath with the argument
    ''' j23_book6. It does nothing when the file is not there.
    ''' </summary>
    Private Sub mod_00306_j23_book6_ConvGo()
        ' The path is joined by plain concatenation, so ApplicationPath has to end with a
        ' directory separator for the file to be found.
        If System.IO.File.Exists(SystemVarStruct.ApplicationPath & "JboxV5R2_j23_book6.exe") Then
            ' Process.Start returns without waiting and the returned Process is not kept, so the
            ' caller gets no exit code or completion signal.
            Call System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "JboxV5R2_j23_book6.exe", "j23_book6")
        End If
    End Sub

End Module
