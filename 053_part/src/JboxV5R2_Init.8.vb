Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient
Imports System.IO

Public Module JboxV5R2_Init

    ' ==================================================================================================
    '   s00_version
    ' ==================================================================================================
    Private Sub mod_00000_s00_version(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000130101"
        Dim PG_ver As New JboxV5R2_NeedVerup
        Dim DBVER As Integer
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Str2 As String
        Dim SQL_Rd2 As SqlDataReader

        ' A missing DbVersion row gives -1 and leads to the insert below.
        SQL_Str2 = "SELECT v FROM s00_version WHERE k='DbVersion'"
        SQL_Com2 = New SqlCommand(SQL_Str2, SQL_Con)
        SQL_Rd2 = SQL_Com2.ExecuteReader
        If SQL_Rd2.Read = True Then
            DBVER = SQL_Rd2.GetSqlInt32(0).Value
        Else
            DBVER = -1
        End If
        SQL_Rd2.Close()
        SQL_Com2.Dispose()
        If DBVER >= 0 Then
            ' A database newer than this program opens the JboxV5R2_NeedVerup dialog as a modal
            ' window, and startup continues after it is closed.
            If DBVER > JboxV2R2_DbDef.TblSqlDefVerPGv Then
                PG_ver.SetVer(DBVER)
                PG_ver.ShowDialog()
            End If
            ' The comparison uses TblSqlDefVerPGv, but the value stored is TblSqlDefVerDBv. When
            ' DBVER equals TblSqlDefVerPGv nothing is written.
            If DBVER < JboxV2R2_DbDef.TblSqlDefVerPGv Then
                SQL_Str2 = "UPDATE s00_version SET v=" & JboxV2R2_DbDef.TblSqlDefVerDBv.ToString & " WHERE k='DbVersion'"
                SQL_Com2 = New SqlCommand(SQL_Str2, SQL_Con)
                SQL_Com2.ExecuteNonQuery()
                SQL_Com2.Dispose()
            End If
        Else
            SQL_Str2 = "INSERT INTO s00_version (k,v) VALUES ('DbVersion'," & JboxV2R2_DbDef.TblSqlDefVerDBv.ToString & ")"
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

        Dim m57_Protocol As Boolean = False

        ' No dummy row is inserted here. If m57_uri is empty the column counts as missing, and the
        ' Catch absorbs the error when the column already exists.
        SQL_Str = "SELECT * FROM m57_uri"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m57_Protocol", vbUpperCase) Then
                    m57_Protocol = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If m57_Protocol = False Then
            Try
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

        Dim Update_sw As Boolean = False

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


            Try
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
    ' ==================================================================================================
    Private Sub mod_00213_m41_menu(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Update_sw1 As Boolean = False
        Dim Update_sw2 As Boolean = False

        SQL_Str = "SELECT COUNT(m41_code) FROM m41_menu WHERE m41_m40_code=7 AND m41_code=16"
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

            SQL_Str = "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES ( 7 , 16 , '動作モード変更')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
        SQL_Str = "SELECT COUNT(m42_validflg) FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m40_code=7 AND m42_m41_code=16"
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
            SQL_Str = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,16,1)"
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

        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=3 AND m41_code    =10"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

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

        SQL_Str = "DELETE FROM m41_menu    WHERE m41_m40_code=7 AND m41_code    =13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "DELETE FROM m42_opemenu WHERE m42_m40_code=7 AND m42_m41_code=13"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

    ' ==================================================================================================
    '   j23_books 2016.11.19
    ' ==================================================================================================
    Private Sub mod_00301_j23_books(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        ' ダミーデータの登録
        SQL_Str = "DELETE FROM j23_book6 WHERE j23_code=0"
        ' Deleting before inserting leaves exactly one j23_code 0 row after every start. That row
        ' gives the column probe below a row to read.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "INSERT INTO j23_book6 (j23_code) VALUES (0)"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' The column list is read from the first data row. On an empty table Read fails, and the
        ' column would be treated as missing.
        SQL_Str = "SELECT TOP 1 * FROM j23_book6"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("j23_writerkeylist", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' Both columns are added together. If j23_writerkeylist exists, j23_writerykeylist is
        ' assumed to exist as well.
        If Update_sw = False Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE j23_book6 ADD j23_writerkeylist   NVARCHAR(1000)  NOT NULL DEFAULT ''"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE j23_book6 ADD j23_writerykeylist  NVARCHAR(1000)  NOT NULL DEFAULT ''"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ' Restores the generic status text after the step.
        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   j23_books 2016.12.27
    ' ==================================================================================================
    Private Sub mod_00302_j23_books_newbook(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000030201"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        ' Marker-guarded step: a zero count for the key means the step has not run yet on this
        ' database.
        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                ' The marker is written before the ALTER, so if the ALTER fails the step is not
                ' retried on later starts.
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE j23_book5 ADD j23_bk_n_newbook SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    Private Sub mod_00303_j23_bk_ndate_1(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000030301"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()
            Try
                ' The marker is written before the ALTERs, so if an ALTER fails the step is not
                ' retried on later starts.
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' Existing rows receive the default, so every current book starts with the
                ' 1799/1/1 "no date" value.
                SQL_Str = "ALTER TABLE j23_book5 ADD j23_bk_ndate1 DATETIME NOT NULL DEFAULT '1799/1/1'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE j23_book5 ADD j23_bk_ndate2 DATETIME NOT NULL DEFAULT '1799/1/1'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   j23_books 初期化
    ' ==================================================================================================
    Private Sub mod_00303_j23_bk_ndate_2(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000030302"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                ' The dates are reset first, so books without any qualifying copy end with the
                ' sentinel again.
                SQL_Str = "UPDATE j23_book5 SET j23_bk_ndate1='1799/1/1',j23_bk_ndate2='1799/1/1'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' Each book gets the earliest m30_newbookday among copies that are valid, not
                ' lendflg, not lost and not removed (m30_remove<0). j23_bk_ndate2 also requires
                ' m30_unknownflg=0. ISNULL keeps 1799/1/1 when no copy qualifies.
                SQL_Str = "UPDATE j23_book5   " & _
                        "SET j23_bk_ndate1 = ( ISNULL( ( SELECT " & _
                        " MIN( m30_newbookday ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                     "                     AND m30_j23_code=j23_code ) ,'1799/1/1') )  " & _
                ",   j23_bk_ndate2 = ( ISNULL( ( SELECT " & _
                        " MIN( m30_newbookday ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 AND m30_j23_code=j23_code ) ,'1799/1/1') )"

                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' The marker follows the update, so a failed update runs again on the next start.
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   j23_books 初期化
    ' ==================================================================================================
    Private Sub mod_00304_j23_search_flg(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000030401"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                ' Counts the same copy sets as mod_00303_j23_bk_ndate_2, into j23_search_flg1 and
                ' j23_search_flg2.
                SQL_Str = "UPDATE j23_book1 " & _
                        "  SET j23_search_flg1 = ( SELECT " & _
                                        "COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 " & _
                                     "                     AND m30_j23_code=j23_code )  " & _
                        "  , j23_search_flg2 = ( SELECT " & _
                                        "COUNT( m30_code ) FROM m30_collection WHERE m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_unknownflg=0 AND m30_j23_code=j23_code )"

                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If
        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   j23_books
    ' ==================================================================================================
    Private Sub mod_00305_j23_book1_keywordrealloc(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000030501"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()


        If Update_sw = 0 Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                ' The marker is written before the ALTERs, so if an ALTER fails the step is not
                ' retried on later starts.
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE j23_book1 ADD j23_keywordrealloc SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE j23_book1 ADD j23_keywordreallocd DATETIME NOT NULL DEFAULT '1799/1/1'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If
        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   j23_book6 著者
    ' ==================================================================================================
    Private Sub mod_00306_j23_book6(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)
        ststus_msg.Text = msg & "(1)"
        Application.DoEvents()

        '////////////////////////////////////////////////////////////////////////////////////////

        ststus_msg.Text = msg & "(3)"
        Application.DoEvents()


        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim Wrd As Integer

        ' Any of the three checks below starts the external converter and ends this step. The
        ' first check finds books with a writer list but no key list.
        SQL_Str = "SELECT COUNT(j23_code) FROM j23_book6 WHERE LEN(j23_writerlist)>0 AND LEN(j23_writerkeylist) < 1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Wrd = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Wrd > 0 Then
            mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If
        '///////////////////////////////////////////////////////////////////////////////////////

        ststus_msg.Text = msg & "(6)"
        Application.DoEvents()

        ' Second check: books with no writer list although m24_bookwriter holds a named writer for
        ' them.
        SQL_Str = "SELECT COUNT(j23_code) FROM j23_book6 WHERE LEN(j23_writerlist)<1 AND j23_code IN (SELECT m24_j23_code FROM m24_bookwriter WHERE LEN(m24_m25_name)>0)"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Wrd = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Wrd > 0 Then
            mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If
        '///////////////////////////////////////////////////////////////////////////////////////
        ststus_msg.Text = msg & "(7)"
        Application.DoEvents()

        ' Third check: a count taken over j23_book1 joined to j23_book6.
        SQL_Str = "SELECT COUNT(j23_book1.j23_code) FROM j23_book1 LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Wrd = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Wrd > 0 Then
            mod_00306_j23_book6_ConvGo()
            Exit Sub
        End If

        ststus_msg.Text = "更新中"
        Application.DoEvents()
    End Sub
    ' ==================================================================================================
    Private Sub mod_00306_j23_book6_ConvGo()
        ' The converter starts only if its file exists. Process.Start does not wait, so the
        ' remaining init steps run while the converter works.
        If File.Exists(SystemVarStruct.ApplicationPath & "JboxV5R2_j23_book6.exe") Then
            Process.Start(SystemVarStruct.ApplicationPath & "JboxV5R2_j23_book6.exe", "j23_book6")
        End If
    End Sub
    ' ==================================================================================================
    '   j23_book5 貸出用蔵書
    ' ==================================================================================================
    Private Sub mod_00307_j23_book5(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)
        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' Each counter is written only where it differs from the current count, so rows that
        ' already match are not rewritten. Copies count when m30_search_flg1=1, valid, not
        ' lendflg, not lost and not removed.
        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_forlend1   " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
                      "WHERE j23_bk_n_forlend1   " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        ' Same set as j23_bk_n_forlend1, restricted to copies that are lent out
        ' (m30_lendingflg=1).
        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_lend1      " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
                      "WHERE j23_bk_n_lend1      " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        ' Open reservations are those valid and not yet tied to a loan (d03_d01_code<=0). The same
        ' count is written to both the 1 and 2 columns.
        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_reserve1   " & _
                      "=  ( SELECT count(d03_code) FROM d03_reserve   " & _
                                " WHERE d03_j23_code=j23_code " & _
                                  "AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
                      "WHERE j23_bk_n_reserve1   " & _
                      "<> ( SELECT count(d03_code) FROM d03_reserve   " & _
                                " WHERE d03_j23_code=j23_code " & _
                                  "AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        ' Stopped copies use m30_stopflg=1 in place of m30_lendflg=0.
        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_stop1      " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
                      "WHERE j23_bk_n_stop1      " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_lend_stop1 " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
                      "WHERE j23_bk_n_lend_stop1 " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg1=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        '-----------------------------------------------------------------------------------
        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_forlend2   " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
                      "WHERE j23_bk_n_forlend2   " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_lend2      " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
                      "WHERE j23_bk_n_lend2      " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_reserve2   " & _
                      "=  ( SELECT count(d03_code) FROM d03_reserve   " & _
                                " WHERE d03_j23_code=j23_code " & _
                                  "AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
                      "WHERE j23_bk_n_reserve2   " & _
                      "<> ( SELECT count(d03_code) FROM d03_reserve   " & _
                                " WHERE d03_j23_code=j23_code " & _
                                  "AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_stop2      " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
                      "WHERE j23_bk_n_stop2      " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

        SQL_Str = "UPDATE j23_book5 SET j23_bk_n_lend_stop2 " & _
                      "=  ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
                      "WHERE j23_bk_n_lend_stop2 " & _
                      "<> ( SELECT count(m30_code) FROM m30_collection" & _
                                " WHERE m30_search_flg2=1 AND m30_j23_code=j23_code " & _
                                  "AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Application.DoEvents()

    End Sub
    ' ==================================================================================================
    '   m38_label Marc1フィールド追加
    ' ==================================================================================================
    Private Sub mod_00308_m38_label(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        ' ダミーデータの登録
        SQL_Str = "DELETE FROM m38_label WHERE m38_code=-1"
        ' The -1 row exists only during the probe and is deleted again at the end of this method.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "INSERT INTO m38_label (m38_code) VALUES (-1)"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "SELECT TOP 1 * FROM m38_label"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m38_NDC_marc1", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE m38_label ADD m38_NDC_marc1       SMALLINT        NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ' ダミーデータの削除
        SQL_Str = "DELETE FROM m38_label WHERE m38_code=-1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00309_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        ' With no m13_library rows the column counts as missing. The ALTER is then tried, and an
        ' error is ignored.
        SQL_Str = "SELECT TOP 1 * FROM m13_library"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m13_checkstart", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE m13_library ADD m13_checkstart DATETIME NOT NULL DEFAULT '1799/01/01'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_checkend   DATETIME NOT NULL DEFAULT '1799/01/01'"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ' ダミーデータの削除
        SQL_Str = "DELETE FROM m38_label WHERE m38_code=-1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   m38_label Typeフィールド追加
    ' ==================================================================================================
    Private Sub mod_00310_m38_label(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        SQL_Str = "SELECT TOP 1 * FROM m38_label"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m38_Type", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try

                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE m38_label ADD m38_Type SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ' ダミーデータの削除
        SQL_Str = "DELETE FROM m38_label WHERE m38_code=-1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00311_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        SQL_Str = "SELECT TOP 1 * FROM m13_library"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m13_equipflg24", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg24 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub

    ' ==================================================================================================
    '   f01_OsusumeTitle
    '   2021.06.21
    ' ==================================================================================================
    Private Sub mod_00312_f01_OsusumeTitle(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim df_flag As Boolean = False

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            ' The reader is only opened, never read. An error on opening is taken to mean the
            ' table is missing.
            SQL_Str = "SELECT COUNT(*) FROM f01_OsusumeTitle"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            df_flag = True
        End Try

        ' Any failure of the probe, not only a missing table, leads here, and errors of the create
        ' are ignored.
        If df_flag = True Then
            Try
                SQL_Str = "CREATE TABLE f01_OsusumeTitle(ii SMALLINT NOT NULL DEFAULT 0 , jj SMALLINT NOT NULL DEFAULT 0 ,xx SMALLINT NOT NULL DEFAULT 0 , msg VARCHAR(512) NOT NULL DEFAULT '',f01_updtime DATETIME  NOT NULL DEFAULT getDate(), f01_syncflg SMALLINT NOT NULL DEFAULT 1) "
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER  TABLE f01_OsusumeTitle ADD CONSTRAINT I_f01_OsusumeTitle_P PRIMARY KEY (ii,jj)"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   f02_OsusumeBooks
    '   2021.06.21
    ' ==================================================================================================
    Private Sub mod_00313_f02_OsusumeBooks(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim df_flag As Boolean = False

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            SQL_Str = "SELECT COUNT(*) FROM f02_OsusumeBooks"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            df_flag = True
        End Try

        If df_flag = True Then
            ' Create errors are ignored, as in mod_00312.
            Try
                SQL_Str = "CREATE TABLE f02_OsusumeBooks(ii SMALLINT NOT NULL DEFAULT 0 , jj SMALLINT NOT NULL DEFAULT 0 ,xx SMALLINT NOT NULL DEFAULT 0 , ksno VARCHAR(64) NOT NULL DEFAULT '', msg VARCHAR(1024) NOT NULL DEFAULT '',f02_updtime DATETIME  NOT NULL DEFAULT getDate(), f02_syncflg SMALLINT NOT NULL DEFAULT 1) "
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER  TABLE f02_OsusumeBooks ADD CONSTRAINT I_f02_OsusumeBooks_P PRIMARY KEY (ii,jj,nn)"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   f11_RankingTitle
    '   2021.06.21
    ' ==================================================================================================
    Private Sub mod_00314_f11_RankingTitle(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim df_flag As Boolean = False

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            SQL_Str = "SELECT COUNT(*) FROM f11_RankingTitle"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            df_flag = True
        End Try

        If df_flag = True Then
            ' The primary key is (ii,jj,kk).
            Try
                SQL_Str = "CREATE TABLE f11_RankingTitle(ii SMALLINT NOT NULL DEFAULT 0 , jj SMALLINT NOT NULL DEFAULT 0 , kk SMALLINT NOT NULL DEFAULT 0 ,xx SMALLINT NOT NULL DEFAULT 0 ,ksno VARCHAR(64) NOT NULL DEFAULT '', msg VARCHAR(512) NOT NULL DEFAULT '', Qtype SMALLINT NOT NULL DEFAULT 0 ,f11_updtime DATETIME  NOT NULL DEFAULT getDate(), f11_syncflg SMALLINT NOT NULL DEFAULT 1) "
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER  TABLE f11_RankingTitle ADD CONSTRAINT I_f11_RankingTitle_P PRIMARY KEY (ii,jj,kk)"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00315_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        SQL_Str = "SELECT TOP 1 * FROM m13_library"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m13_equipflg25", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try
                ststus_msg.Text = msg
                Application.DoEvents()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg25 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg26 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg27 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg28 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg29 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg30 SMALLINT NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

            Catch ex As Exception

            End Try
        End If

        ' ダミーデータの削除
        SQL_Str = "DELETE FROM m38_label WHERE m38_code=-1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ststus_msg.Text = "更新中"

    End Sub

    ' ==================================================================================================
    '   m30_collection
    ' ==================================================================================================
    Private Sub mod_00401_m30_collection(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Boolean = False

        SQL_Str = "SELECT TOP 1 * FROM m30_collection"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            For Rdi = 0 To SQL_Rd.FieldCount - 1
                If StrConv(SQL_Rd.GetName(Rdi), vbUpperCase) = StrConv("m30_ndc1w", vbUpperCase) Then
                    Update_sw = True
                End If
            Next
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = False Then

            Try
                ' Both columns are added together. On an empty m30_collection both ALTERs are
                ' tried, and the Catch absorbs the error if the columns exist.
                SQL_Str = "ALTER TABLE m30_collection ADD m30_ndc1w           VARCHAR(4)      NOT NULL DEFAULT ''"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
                SQL_Str = "ALTER TABLE m30_collection ADD m30_pricew          INT             NOT NULL DEFAULT 0 "
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ' ==================================================================================================
    '   m22_user
    ' ==================================================================================================
    Private Sub mod_00501_m22_user(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim SQL_Str_work As String = ""
        Dim Ndate As DateTime
        Dim ci As Integer
        Dim ck As Integer
        Dim nn As String

        ststus_msg.Text = msg
        Application.DoEvents()

        '@@@@@ 利用者(m22_user)
        SQL_Str = "SELECT m22_code,m22_instime FROM m22_user WHERE m22_update<='1799/01/01'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True

            ' m22_update is filled with 1 April of the year that m22_instime falls in, where
            ' January to March count as the year before. Example: instime 2015-02-10 gives
            ' 2014/04/01, and instime 2015-06-01 gives 2015/04/01.
            Ndate = SQL_Rd.GetSqlDateTime(1).Value
            ck = Ndate.Year
            ci = Ndate.Month
            If ci < 4 Then
                ck = ck - 1
            End If
            nn = ck.ToString & "/04/01 00:00:00"

            ' All updates are gathered into one text while the reader is open and run as one batch
            ' afterwards, since the connection cannot run commands while the reader is in use.
            ' Quotes in the user code are doubled so they stay inside the SQL literal.
            SQL_Str_work = SQL_Str_work & "UPDATE m22_user SET m22_update='" & nn _
                & "' WHERE m22_code='" _
                & Replace(SQL_Rd.GetSqlString(0).Value, "'", "''") & "'" & vbCrLf
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()
        ' With no matching users the text stays empty and nothing is sent. A failure of the batch
        ' is ignored, and the rows are picked up again on the next start because their m22_update
        ' is still at or below 1799/01/01.
        If SQL_Str_work.Length > 0 Then
            Try
                SQL_Com = New SqlCommand(SQL_Str_work, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ' ==================================================================================================
    '   m22_user
    ' ==================================================================================================
    Private Sub mod_00502_m22_user_key(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000050201"
        Dim SQL_Com As SqlCommand
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_Str_work As String

        Dim Update_sw As Integer
        Dim SQL_Con2 As SqlConnection


        ' Adding columns that already exist raises an error. Catching it is what lets this step
        ' run on every start.
        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            SQL_Str = "ALTER TABLE m22_user ADD m22_namekey   NVARCHAR(60)  NOT NULL DEFAULT ''"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            SQL_Str = "ALTER TABLE m22_user ADD m22_nameykey  NVARCHAR(60)  NOT NULL DEFAULT ''"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        Catch ex As Exception
        End Try

        ' A second connection is needed because the reader on SQL_Con stays open while each row is
        ' updated.
        SQL_Con2 = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con2.Open()

        '@@@@@ 利用者(m22_user)
        SQL_Str = "SELECT m22_code,m22_name,m22_namey FROM m22_user " & _
                        "WHERE ( LEN(m22_name)>0 OR LEN(m22_namey)>0 ) " & _
                              "AND (LEN(m22_namekey)=0 OR LEN(m22_nameykey)=0 )"

        ' First pass: only users with a name but a missing key are filled. This runs on every
        ' start.
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Str_work = "UPDATE m22_user SET m22_namekey=@namekey,m22_nameykey=@nameykey WHERE m22_code=@code"
            SQL_Com2 = New SqlCommand(SQL_Str_work, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@namekey", CvIMEv1.CnvSrchKeyL(SQL_Rd.GetSqlString(1).Value, 58))
            SQL_Com2.Parameters.AddWithValue("@nameykey", CvIMEv1.CnvSrchKeyL(SQL_Rd.GetSqlString(2).Value, 58))
            SQL_Com2.Parameters.AddWithValue("@code", SQL_Rd.GetSqlString(0).Value)
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()

        Loop

        SQL_Rd.Close()


        SQL_Com.Dispose()

        ' Second pass, once per database: the PT0000050201 marker records that every user's keys
        ' have been rebuilt, including users whose keys were already set.
        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            SQL_Str = "SELECT m22_code,m22_name,m22_namey FROM m22_user"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            Do While SQL_Rd.Read = True
                SQL_Str_work = "UPDATE m22_user SET m22_namekey=@namekey,m22_nameykey=@nameykey WHERE m22_code=@code"
                SQL_Com2 = New SqlCommand(SQL_Str_work, SQL_Con2)
                SQL_Com2.Parameters.AddWithValue("@namekey", CvIMEv1.CnvSrchKeyL(SQL_Rd.GetSqlString(1).Value, 58))
                SQL_Com2.Parameters.AddWithValue("@nameykey", CvIMEv1.CnvSrchKeyL(SQL_Rd.GetSqlString(2).Value, 58))
                SQL_Com2.Parameters.AddWithValue("@code", SQL_Rd.GetSqlString(0).Value)
                SQL_Com2.ExecuteNonQuery()
                SQL_Com2.Dispose()

            Loop

            SQL_Rd.Close()
            SQL_Com.Dispose()

            ' The marker is written only after the full pass, so a pass that fails midway runs
            ' again in full on the next start.
            SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        SQL_Con2.Close()
        SQL_Con2.Dispose()

    End Sub
    ' ==================================================================================================
    '   m30_collection
    ' ==================================================================================================
    Private Sub mod_00503_mod_m30_collection(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        ' Copies the media code of each book onto its copies, only where it differs. This uses the
        ' T-SQL UPDATE ... FROM join form.
        SQL_Str = "UPDATE m30_collection SET " & _
                    "m30_m15_code=j23_m15_code  " & _
                    "FROM m30_collection JOIN j23_book2 ON m30_j23_code=j23_code " & _
                    "WHERE m30_m15_code<>j23_m15_code"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

    ' ==================================================================================================
    '   m03_resource
    ' ==================================================================================================
    Private Sub mod_00511_mod_m03_resource(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim Wi As Integer
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' Blank names become "(CD:n)", for example code 7 gives "(CD:7)", so every code has a
        ' readable name before the placeholder step.
        SQL_Str = "UPDATE m03_resource SET m03_name='(CD:' + CONVERT(VARCHAR,m03_code) + ')' WHERE LEN(m03_name)<1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        mod_005xx_mod_m30collection1(SQL_Con, "m03_resource", "m03_code", "m03_name", "m30_m03_code")

    End Sub

    ' ==================================================================================================
    '   m04_receive
    ' ==================================================================================================
    Private Sub mod_00512_mod_m04_receive(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        SQL_Str = "UPDATE m04_receive SET m04_name='(CD:' + CONVERT(VARCHAR,m04_code) + ')' WHERE LEN(m04_name)<1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        mod_005xx_mod_m30collection1(SQL_Con, "m04_receive", "m04_code", "m04_name", "m30_m04_code")

    End Sub
    ' ==================================================================================================
    '   m05_location
    ' ==================================================================================================
    Private Sub mod_00513_mod_m05_location(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        SQL_Str = "UPDATE m05_location SET m05_name='(CD:' + CONVERT(VARCHAR,m05_code) + ')' WHERE LEN(m05_name)<1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        mod_005xx_mod_m30collection1(SQL_Con, "m05_location", "m05_code", "m05_name", "m30_m05_code")

    End Sub
    ' ==================================================================================================
    '   m06_cause
    ' ==================================================================================================
    Private Sub mod_00514_mod_m06_cause(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        SQL_Str = "UPDATE m06_cause SET m06_name='(CD:' + CONVERT(VARCHAR,m06_code) + ')' WHERE LEN(m06_name)<1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        mod_005xx_mod_m30collection3(SQL_Con, "m06_cause", "m06_code", "m06_name", "m30_remove")

    End Sub
    ' ==================================================================================================
    '   m15_media
    ' ==================================================================================================
    Private Sub mod_00515_mod_m15_media(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim Wwi As Integer
        Dim Wwj As Integer
        Dim Wwk() As Integer = New Integer(200) {}
        Dim Wwl As Integer
        Dim Wwm As Integer = 0

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        SQL_Str = "UPDATE m15_media SET m15_name='(CD:' + CONVERT(VARCHAR,m15_code) + ')' WHERE LEN(m15_name)<1"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' Media code 0 is folded into 1 in both books and copies before unused media are removed.
        SQL_Str = "UPDATE j23_book2      SET j23_m15_code=1 WHERE j23_m15_code=0"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Str = "UPDATE m30_collection SET m30_m15_code=1 WHERE m30_m15_code=0"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' Candidates are media whose name is still the generated "(CD:n)" form and that no
        ' j23_book2 row uses.
        SQL_Str = "SELECT m15_code,(SELECT COUNT(j23_m15_code) FROM j23_book2 WHERE j23_m15_code=m15_code) FROM m15_media WHERE m15_name LIKE '(CD:%)'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            Wwi = SQL_Rd.GetSqlInt16(0).Value
            Wwj = SQL_Rd.GetSqlInt32(1).Value
            If Wwj = 0 Then
                Wwk(Wwm) = Wwi
                Wwm = Wwm + 1
                ' Wwk has slots 0 to 200. Collection stops at 201 codes, and any remaining media
                ' are handled on a later start.
                If Wwm > 200 Then
                    Exit Do
                End If
            End If
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' Deletes run after the reader is closed, because they use the same connection.
        For Wwl = 0 To Wwm - 1
            SQL_Str = "DELETE FROM m15_media WHERE m15_code=" & Wwk(Wwl).ToString
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        Next

        ' Copies that pointed at a deleted media code fall outside the new range or hit a gap.
        ' Only out-of-range codes are moved to the placeholder.
        mod_005xx_mod_m30collection1(SQL_Con, "m15_media", "m15_code", "m15_name", "m30_m15_code")

    End Sub
    ' ==================================================================================================
    '   m31_bookshelf
    ' ==================================================================================================
    Private Sub mod_00516_mod_m31_bookshelf(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        ' Shelf names include the location. Example: location 2, shelf 7 gives "(CD:2:7)".
        SQL_Str = "UPDATE m31_bookshelf SET m31_name='(CD:' + CONVERT(VARCHAR,m31_m05_code) +':'+ CONVERT(VARCHAR,m31_code) + ')' WHERE LEN(m31_name)<1"

        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        mod_005xx_mod_m30collection_m31_bookshelf(SQL_Con)

    End Sub
    ' ==================================================================================================
    ' ==================================================================================================
    Private Sub mod_005xx_mod_m30collection_m31_bookshelf(ByRef SQL_Con As SqlConnection)

        Dim Wi As Integer
        Dim Va() As Integer
        Dim Vi As Integer
        Dim Vc As Integer
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        ' The count sizes the array; ReDim Va(Vi) gives indexes 0 to Vi, one more than needed.
        SQL_Str = "SELECT COUNT(m05_code) FROM m05_location"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Vi = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()
        ReDim Va(Vi)
        SQL_Str = "SELECT m05_code FROM m05_location"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read
            Va(Vc) = SQL_Rd.GetSqlInt16(0).Value
            ' Vc stops growing at Vi. If rows are added between the count and this read, the
            ' surplus rows only overwrite Va(Vi), which the loop below never reaches.
            If Vc < Vi Then
                Vc = Vc + 1
            End If
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' Vc now holds the number of codes read, so the loop covers indexes 0 to Vc-1. With no
        ' locations Vi becomes -1 and no shelf is checked.
        Vi = Vc - 1
        For Vc = 0 To Vi
            ' Each location gets its own placeholder shelf, because shelf codes are only unique
            ' within a location.
            mod_005xx_mod_m30collection2(SQL_Con, "m31_bookshelf", "m31_code", "m31_name", "m31_m05_code", Va(Vc).ToString, "m30_m31_code", "m30_m05_code")
        Next
    End Sub
    ' ==================================================================================================
    '   共通
    ' ==================================================================================================
    Private Sub mod_005xx_mod_m30collection1(ByRef SQL_Con As SqlConnection, ByVal dbw As String, ByVal cdw As String, ByVal nmw As String, ByVal cdw2 As String)

        ' dbw is the master table, cdw its code column, nmw its name column and cdw2 the
        ' m30_collection column that refers to it. All four are pasted into the SQL text, so
        ' callers must pass plain identifiers. The callers fill blank names with "(CD:n)" first,
        ' so the lookup by name never meets an empty name.
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Wi As Integer

        ' This batch picks the placeholder code for one master table. It takes the lowest code
        ' whose name is '未入力'. If there is none, it inserts one at MAX(code)+1, or at 0 when the
        ' table is empty, because ISNULL turns the missing MAX into -1. It then points every
        ' m30_collection row whose reference column lies below the table's lowest code or above
        ' its highest code at that placeholder. Example: codes 1 to 5 exist and none is named
        ' '未入力', so code 6 is inserted; MIN is then 1 and MAX is 6, and a collection row holding 0
        ' or 9 is set to 6. Codes inside the range that have no master row are left as they are.
        ' The variables are SMALLINT, so when MAX is already 32767 the +1 overflows and the batch
        ' fails.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbCrLf _
                & "DECLARE @code_w1 SMALLINT" & vbCrLf _
                & "DECLARE @code_w2 SMALLINT" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & nmw & "='未入力'),-1)" & vbCrLf _
                & "IF @code_w < 0" & vbCrLf _
                & "BEGIN" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & "),-1) + 1" & vbCrLf _
                & "INSERT INTO " & dbw & " (" & cdw & "," & nmw & ")VALUES(@code_w,'未入力')" & vbCrLf _
                & "END" & vbCrLf _
                & "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & vbCrLf _
                & "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE " & cdw2 & "<@code_w1 OR @code_w2<" & cdw2
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   共通
    ' ==================================================================================================
    Private Sub mod_005xx_mod_m30collection2(ByRef SQL_Con As SqlConnection, ByVal dbw As String, ByVal cdw As String, ByVal nmw As String, ByVal cd2w As String, ByVal vl2w As String, ByVal cdw2 As String, ByVal cd2w2 As String)

        ' vl2w is a parent code as text and is written into the SQL unquoted, so it must be a
        ' plain number. cd2w is the parent column in the master table and cd2w2 the matching
        ' column in m30_collection.
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Wi As Integer

        ' Same as mod_005xx_mod_m30collection1, but scoped to one parent value vl2w: the
        ' placeholder name carries the parent code, and MIN, MAX and the insert only look at rows
        ' with cd2w equal to vl2w. Example: location 3 has shelves 1 to 4 and no placeholder, so
        ' shelf 5 named '未入力：3' is inserted under location 3. Collection rows with m30_m05_code=3
        ' whose m30_m31_code is outside 1 to 5 are then set to 5. Rows of other locations are not
        ' touched.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbCrLf _
                & "DECLARE @code_w1 SMALLINT" & vbCrLf _
                & "DECLARE @code_w2 SMALLINT" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & " AND " & nmw & "='未入力：" & vl2w & "'),-1)" & vbCrLf _
                & "IF @code_w < 0" & vbCrLf _
                & "BEGIN" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & "),-1) + 1" & vbCrLf _
                & "INSERT INTO " & dbw & " (" & cd2w & "," & cdw & "," & nmw & ")VALUES(" & vl2w & ",@code_w,'未入力：" & vl2w & "')" & vbCrLf _
                & "END" & vbCrLf _
                & "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & vbCrLf _
                & "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE (" & cd2w2 & "=" & vl2w & ") AND (" & cdw2 & "<@code_w1 OR @code_w2<" & cdw2 & ")"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   共通
    ' ==================================================================================================
    Private Sub mod_005xx_mod_m30collection3(ByRef SQL_Con As SqlConnection, ByVal dbw As String, ByVal cdw As String, ByVal nmw As String, ByVal cdw2 As String)

        ' Used only for m06_cause and m30_remove, where a negative value is a valid state and not
        ' a broken reference.
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Wi As Integer

        ' Unlike mod_005xx_mod_m30collection1, the lower bound here is fixed at -1 instead of the
        ' table's MIN. The counts in this module treat m30_remove<0 as "not removed", so -1 must
        ' survive. Example: causes 0 to 4 exist, so values -1 to 4 stay, while -5 or 7 are set to
        ' the placeholder code.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbCrLf _
                & "DECLARE @code_w1 SMALLINT" & vbCrLf _
                & "DECLARE @code_w2 SMALLINT" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & nmw & "='未入力'),-1)" & vbCrLf _
                & "IF @code_w < 0" & vbCrLf _
                & "BEGIN" & vbCrLf _
                & "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & "),-1) + 1" & vbCrLf _
                & "INSERT INTO " & dbw & " (" & cdw & "," & nmw & ")VALUES(@code_w,'未入力')" & vbCrLf _
                & "END" & vbCrLf _
                & "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & vbCrLf _
                & "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE " & cdw2 & "<-1 OR @code_w2<" & cdw2
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00517_mod_m13_library_m13_m39_code(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader

        Dim Wi As Integer
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()


        Wi = 0
        SQL_Str = "SELECT COUNT(m39_code),MIN(m39_code) FROM m39_askmarc"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read Then
            ' The code is copied only when m39_askmarc has exactly one row with a positive code.
            ' With no rows or several rows, m13_library is left unchanged.
            If SQL_Rd.GetSqlInt32(0).Value = 1 Then
                Wi = SQL_Rd.GetSqlInt16(1).Value
            End If
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Wi > 0 Then
            SQL_Str = "UPDATE m13_library SET m13_m39_code=" & Wi.ToString
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

    End Sub

    ' ==================================================================================================
    '   mod_00601_mod_j23_book6
    ' ==================================================================================================
    Private Sub mod_00601_mod_j23_book6(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String
        ststus_msg.Text = msg
        Application.DoEvents()

        Try

            ' Removes one leading comma per start. ",,a" becomes ",a" and loses its second comma
            ' on the next start.
            SQL_Str = "UPDATE j23_book6 SET j23_writerlist    =STUFF( j23_writerlist     , 1 , 1 , '') WHERE j23_writerlist     LIKE ',%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            SQL_Str = "UPDATE j23_book6 SET j23_writerylist   =STUFF( j23_writerylist    , 1 , 1 , '') WHERE j23_writerylist    LIKE ',%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            SQL_Str = "UPDATE j23_book6 SET j23_writerkeylist =STUFF( j23_writerkeylist  , 1 , 1 , '') WHERE j23_writerkeylist  LIKE ',%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            SQL_Str = "UPDATE j23_book6 SET j23_writerykeylist=STUFF( j23_writerykeylist , 1 , 1 , '') WHERE j23_writerykeylist LIKE ',%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            ' Empty 【】 pairs are removed wherever they occur in the writer and key lists.
            SQL_Str = "UPDATE j23_book6 SET j23_writerlist    =REPLACE( j23_writerlist     , '【】' , '') WHERE j23_writerlist     LIKE '%【】%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
            SQL_Str = "UPDATE j23_book6 SET j23_writerkeylist =REPLACE( j23_writerkeylist  , '【】' , '') WHERE j23_writerkeylist  LIKE '%【】%'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        Catch ex As Exception
        End Try
    End Sub
    ' ==================================================================================================
    '   m31_bookshelf
    ' ==================================================================================================
    Private Sub mod_00701_m31_bookshelf(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim nn As String

    End Sub
    ' ==================================================================================================
    '   s00_version
    ' ==================================================================================================
    Private Sub mod_00801_s00_version(ByRef SQL_Con As SqlConnection)

        Dim w_ver As String = "PT0000000000"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                ' Drops the primary key, changes k to CHAR(20), recreates the key and writes the
                ' marker, all in one batch. Any error is ignored, and without the marker the batch
                ' is tried again on the next start.
                SQL_Str = "ALTER TABLE s00_version DROP CONSTRAINT I_s00_version_P" & vbCrLf _
                        & "ALTER TABLE s00_version ALTER COLUMN k CHAR(20) NOT NULL" & vbCrLf _
                        & "ALTER TABLE s00_version ADD CONSTRAINT I_s00_version_P PRIMARY KEY (k)" & vbCrLf _
                        & "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00901_m13_library(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Try
            ' The probe fails when the column is missing. The ALTER in the Catch is not guarded,
            ' so its own error reaches JboxV5R2_InitSub.
            SQL_Str = "SELECT m13_equipflg23 FROM m13_library"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            SQL_Str = "ALTER TABLE m13_library ADD m13_equipflg23 SMALLINT NOT NULL DEFAULT 0"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End Try

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00902_m13_library(ByRef SQL_Con As SqlConnection)

        Dim w_ver As String = "PT0000000902"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ' Applies only to library codes 0000000001 to 0000000054 with m13_equipflg01=10.
            ' m13_equipflg12 is set only where it is still 0.
            SQL_Str = "UPDATE m13_library SET m13_equipflg12=5 WHERE m13_equipflg01=10 AND m13_equipflg12=0 AND " & _
                " m13_code IN ('0000000001','0000000002','0000000003','0000000004'," & _
                        "'0000000005','0000000006','0000000007','0000000008','0000000009','0000000010','0000000011'," & _
                        "'0000000012','0000000013','0000000014','0000000015','0000000016','0000000017','0000000018'," & _
                        "'0000000019','0000000020','0000000021','0000000022','0000000023','0000000024','0000000025'," & _
                        "'0000000026','0000000027','0000000028','0000000029','0000000030','0000000031','0000000032'," & _
                        "'0000000033','0000000034','0000000035','0000000036','0000000037','0000000038','0000000039'," & _
                        "'0000000040','0000000041','0000000042','0000000043','0000000044','0000000045','0000000046'," & _
                        "'0000000047','0000000048','0000000049','0000000050','0000000051','0000000052','0000000053'," & _
                        "'0000000054')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            ' No Try is used: an error stops the start, and the marker is written only after the
            ' update succeeds.
            SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End If

    End Sub
    ' ==================================================================================================
    '   m13_library
    ' ==================================================================================================
    Private Sub mod_00903_m13_library(ByRef SQL_Con As SqlConnection)

        Dim w_ver As String = "PT0000000903"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ' Sets m13_equipflg23 regardless of its current value. The column comes from
            ' mod_00901, which runs first.
            SQL_Str = "UPDATE m13_library SET m13_equipflg23=1 WHERE m13_equipflg01=10 AND " & _
                " m13_code IN ('0000000001','0000000002','0000000003','0000000004'," & _
                        "'0000000005','0000000006','0000000007','0000000008','0000000009','0000000010','0000000011'," & _
                        "'0000000012','0000000013','0000000014','0000000015','0000000016','0000000017','0000000018'," & _
                        "'0000000019','0000000020','0000000021','0000000022','0000000023','0000000024','0000000025'," & _
                        "'0000000026','0000000027','0000000028','0000000029','0000000030','0000000031','0000000032'," & _
                        "'0000000033','0000000034','0000000035','0000000036','0000000037','0000000038','0000000039'," & _
                        "'0000000040','0000000041','0000000042','0000000043','0000000044','0000000045','0000000046'," & _
                        "'0000000047','0000000048','0000000049','0000000050','0000000051','0000000052','0000000053'," & _
                        "'0000000054')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End If

    End Sub

    ' ==================================================================================================
    '   m57_uri
    ' ==================================================================================================
    Private Sub mod_01001_m57_uri(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Try
            ' Probes each column separately, so each missing one is added on its own. Errors of
            ' the ALTERs in the Catch blocks are not caught here.
            SQL_Str = "SELECT m57_sync3_uri FROM m57_uri"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            SQL_Str = "ALTER TABLE m57_uri ADD m57_sync3_uri  VARCHAR(500)    NOT NULL DEFAULT 'http://d.example/dbsync3/dbsync3.php'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End Try

        Try
            SQL_Str = "SELECT m57_sync3_flag FROM m57_uri"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader()
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception
            SQL_Str = "ALTER TABLE m57_uri ADD m57_sync3_flag SMALLINT        NOT NULL DEFAULT 0"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End Try

    End Sub
    ' ==================================================================================================
    '   d01_lend
    ' ==================================================================================================
    Private Sub mod_01101_d01_lend_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000001101"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()


            ' The second connection lives only for the loop below and is closed before the marker
            ' is written.
            Dim SQL_Con2 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con2.Open()

            ' The fifteen calls cover the full-width digits 0 to 9 and five symbols. A code with
            ' several of them is selected by the first matching call, and is not selected again
            ' because it is already half-width.
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "０")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "１")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "２")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "３")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "４")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "５")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "６")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "７")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "８")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "９")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "：")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "－")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "／")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "；")
            Call mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "＋")

            SQL_Con2.Close()
            SQL_Con2.Dispose()

            ' The marker follows all fifteen passes. If the process stops earlier, the whole step
            ' runs again, and rows already converted no longer match the LIKE.
            Try
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    Private Sub mod_01101_d01_lend_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String)
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_Strv As String

        ' d01_m30_code
        SQL_Str = "SELECT d01_code,d01_m30_code FROM d01_lend WHERE d01_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            ' Each row is rewritten through a second connection because the reader on SQL_Con is
            ' still open.
            SQL_Strv = "UPDATE d01_lend SET d01_m30_code=@code WHERE d01_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' d01_m22_code
        SQL_Str = "SELECT d01_code,d01_m22_code FROM d01_lend WHERE d01_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Strv = "UPDATE d01_lend SET d01_m22_code=@code WHERE d01_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()


        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   d02_return
    ' ==================================================================================================
    Private Sub mod_01201_d02_return_returnday(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000120101"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()

            ' Return rows that still carry the 1799/01/01 sentinel as their return day are removed
            ' before the times are filled.
            SQL_Str = "DELETE FROM d02_return WHERE d02_returnday = '1799/01/01 00:00:00'"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            ' A return day at exactly midnight on the same calendar day as d02_instime takes the
            ' full insert time. Example: returnday 2013-05-10 00:00:00 with instime 2013-05-10
            ' 14:22:05 becomes 14:22:05. Rows whose dates differ keep their value.
            SQL_Str = "UPDATE d02_return SET d02_returnday = d02_instime " & _
                  "WHERE DATEPART( hour , d02_returnday ) = 0 AND DATEPART( minute , d02_returnday ) = 0 AND DATEPART( second , d02_returnday ) = 0  " & _
                  " AND YEAR( d02_returnday ) = YEAR( d02_instime ) AND MONTH( d02_returnday ) = MONTH( d02_instime ) AND DAY( d02_returnday ) = DAY( d02_instime )"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            Try
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    Private Sub mod_01202_d02_return_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000001202"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()


            Dim SQL_Con2 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con2.Open()

            ' Return codes are made half-width before mod_01203 matches returns to loans by plain
            ' equality of item and user codes. mod_01101 does the same for loans.
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "０")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "１")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "２")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "３")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "４")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "５")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "６")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "７")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "８")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "９")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "：")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "－")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "／")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "；")
            Call mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "＋")

            SQL_Con2.Close()
            SQL_Con2.Dispose()

            Try
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    Private Sub mod_01202_d02_return_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String)
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_Strv As String

        ' d02_m30_code
        SQL_Str = "SELECT d02_code,d02_m30_code FROM d02_return WHERE d02_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Strv = "UPDATE d02_return SET d02_m30_code=@code WHERE d02_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' d02_m22_code
        SQL_Str = "SELECT d02_code,d02_m22_code FROM d02_return WHERE d02_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Strv = "UPDATE d02_return SET d02_m22_code=@code WHERE d02_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()


        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   d02_return
    ' ==================================================================================================
    Private Sub mod_01203_d02_return_d01_lend(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ' Indexes 0 to 100 give 101 slots, enough for one TOP 100 page.
        Dim w_code As Long = 0
        Dim w_code_L(100) As Long
        Dim w_m30_code(100) As String
        Dim w_m22_code(100) As String
        Dim w_returnday(100) As String

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Wi As Integer
        Dim Vi As Integer
        Dim ix As Integer
        Dim f As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        ' The procedure is dropped and created again on every start, so its body always matches
        ' the text below.
        SQL_Str = "IF EXISTS (SELECT name FROM sysobjects WHERE name = 'Match_d01_d02' AND type = 'P')" & vbCrLf _
            & " DROP PROCEDURE Match_d01_d02"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' For one return row, this links the oldest open loan of the same item and the same user.
        ' An open loan has d01_d02_code<=0 and d01_valid=0, and its lend day is not after the
        ' return day. Both rows are linked in one pass: the loan gets the return code and the
        ' return gets the loan code. If no such loan exists, the search is repeated for the same
        ' item with any user. If that also fails, the return is set to d02_valid=2, which takes it
        ' out of the d02_valid=0 set that the caller pages through.
        SQL_Str = "CREATE PROCEDURE Match_d01_d02" & vbCrLf _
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
                & "  UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=@d02_returnday WHERE d02_code=@d02_code" & vbCrLf _
                & " END" & vbCrLf _
                & "IF @d01_code_w=0" & vbCrLf _
                & " BEGIN" & vbCrLf _
                & "  SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" & vbCrLf _
                & "  IF @d01_code_w > 0" & vbCrLf _
                & "   BEGIN" & vbCrLf _
                & "    UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" & vbCrLf _
                & "    UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=@d02_returnday WHERE d02_code=@d02_code" & vbCrLf _
                & "   END" & vbCrLf _
                & " END" & vbCrLf _
                & "IF @d01_code_w=0" & vbCrLf _
                & " BEGIN" & vbCrLf _
                & "  UPDATE d02_return SET d02_valid=2 WHERE d02_code=@d02_code" & vbCrLf _
                & " END"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' Counts valid returns that no loan points at. The LEFT JOIN yields NULL for them, and
        ' ISNULL turns that into 0. The count is only used for the progress text and to skip the
        ' loop when it is zero.
        SQL_Str = "SELECT COUNT(d02_code) FROM d02_return" & _
                    " LEFT JOIN d01_lend ON d02_code=d01_d02_code" & _
                        " WHERE d02_valid=0" & _
                        " AND ISNULL(d01_d02_code,0)=0"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Vi = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Vi > 0 Then
            ' Number of pages of 100 for the progress text. Example: 250 open returns give
            ' 250\100+1 = 3 pages.
            Wi = (Vi \ 100) + 1
            f = 1
            Do While True
                ststus_msg.Text = msg & "　進行 " & f.ToString & "/" & Wi.ToString
                Application.DoEvents()
                Vi = 0
                ' Keyset paging: each page starts after the last d02_code already read, in
                ' ascending order. A return that the procedure could not link still leaves the set
                ' through d02_valid=2, and the code bound alone guarantees that the loop moves
                ' forward.
                SQL_Str = "SELECT TOP 100 d02_code,d02_m30_code,d02_m22_code,d02_returnday" & _
                            " FROM d02_return" & _
                            " LEFT JOIN d01_lend ON d02_code=d01_d02_code" & _
                            " WHERE d02_valid=0" & _
                            " AND ISNULL(d01_d02_code,0)=0" & _
                                " AND d02_code>" & w_code.ToString & _
                                " ORDER BY d02_code"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Rd = SQL_Com.ExecuteReader
                Do While SQL_Rd.Read = True
                    ' w_code keeps the highest code of the page, because the rows arrive ordered
                    ' by d02_code.
                    w_code = SQL_Rd.GetSqlInt64(0).Value
                    w_code_L(Vi) = SQL_Rd.GetSqlInt64(0).Value
                    w_m30_code(Vi) = SQL_Rd.GetSqlString(1).Value
                    w_m22_code(Vi) = SQL_Rd.GetSqlString(2).Value
                    w_returnday(Vi) = SQL_Rd.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd HH:mm:ss")
                    Vi = Vi + 1
                Loop
                SQL_Rd.Close()
                SQL_Com.Dispose()
                ' An empty page means every open return has been visited.
                If Vi = 0 Then
                    Exit Do
                End If
                ' The page is buffered in arrays and the reader is closed first, because the
                ' procedure runs on the same connection, which cannot run a second command while a
                ' reader is open.
                For ix = 0 To Vi - 1
                    SQL_Str = "Match_d01_d02 " & w_code_L(ix).ToString
                    SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                    SQL_Com.ExecuteNonQuery()
                    SQL_Com.Dispose()
                Next
                f = f + 1
            Loop
        End If

    End Sub
    ' ==================================================================================================
    '   d03_Reserve
    ' ==================================================================================================
    Private Sub mod_01301_d03_reserve_d03_m22_code(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000130101"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Wi As Integer
        Dim Ui As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Wi = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Wi = 0 Then
            ststus_msg.Text = msg
            Application.DoEvents()
            Try
                ' Reads the user-code length from the first m13_library row.
                SQL_Str = "SELECT m13_userflg01 FROM m13_library"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Rd = SQL_Com.ExecuteReader
                SQL_Rd.Read()
                Ui = SQL_Rd.GetSqlInt16(0).Value
                SQL_Rd.Close()
                SQL_Com.Dispose()

                ' Reservations whose user code length differs from that setting are deleted. LEN
                ' ignores trailing spaces, so a padded code counts at its trimmed length.
                SQL_Str = "DELETE FROM d03_reserve WHERE LEN(d03_m22_code)<> " & Ui.ToString
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' This step uses the marker PT0000130101. If reading m13_library or the delete
                ' fails, the outer Catch skips the marker and the step runs again on the next
                ' start.
                Try
                    SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                    SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                    SQL_Com.ExecuteNonQuery()
                    SQL_Com.Dispose()
                Catch ex As Exception

                End Try
            Catch ex As Exception
            End Try
        End If

    End Sub
    Private Sub mod_01302_d03_reserve_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim w_ver As String = "PT0000001302"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then

            ststus_msg.Text = msg
            Application.DoEvents()


            Dim SQL_Con2 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con2.Open()

            ' Same conversion for reservations, with its own marker.
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "０")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "１")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "２")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "３")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "４")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "５")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "６")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "７")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "８")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "９")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "：")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "－")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "／")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "；")
            Call mod_01302_d03_reserve_hankaku_2(SQL_Con, SQL_Con2, "＋")

            SQL_Con2.Close()
            SQL_Con2.Dispose()

            Try
                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    Private Sub mod_01302_d03_reserve_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String)
        Dim SQL_Com2 As SqlCommand
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_Strv As String

        ' d03_m30_code
        SQL_Str = "SELECT d03_code,d03_m30_code FROM d03_reserve WHERE d03_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Strv = "UPDATE d03_reserve SET d03_m30_code=@code WHERE d03_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' d03_m22_code
        SQL_Str = "SELECT d03_code,d03_m22_code FROM d03_reserve WHERE d03_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        Do While SQL_Rd.Read = True
            SQL_Strv = "UPDATE d03_reserve SET d03_m22_code=@code WHERE d03_code=" _
                                                           & SQL_Rd.GetSqlInt64(0).ToString
            SQL_Com2 = New SqlCommand(SQL_Strv, SQL_Con2)
            SQL_Com2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_Rd.GetSqlString(1).Value))
            SQL_Com2.ExecuteNonQuery()
            SQL_Com2.Dispose()
        Loop
        SQL_Rd.Close()
        SQL_Com.Dispose()


        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   m22_user
    ' ==================================================================================================
    Private Sub mod_01303_m22_user(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        ' Users with no previous group yet get one derived from the current group. Codes 3 to 29
        ' step back by one (5 becomes 4), codes 30 and above keep their value, and codes below 3
        ' are left alone. The previous update date is set one year before m22_update.
        SQL_Str = "UPDATE m22_user SET m22_m01_code_old=m22_m01_code-1,m22_update_old=DATEADD(Year,-1,m22_update) " & _
            " WHERE m22_m01_code_old=0 AND  3<=m22_m01_code AND m22_m01_code< 30"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' The m22_m01_code_old=0 condition makes both updates run only once per user.
        SQL_Str = "UPDATE m22_user SET m22_m01_code_old=m22_m01_code  ,m22_update_old=DATEADD(Year,-1,m22_update) " & _
            " WHERE m22_m01_code_old=0 AND 30<=m22_m01_code"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub
    ' ==================================================================================================
    '   d02_return
    ' ==================================================================================================
    Private Sub mod_01304_d02_return_d02_d01_lendday(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        Application.DoEvents()

        Dim SQL_Com As SqlCommand
        Dim SQL_Str As String

        SQL_Str = "SELECT d02_code,d02_returnday,d02_d01_lendday,d01_lenddaytime FROM d02_return JOIN d01_lend ON d01_code=d02_d01_code WHERE d02_d01_lendday<>d01_lendday"

        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

    ' ==================================================================================================
    '   m14_authuser
    ' ==================================================================================================
    Private Sub mod_01401_m14_authuser_m14_m19_commendflg(ByRef SQL_Con As SqlConnection)

        Dim w_ver As String = "PT0000140101"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                ' The marker follows the ALTER in the same Try, so a failed ALTER is tried again
                ' on the next start.
                SQL_Str = "ALTER TABLE m14_authuser ADD m14_m19_commendflg  SMALLINT        NOT NULL DEFAULT 0"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    ' ==================================================================================================
    '   m19_commend
    ' ==================================================================================================
    Private Sub mod_01501_m19_commend(ByRef SQL_Con As SqlConnection)

        Dim w_ver As String = "PT0000150101"

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Rdi As Integer
        Dim Update_sw As Integer

        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & w_ver & "'"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        SQL_Rd.Read()
        Update_sw = SQL_Rd.GetSqlInt32(0).Value
        SQL_Rd.Close()
        SQL_Com.Dispose()

        If Update_sw = 0 Then
            Try
                SQL_Str = "ALTER TABLE m19_commend ADD m19_Start_month     SMALLINT        NOT NULL DEFAULT         4"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                ' Existing rows receive getDate() at the time of the ALTER, so both dates of every
                ' current row equal the upgrade time.
                SQL_Str = "ALTER TABLE m19_commend ADD m19_Start_Date      DATETIME        NOT NULL DEFAULT getDate()"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "ALTER TABLE m19_commend ADD m19_End_Date        DATETIME        NOT NULL DEFAULT getDate()"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & w_ver & "')"
                SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub
    ' ==================================================================================================
    '   del_d01_lend
    ' ==================================================================================================
    Private Sub mod_01601_del_d01_lend(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Vi As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            ' The count is only a probe, and an error is taken to mean the table is missing. The
            ' create is not guarded, so its error reaches JboxV5R2_InitSub.
            SQL_Str = "SELECT COUNT(*) FROM del_d01_lend"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            SQL_Rd.Read()
            Vi = SQL_Rd.GetSqlInt32(0).Value
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception

            SQL_Str = "CREATE TABLE del_d01_lend   (del_d01_code BIGINT NOT NULL DEFAULT 0 )" & vbCrLf _
                    & "ALTER  TABLE del_d01_lend ADD CONSTRAINT I_del_d01_lend_P PRIMARY KEY ( del_d01_code )"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End Try

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   del_m05_location
    ' ==================================================================================================
    Private Sub mod_01602_del_m05_location(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Vi As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            SQL_Str = "SELECT COUNT(*) FROM del_m05_location"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            SQL_Rd.Read()
            Vi = SQL_Rd.GetSqlInt32(0).Value
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception

            SQL_Str = "CREATE TABLE del_m05_location (del_m05_code SMALLINT NOT NULL DEFAULT 0)" & vbCrLf _
                    & "ALTER  TABLE del_m05_location ADD CONSTRAINT I_del_m05_location_P PRIMARY KEY ( del_m05_code )"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End Try

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   del_m30_collection
    ' ==================================================================================================
    Private Sub mod_01603_del_m30_collection(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Vi As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            SQL_Str = "SELECT COUNT(*) FROM del_m30_collection"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            SQL_Rd.Read()
            Vi = SQL_Rd.GetSqlInt32(0).Value
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception

            SQL_Str = "CREATE TABLE del_m30_collection (del_m30_code VARCHAR(13) NOT NULL DEFAULT '')" & vbCrLf _
                    & "ALTER  TABLE del_m30_collection ADD CONSTRAINT I_del_m30_collection_P PRIMARY KEY ( del_m30_code )"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End Try

        ststus_msg.Text = "更新中"

    End Sub
    ' ==================================================================================================
    '   del_m31_bookshelf
    ' ==================================================================================================
    Private Sub mod_01604_del_m31_bookshelf(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String

        Dim Vi As Integer

        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            SQL_Str = "SELECT COUNT(*) FROM del_m31_bookshelf"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            SQL_Rd.Read()
            Vi = SQL_Rd.GetSqlInt32(0).Value
            SQL_Rd.Close()
            SQL_Com.Dispose()
        Catch ex As Exception

            SQL_Str = "CREATE TABLE del_m31_bookshelf (del_m31_m05_code SMALLINT NOT NULL DEFAULT 0,del_m31_code SMALLINT NOT NULL DEFAULT 0 )" & vbCrLf _
                    & "ALTER  TABLE del_m31_bookshelf ADD CONSTRAINT I_del_m31_bookshelf_P PRIMARY KEY ( del_m31_m05_code,del_m31_code )"
            SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

        End Try

        ststus_msg.Text = "更新中"

    End Sub

    Public Sub move_XLS()

        Dim d As IO.DirectoryInfo 'Directory情報
        Dim ext As String 'FileExtension
        Dim f01 As FileInfo 'File情報
        Dim fn0 As String
        Dim fn1 As String = ""
        Dim fn2 As String = ""

        fn1 = System.Windows.Forms.Application.StartupPath
        fn2 = fn1 & "\..\Data\Xls"

        d = New DirectoryInfo(fn1)

        'ディレクトリにあるファイルを取得
        For Each f01 In d.GetFiles()
            ' Names of five characters or fewer are skipped, so a bare "a.xls" stays in place.
            If f01.Name.Length > 5 Then
                fn0 = System.IO.Path.GetFileNameWithoutExtension(f01.Name)

                'ファイル拡張子を取得
                ext = System.IO.Path.GetExtension(f01.Name)
                ' The extension comparison is case-sensitive, so ".XLS" is not moved. Files
                ' already named .xls are moved as well and leave the program folder.
                If ext = ".xl_" Or ext = ".xls" Then
                    InstallMove(fn1 & "\" & f01.Name, fn2 & "\" & fn0 & ".xls")
                End If
            End If
        Next

    End Sub

    Public Sub move_Image001()

        Dim d As IO.DirectoryInfo 'Directory情報
        Dim ext As String 'FileExtension
        Dim f01 As FileInfo 'File情報
        Dim fn0 As String
        Dim fn1 As String = ""
        Dim fn2 As String = ""

        fn1 = System.Windows.Forms.Application.StartupPath
        fn2 = fn1 & "\..\Data\Image001"

        d = New DirectoryInfo(fn1)

        'ディレクトリにあるファイルを取得
        For Each f01 In d.GetFiles()
            If f01.Name.Length > 5 Then
                fn0 = System.IO.Path.GetFileNameWithoutExtension(f01.Name)

                'ファイル拡張子を取得
                ext = System.IO.Path.GetExtension(f01.Name)
                ' Only ".gi_" files are moved, each renamed to ".gif".
                If ext = ".gi_" Then
                    InstallMove(fn1 & "\" & f01.Name, fn2 & "\" & fn0 & ".gif")
                End If
            End If
        Next

    End Sub

    Public Sub InstallMove(ByVal in_file As String, ByVal ot_file As String)
        ' File.Move throws when the target exists, so an existing target is deleted first. The
        ' target folder must already exist.
        If File.Exists(ot_file) = True Then
            File.Delete(ot_file)
        End If
        File.Move(in_file, ot_file)
    End Sub
    Public Sub move_JboxStartupExe()

    End Sub
    Private Sub mkdir_Jbox(ByVal pn As String, ByVal dn As String)
        ' pn is concatenated directly with dn, so it must end with a path separator.
        If IO.Directory.Exists(pn & dn) = False Then
            MkDir(pn & dn)
        End If
    End Sub
    Public Function Check_m18_m17_speciallend(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m18_code As Integer) As Boolean

        Check_m18_m17_speciallend = False
        Dim SQL_Com As SqlCommand
        Dim SQL_Rd As SqlDataReader
        Dim SQL_Str As String
        ' Checks group 5, item 3 of the operation menu for the given m18 code.
        SQL_Str = "SELECT m42_validflg FROM m42_opemenu WHERE m42_m18_code=" & w_m18_code.ToString & " AND m42_m40_code=5 AND m42_m41_code=3"
        SQL_Com = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read = True Then
            ' Returns True only when that row exists with m42_validflg=1. A missing row gives
            ' False.
            If SQL_Rd.GetSqlInt16(0).Value = 1 Then
                Check_m18_m17_speciallend = True
            End If
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

    End Function
    ' ==================================================================================================
    '   sub start
    ' ==================================================================================================
    Public Sub JboxV5R2_InitSub(ByRef pnlConvData As Panel, ByRef ststus_msg As Label)

        ' None of the steps below is wrapped in a Try. An exception ends the sequence and leaves
        ' the panel shown and the wait cursor set.
        Dim saveCursor As Cursor = Cursor.Current

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        pnlConvData.Visible = True
        System.Windows.Forms.Application.DoEvents()

        ' Ends with a separator, as mkdir_Jbox and mod_00306_j23_book6_ConvGo expect.
        SystemVarStruct.ApplicationPath = Application.StartupPath & "\"

        ' フォルダー作成
        Call mkdir_Jbox(SystemVarStruct.ApplicationPath, "AccessDB")

        SystemVarStruct.AccessDbPath = SystemVarStruct.ApplicationPath & "AccessDB"

        ' The first connection is used only for the s00_version key rebuild and the j23_book6
        ' remaker, and is closed before the main sequence.
        Dim SQL_Con1 As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con1.Open()
        ' Runs on its own short connection before any other step, so s00_version has its final key
        ' column before later steps read or insert their markers.
        mod_00801_s00_version(SQL_Con1)
        ' 2021.08.23
        JboxV5R2_Lib2.Start_j23_book6_remaker(SQL_Con1)
        SQL_Con1.Close()
        SQL_Con1.Dispose()

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()

        ' The remaining steps share one connection and run in order. Steps that add columns come
        ' before the steps that read or fill them.
        mod_00000_s00_version(SQL_Con, ststus_msg, "データベースバージョン更新")
        ' 2018.05.21
        mod_00100_m57_uri(SQL_Con)
        mod_00110_d98_msglog(SQL_Con)

        ' 2014.07.11
        mod_00200_m41_menu(SQL_Con)
        mod_00201_m41_menu(SQL_Con)
        mod_00202_m42_opemenu(SQL_Con)

        mod_00204_m41_menu(SQL_Con)
        mod_00205_m41_menu(SQL_Con)

        ' 2014.08.04
        mod_00206_m41_menu(SQL_Con)

        mod_00207_m41_menu(SQL_Con)
        mod_00208_m41_menu(SQL_Con)
        mod_00209_m41_menu(SQL_Con)

        mod_00210_m41_menu(SQL_Con)
        mod_00211_m41_menu(SQL_Con)

        mod_00212_m41_menu(SQL_Con)

        mod_00213_m41_menu(SQL_Con)

        ' 2016.11.19 著者検索
        mod_00301_j23_books(SQL_Con, ststus_msg, "検索用著者フィールド追加中")
        ' 2016.12.27
        mod_00302_j23_books_newbook(SQL_Con, ststus_msg, "新着図書冊数フィールド追加中")
        ' Adds j23_bk_ndate1 and j23_bk_ndate2, which the next step fills.
        mod_00303_j23_bk_ndate_1(SQL_Con, ststus_msg, "新着図書フィールド追加中")
        mod_00303_j23_bk_ndate_2(SQL_Con, ststus_msg, "新着図書処理中")

        mod_00304_j23_search_flg(SQL_Con, ststus_msg, "蔵書数確認処理中")

        mod_00305_j23_book1_keywordrealloc(SQL_Con, ststus_msg, "キーワードダウンロードフィールド追加中")

        ' 2017.06.01
        mod_00306_j23_book6(SQL_Con, ststus_msg, "検索用著者フィールド確認中")
        ' Runs only if mod_00306 did not exit early, since that step returns as soon as it starts
        ' the converter.
        mod_00307_j23_book5(SQL_Con, ststus_msg, "貸出用蔵書確認中")

        ' 2017.06.07
        mod_00308_m38_label(SQL_Con, ststus_msg, "ラベルパターンマスタフィールド追加中")
        mod_00309_m13_library(SQL_Con, ststus_msg, "点検日付用フィールド追加中")
        mod_00310_m38_label(SQL_Con, ststus_msg, "ラベルパターンフィールド追加中")
        mod_00311_m13_library(SQL_Con, ststus_msg, "蔵書バーコード形式フィールド追加中")

        ' 2021.06.21
        mod_00312_f01_OsusumeTitle(SQL_Con, ststus_msg, "Ｗｅｂおすすめタイトル　テーブル追加中")
        mod_00313_f02_OsusumeBooks(SQL_Con, ststus_msg, "Ｗｅｂおすすめ本　テーブル追加中")
        mod_00314_f11_RankingTitle(SQL_Con, ststus_msg, "Ｗｅｂランキング　テーブル追加中")
        ' 2021.08.10
        mod_00315_m13_library(SQL_Con, ststus_msg, "蔵書バーコード用紙フィールド追加中")

        mod_00401_m30_collection(SQL_Con)

        ' 20101018
        mod_00501_m22_user(SQL_Con, ststus_msg, "利用者フィールド確認中")
        mod_00502_m22_user_key(SQL_Con, ststus_msg, "利用者検索用フィールド追加中")


        ' Copy media codes are synced from books before mod_00515 folds code 0 and removes unused
        ' media.
        mod_00503_mod_m30_collection(SQL_Con, ststus_msg, "蔵書メディアコード確認中")

        ' Blank master names are filled before the placeholder helpers look rows up by name.
        mod_00511_mod_m03_resource(SQL_Con, ststus_msg, "財源コード確認中")
        mod_00512_mod_m04_receive(SQL_Con, ststus_msg, "受入先コード確認中")
        mod_00513_mod_m05_location(SQL_Con, ststus_msg, "場所コード確認中")
        mod_00514_mod_m06_cause(SQL_Con, ststus_msg, "事由コード確認中")
        mod_00515_mod_m15_media(SQL_Con, ststus_msg, "メディアマスタ確認中")
        mod_00516_mod_m31_bookshelf(SQL_Con, ststus_msg, "排架場所マスタ確認中")
        mod_00517_mod_m13_library_m13_m39_code(SQL_Con, ststus_msg, "請求記号パターン確認中")

        mod_00601_mod_j23_book6(SQL_Con, ststus_msg, "著者データ確認中")

        mod_00701_m31_bookshelf(SQL_Con)

        ' 20110224
        mod_00901_m13_library(SQL_Con)
        ' mod_00901 must run before mod_00903, which writes m13_equipflg23.
        mod_00902_m13_library(SQL_Con)
        mod_00903_m13_library(SQL_Con)

        '20180523
        mod_01001_m57_uri(SQL_Con)

        ' Loan and return codes are converted to half-width first, so the return-to-loan matching
        ' in mod_01203 compares codes of the same width.
        mod_01101_d01_lend_hankaku(SQL_Con, ststus_msg, "貸出履歴データチェック処理中")
        mod_01201_d02_return_returnday(SQL_Con, ststus_msg, "返却履歴データチェック（１）処理中")
        mod_01202_d02_return_hankaku(SQL_Con, ststus_msg, "返却履歴データチェック（２）処理中")
        ' The return day fix in mod_01201 comes first, because the matching compares d01_lendday
        ' with d02_returnday.
        mod_01203_d02_return_d01_lend(SQL_Con, ststus_msg, "返却履歴データチェック（３）処理中")

        mod_01301_d03_reserve_d03_m22_code(SQL_Con, ststus_msg, "予約履歴データチェック（１）処理中")
        mod_01302_d03_reserve_hankaku(SQL_Con, ststus_msg, "予約履歴データチェック（２）処理中")

        ' 20121007
        mod_01303_m22_user(SQL_Con, ststus_msg, "利用者データチェック処理中")

        ' 20130227
        mod_01304_d02_return_d02_d01_lendday(SQL_Con, ststus_msg, "返却履歴データチェック（４）処理中")
        ' 20151103
        mod_01401_m14_authuser_m14_m19_commendflg(SQL_Con)
        mod_01501_m19_commend(SQL_Con)

        mod_01601_del_d01_lend(SQL_Con, ststus_msg, "同期作業エリア作成中（１／４）")
        mod_01602_del_m05_location(SQL_Con, ststus_msg, "同期作業エリア作成中（２／４）")
        mod_01603_del_m30_collection(SQL_Con, ststus_msg, "同期作業エリア作成中（３／４）")
        mod_01604_del_m31_bookshelf(SQL_Con, ststus_msg, "同期作業エリア作成中（４／４）")

        Call JboxV5R2_Lib.BookNewbookCheck(SQL_Con)
        ' The long-term loan check runs only when the current menu m18 code has group 5, item 3
        ' enabled.
        If Check_m18_m17_speciallend(SQL_Con, SystemVarStruct.menu_m18_code) = True Then
            ' 長期貸出資料
            Call JboxV5R2_Limit.Check_m17_speciallend(SQL_Con)
        End If

        '====================================================================================================
        SQL_Con.Close()
        SQL_Con.Dispose()

        ' The file moves run after the database connection is closed. They do not depend on the
        ' database.
        Call move_XLS()

        Call move_Image001()

        Call move_JboxStartupExe()

        pnlConvData.Visible = False

        Cursor.Current = saveCursor

    End Sub

End Module
