Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient
Imports System.IO

Partial Public Module JboxV5R2_Init

    ' ==================================================================================================
    '   s00_version
    ' ==================================================================================================
    Private Sub mod_00000_s00_version(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000130101"
        ' The dialog object is created on every call, before the version is read. It is given a
        ' version, shown and disposed only on the path where the stored DbVersion is above
        ' TblSqlDefVerPGv.
        Dim PG_ver As New JboxV5R2_NeedVerup
        ' DBVER holds either the stored DbVersion or -1. Because the branch below tests DBVER >=
        ' 0, a stored value of 0 still counts as a real version and takes the compare path, not
        ' the insert.
        Dim DBVER As Integer
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Str2 As String
        Dim SQL_Rd2 As SqlDataReader

        ' A missing DbVersion row gives -1 and leads to the insert below.
        SQL_Str2 = "SELECT v FROM s00_version WHERE k='DbVersion'"
        ' The reader is opened on the caller's connection and closed right after its single Read.
        ' A SqlConnection without multiple active result sets takes no further command while a
        ' reader is still open on it.
        SQL_Com2 = New SqlCommand(SQL_Str2, SQL_Con)
        SQL_Rd2 = SQL_Com2.ExecuteReader
        If SQL_Rd2.Read = True Then
            ' Only the first matching row is read. GetSqlInt32 needs column v to be a SQL int, and
            ' a NULL in v makes .Value throw, so that error leaves the routine before any update
            ' is made.
            DBVER = SQL_Rd2.GetSqlInt32(0).Value
        Else
            DBVER = -1
        End If
        SQL_Rd2.Close()
        SQL_Com2.Dispose()
        ' Worked example with TblSqlDefVerPGv = 5: a stored 7 opens the dialog and writes nothing,
        ' a stored 3 is overwritten with TblSqlDefVerDBv, and a stored 5 passes both tests
        ' untouched.
        If DBVER >= 0 Then
            ' A database newer than this program opens the JboxV5R2_NeedVerup dialog as a modal
            ' window, and startup continues after it is closed.
            If DBVER > SoltatroV2R2_DbDef.TblSqlDefVerPGv Then
                ' SetVer receives the version read from the database before ShowDialog is called,
                ' so the dialog already holds it when it opens.
                PG_ver.SetVer(DBVER)
                PG_ver.ShowDialog()
                PG_ver.Dispose()
            End If
            ' The comparison uses TblSqlDefVerPGv, but the value stored is TblSqlDefVerDBv. When
            ' DBVER equals TblSqlDefVerPGv nothing is written.
            If DBVER < SoltatroV2R2_DbDef.TblSqlDefVerPGv Then
                ' The WHERE clause limits the write to the DbVersion key. Other s00_version rows,
                ' such as the LG marker that mod_00110_d98_msglog checks, are left as they are.
                SQL_Str2 = "UPDATE s00_version SET v=" & SoltatroV2R2_DbDef.TblSqlDefVerDBv.ToString & " WHERE k='DbVersion'"
                SQL_Com2 = New SqlCommand(SQL_Str2, SQL_Con)
                SQL_Com2.ExecuteNonQuery()
                SQL_Com2.Dispose()
            End If
        Else
            ' This path runs only when DBVER is -1, meaning no DbVersion row was found. Recording
            ' TblSqlDefVerDBv here means the next start reads a number and takes the comparison
            ' path. The version dialog is never shown on this path.
            SQL_Str2 = "INSERT INTO s00_version (k,v) VALUES ('DbVersion'," & SoltatroV2R2_DbDef.TblSqlDefVerDBv.ToString & ")"
            SQL_Com2 = New SqlCommand(SQL_Str2, SQL_Con)
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        End If

    End Sub

    ' ==================================================================================================
    '   m57_uri
    ' ==================================================================================================
    Private Sub mod_00100_m57_uri(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim Rdi As Integer

        ' The flag is set only inside the field loop below. Any outcome other than a matching
        ' column name leaves it False and leads to the ALTER TABLE attempt.
        Dim m57_Protocol As Boolean = False

        ' No dummy row is inserted here. If m57_uri is empty the column counts as missing, and the
        ' Catch absorbs the error when the column already exists.
        SQL_Str = "SELECT * FROM m57_uri"
        ' SELECT * is used only for its column list. The row values are never read, and the field
        ' names are taken from the reader once Read has returned True.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                ' Both sides go through StrConv to upper case, so a column stored as M57_PROTOCOL
                ' or m57_protocol matches just as m57_Protocol does. Without this, a difference in
                ' letter case alone would make the column count as missing.
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m57_Protocol", vbUpperCase) Then
                    m57_Protocol = True
                End If
            Next
        End If
        ' The reader is closed before the ALTER TABLE runs on the same connection.
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If m57_Protocol = False Then
            Try
                ' The column is NOT NULL with DEFAULT '1.1', so SQL Server fills '1.1' into every
                ' existing row while adding it. Later inserts that leave the column out also get
                ' '1.1'.
                SQL_Str = "ALTER TABLE m57_uri ADD m57_Protocol VARCHAR(10) NOT NULL DEFAULT '1.1'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    ' ==================================================================================================
    '   d98_msglog
    ' ==================================================================================================
    Private Sub mod_00110_d98_msglog(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' Update_sw becomes True only when the LG marker row is absent from s00_version. The
        ' marker, not whether the table already exists, decides whether d98_msglog creation is
        ' attempted.
        Dim Update_sw As Boolean = False

        ' COUNT returns exactly one row even when no LG row exists, so Read succeeds whenever the
        ' query runs. A value of 0 is what selects the create path.
        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='LG'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then


            ' Table creation and the marker insert share one Try. If CREATE TABLE or the key
            ' constraint fails, for example because d98_msglog already exists, the exception also
            ' skips the LG insert, so the same attempt repeats on the next start.
            Try
                ' Each Japanese note after "--" is an SQL line comment ended by vbCrLf, so it
                ' drops out of the statement. The last column closes its parenthesis before its
                ' note, so the note cannot swallow the ")". CREATE TABLE and ALTER TABLE go to the
                ' server as one batch in a single command. The key spans id, class, time and
                ' d98_n, so two entries with the same id, class and timestamp fit only when their
                ' d98_n values differ. Two entries both left at the default 0 would collide.
                SQL_Str = "CREATE TABLE d98_msglog(" & vbCrLf _
                                                      & "    d98_id              VARCHAR(10)     NOT NULL DEFAULT ''," & _
                                                        "            -- 登録分類ＩＤ" & vbCrLf _
                                                      & "    d98_class           VARCHAR(10)     NOT NULL DEFAULT ''," & _
                                                        "            -- 優先度" & vbCrLf _
                                                      & "    d98_time            DATETIME        NOT NULL DEFAULT getDate()," & _
                                                        "     -- 登録日付 " & vbCrLf _
                                                      & "    d98_n               INTEGER         NOT NULL DEFAULT 0," & _
                                                        "             -- 同時刻のエラー回避" & vbCrLf _
                                                      & "    d98_data            NVARCHAR(1000)  NOT NULL DEFAULT '')" & _
                                                        "            -- データ 改行などは不可" & vbCrLf _
                                                      & "" & vbCrLf _
                                                      & "ALTER TABLE d98_msglog ADD CONSTRAINT I_d98_msglog_P PRIMARY KEY (d98_id,d98_class,d98_time,d98_n)"

                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' Only k is given. The existence check above counts LG rows without looking at v,
                ' so the value v receives does not affect it.
                SQL_Str = "INSERT INTO s00_version (k)VALUES('LG')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try

        End If

    End Sub
    ' ==================================================================================================
    '   m41_menu
    '
    ' ==================================================================================================
    Private Sub mod_00200_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Each menu step inserts its m41_menu row only when that group and code pair is missing,
        ' so running it on every start adds no duplicates.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=10"
        ' The match uses only the group and code pair. A row that exists with a different m41_name
        ' still counts as present, so this step never rewrites the name.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
' The GoTo skips the reset, so Update_sw stays True only when the count is zero. Every later step
' of this kind uses the same pattern.
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            ' Only the menu row is added here. This step writes no m42_opemenu grant, while
            ' mod_00204 through mod_00212 each contain a grant insert.
            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 10 , 'インターネット設定')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ' ==================================================================================================
    '   m41_menu
    '
    ' ==================================================================================================
    Private Sub mod_00201_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Item 9 of group 7 is removed on every start. mod_00202 removes its m42_opemenu grants as
        ' well.
        SQL_Str = "DELETE FROM m41_menu WHERE m41_m40_code=7 AND m41_code=9"
        ' Matching no rows is not an error. Once the item is gone, the delete simply affects zero
        ' rows on each later start.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

    ' ==================================================================================================
    '   m42_opemenu
    '
    ' ==================================================================================================
    Private Sub mod_00202_m42_opemenu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' The WHERE clause does not restrict m42_m18_code, so the grants for group 7 item 9 are
        ' removed for every m18 code, not only code 1.
        SQL_Str = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=9"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00203_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' mod_00211_m41_menu checks the same group 4, code 11 pair but inserts another name. On a
        ' database lacking the row, whichever of the two runs first inserts it with its own
        ' m41_name. The other then counts 1 and leaves that name as it is.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=4 AND m41_code=11"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            ' No grant is added here. mod_00211_m41_menu adds the m18 code 1 grant for group 4
            ' item 11 whenever it is missing, whichever routine supplied the menu row.
            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 4 , 11 , '個人集計')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00204_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=6"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 6 , 'ライブラリサーチ同期')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        ' The grant for m18 code 1 is checked on its own, so it is added again whenever it is
        ' missing, even when the menu row already existed.
        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=6"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        ' Update_sw still holds the menu result at this point. Every path below sets it again
        ' before it is read, so the earlier value has no effect on the grant decision.
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            ' The new grant is written with m42_validflg = 1. The check above counts rows whatever
            ' their flag, so an existing grant with another flag value is neither changed nor
            ' duplicated.
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,6,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00205_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Group 7 item 12 has the same two-step shape as mod_00204. The menu row is restored when
        ' missing, then the m18 code 1 grant is checked separately.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=12"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 12 , '更新履歴')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=12"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        ' Example: if the grant row (1, 7, 12) was deleted while the menu row stayed, the first
        ' check finds 1 and inserts nothing. This check then finds 0, so the grant is written
        ' again on the next start.
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,12,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00206_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' mod_00299_m41_menu_to_R22 deletes group 3 item 10 and every grant for it. This routine
        ' inserts the menu row and the code 1 grant again whenever it finds them absent, so the
        ' state after a start depends on which of the two ran later.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=3 AND m41_code=10"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then
            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 3 , 10 , 'ＫＳＮＯキーワード再引当')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=3 AND m42_m41_code=10"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,3,10,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00207_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' Two separate flags are kept here, unlike the single reused flag in mod_00204. This lets
        ' the grant decision below see the result of the menu check as well.
        Dim Update_sw1 As Boolean = False
        Dim Update_sw2 As Boolean = False

        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw1 = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw1 = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw1 = True Then

            ' Group 7 item 13 is also removed, together with its grants, by both
            ' mod_00299_m41_menu_to_R22 and mod_00299_m41_menu_to_R23.
            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 13 , '情報ＢＯＸＶ５Ｒ１データ変換')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw2 = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw2 = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        ' In VB "=" binds tighter than "And", so this reads Update_sw1 And (Update_sw2 = True).
        ' The grant is added only on the start that also inserted the menu row, and a grant
        ' removed later is not restored.
        If Update_sw1 And Update_sw2 = True Then
            ' Trace: with the menu row and the grant both missing, the test is True And True, so
            ' both rows are written. With the menu row present and the grant missing, the test is
            ' False And True, so nothing is written.
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,13,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00208_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw1 As Boolean = False
        Dim Update_sw2 As Boolean = False

        ' Group 7 item 14 uses the same two-flag rule as mod_00207. A grant row for (1, 7, 14) is
        ' written only on the start that also adds the menu row.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=14"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw1 = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw1 = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw1 = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 14 , '情報ＢＯＸＶ４.５データ変換')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=14"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw2 = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw2 = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        ' Same rule as mod_00207: the grant is added only together with a newly inserted menu row.
        If Update_sw1 And Update_sw2 = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,14,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00209_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Group 7 item 15 goes back to the single reused flag. Its grant is therefore restored
        ' whenever it is missing, unlike items 13 and 14.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=15"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 15 , 'ＣＤ等からのアップデート')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=15"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,15,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00210_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Group 4 item 8 follows the mod_00204 pattern. Each insert runs only after its own count
        ' has returned 0.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=4 AND m41_code=8"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 4 , 8 , '読書記録')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=4 AND m42_m41_code=8"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,4,8,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00211_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' This is the same group 4, code 11 check as in mod_00203_m41_menu. If that routine
        ' already inserted the row, this insert is skipped and the earlier m41_name stays.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=4 AND m41_code=11"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 4 , 11 , '蔵書貸出履歴／除籍処理')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=4 AND m42_m41_code=11"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        ' Unlike mod_00203, this routine ensures the m18 code 1 grant for group 4 item 11. It does
        ' so even when the menu row came from mod_00203.
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,4,11,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    ' ==================================================================================================
    Private Sub mod_00212_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw As Boolean = False

        ' Group 3 item 11 follows the mod_00204 pattern. The name literal is stored exactly as
        ' written, including its inner spaces.
        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=3 AND m41_code=11"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn
            End If
        End If
        Update_sw = False
Exit_Rtn:
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = True Then
            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 3 , 11 , '蔵書引当・更新  接続先')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=3 AND m42_m41_code=11"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            If SQL_Rd.GetSqlInt32(0).Value = 0 Then
                Update_sw = True
                GoTo Exit_Rtn1
            End If
        End If
        Update_sw = False
Exit_Rtn1:
        SQL_Rd.Close()
        SQL_Com.Dispose()
        If Update_sw = True Then
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,3,11,1)"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub
    ' ==================================================================================================
    '   m41_menu
    '
    ' ==================================================================================================
    Private Sub mod_00299_m41_menu_to_R22(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' This routine removes what mod_00206_m41_menu and mod_00207_m41_menu add. Group 3 item 10
        ' and group 7 item 13 leave m41_menu first, then their grants leave m42_opemenu. The extra
        ' spaces in the SQL text are only whitespace, and a DELETE that matches nothing affects
        ' zero rows without error.
        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=3 AND m41_code    =10"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' As in mod_00202, m42_m18_code is not restricted. Grants for these items are removed
        ' under every m18 code, not only the code 1 grants that the insert routines create.
        SQL_Str = "DELETE FROM m42_opemenu WHERE m42_m40_code=3 AND m42_m41_code=10"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   m41_menu
    '
    ' ==================================================================================================
    Private Sub mod_00299_m41_menu_to_R23(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' Only group 7 item 13 is removed here. Group 3 item 10 and its grants stay, which is the
        ' only difference from mod_00299_m41_menu_to_R22.
        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

End Module
