' Runs one-shot database upgrade steps over an open SqlConnection, each either adding columns with
' ALTER TABLE or repairing data in place. Most steps show their message in a status Label and call
' DoEvents so the form repaints before blocking SQL runs. Errors from ALTER statements are caught
' and discarded, so a step can be run again when its columns already exist. A reader is always
' closed before another command is sent on the same connection, or the writes go through a second
' connection, because one SqlConnection cannot run a command while a reader is open unless
' multiple active result sets are enabled. The 005xx helpers share one pattern: make sure a master
' table has a placeholder row, then point m30_collection codes that fall outside the master's code
' range at that row.
Option Strict On
Option Explicit On
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Module JboxV5R2_Init

    '************************************************************************************************
    '　機能：更新処理（d03_reserve）
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2013/06/05
    '************************************************************************************************
    Private Sub mod_00317_d03_reserve(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        'テーブル構造変更
        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Cnt As Integer
        ' SQL_Fix records whether the table has at least one row, SQL_Fix2 whether the
        ' d03_m05_code_mv column is present, and SQL_Ins whether a throwaway row was inserted and
        ' must be removed again.
        Dim SQL_Fix As Boolean = False
        Dim SQL_Fix2 As Boolean = False
        Dim SQL_Ins As Boolean = False
        Dim SQL_Str As String
        SQL_Str = "SELECT TOP 1 * FROM d03_reserve"

        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        ' Column names are only checked after Read succeeds, so an empty table would look as if it
        ' lacked the column; this first query exists to detect that case.
        If SQL_DR.Read Then
            SQL_Fix = True
        End If
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        If SQL_Fix = False Then
            '空データ挿入
            Try
                ' A throwaway row with code 999 and valid flag 1 gives the second query a row to
                ' read. Any failure of the insert is swallowed, leaving SQL_Ins False so nothing
                ' is deleted later.
                SQL_Str = "INSERT INTO d03_reserve(d03_code,d03_valid)VALUES(999,1)"
                SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Ins = True
            Catch ex As Exception

            Finally
                SQL_Cmd.Dispose()
            End Try
        End If

        ' The second read repeats the first query, now expected to find the throwaway row when the
        ' table was empty, so that the column names can be inspected.
        SQL_Str = "SELECT TOP 1 * FROM d03_reserve"

        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        If SQL_DR.Read Then
            SQL_Fix = True
            For SQL_Cnt = 0 To SQL_DR.FieldCount - 1
                ' Names are compared upper-cased, so a difference in letter case still counts as a
                ' match.
                If CvStrConv(SQL_DR.GetName(SQL_Cnt), VbStrConv.Uppercase) = CvStrConv("d03_m05_code_mv", VbStrConv.Uppercase) Then
                    SQL_Fix2 = True
                End If
            Next
        End If
        ' The reader is closed before the DELETE because the same connection cannot run another
        ' command while a reader is open.
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        '空データ
        SQL_Str = "DELETE FROM d03_reserve WHERE d03_code=999 AND d03_valid=1"
        ' This delete runs only when the throwaway row was inserted above. It
        ' removes any row with d03_code 999 and d03_valid 1.
        If SQL_Ins Then
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        End If

        ' If the table still yielded no row, SQL_Fix2 stays False and the ALTER is attempted
        ' anyway; an error such as the column already existing is swallowed.
        If SQL_Fix2 = False Then
            Try
                ' The status label shows the step message and DoEvents lets the form repaint
                ' before the blocking ALTER runs.
                ststus_msg.Text = msg
                Application.DoEvents()
                SQL_Str = "ALTER TABLE d03_reserve ADD d03_m05_code_mv     SMALLINT        NOT NULL DEFAULT 0"
                SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Cmd.Dispose()
            Catch ex As Exception

            End Try
        End If

        ' The label is reset to the generic in-progress text whether or not anything changed.
        ststus_msg.Text = "更新中"
    End Sub

    '************************************************************************************************
    '　機能：更新処理（m57_uri）
    '　説明：Proxy変更
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2013/08/21
    '************************************************************************************************
    Private Sub mod_00318_m57_uri(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        'テーブル構造変更
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String


        ' Both columns are added without checking whether they exist. They share one Try, so if
        ' the first ALTER fails, for example because m57_proxy_id is already there, the second is
        ' not attempted and the error is discarded.
        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            SQL_Str = "ALTER TABLE m57_uri ADD m57_proxy_id VARCHAR(500) NOT NULL DEFAULT ''"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
            SQL_Str = "ALTER TABLE m57_uri ADD m57_proxy_pw VARCHAR(500) NOT NULL DEFAULT ''"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        Catch ex As Exception

        End Try

        ststus_msg.Text = "更新中"
    End Sub

    '************************************************************************************************
    '　機能：更新処理（m30_collection）
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/04/16
    '************************************************************************************************
    Private Sub mod_00401_m30_collection(ByRef SQL_Con As SqlConnection)

        'テーブル構造変更
        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Cnt As Integer
        Dim SQL_Fix As Boolean = False
        Dim SQL_Str As String
        SQL_Str = "SELECT TOP 1 * FROM m30_collection"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        ' The column test runs only when the table has a row; for an empty table SQL_Fix stays
        ' False and the ALTERs are tried, relying on the swallowed exception if the columns
        ' already exist.
        If SQL_DR.Read Then
            For SQL_Cnt = 0 To SQL_DR.FieldCount - 1
                If CvStrConv(SQL_DR.GetName(SQL_Cnt), VbStrConv.Uppercase) = CvStrConv("m30_ndc1w", VbStrConv.Uppercase) Then
                    SQL_Fix = True
                End If
            Next
        End If
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        If SQL_Fix = False Then

            ' Presence of m30_ndc1w is taken to mean both columns exist; m30_pricew is not checked
            ' on its own, and if the first ALTER throws the second is skipped.
            Try
                SQL_Str = "ALTER TABLE m30_collection ADD m30_ndc1w           VARCHAR(4)      NOT NULL DEFAULT ''"
                SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Cmd.Dispose()

                SQL_Str = "ALTER TABLE m30_collection ADD m30_pricew          INT             NOT NULL DEFAULT 0 "
                SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Cmd.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m22_user）
    '　説明：属性値追加
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/12/13
    '************************************************************************************************
    Private Sub mod_00501_m22_user(ByRef SQL_Con As SqlConnection, _
                                   ByRef ststus_msg As Label, _
                                   ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_Upd As String
        Dim SQL_dt As Date
        Dim SQL_yy As Integer
        Dim SQL_mm As Integer
        Dim SQL_FromTo As String

        ' SQL_Upd accumulates one UPDATE statement per matching row, separated by newlines, and is
        ' sent as a single batch after the reader is closed.
        SQL_Upd = ""
        ststus_msg.Text = msg
        Application.DoEvents()

        '2008/01/01～2008/12/31 → 2008/04/01
        SQL_Str = "SELECT m22_code,m22_instime" & _
                   " FROM m22_user WHERE m22_update<='1799/01/01'"
        ' Rows whose m22_update is on or before 1799/01/01 are treated as unset and receive a date
        ' derived from m22_instime.
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        While SQL_DR.Read
            SQL_dt = SQL_DR.GetSqlDateTime(1).Value
            SQL_yy = SQL_dt.Year
            SQL_mm = SQL_dt.Month
            ' January to March belong to the previous April-start year: instime 2009/02/10 gives
            ' 2008, so m22_update becomes 2008/04/01 00:00:00, while instime 2009/05/10 gives
            ' 2009/04/01.
            If SQL_mm < 4 Then
                SQL_yy = SQL_yy - 1
            End If
            SQL_FromTo = SQL_yy.ToString & "/04/01 00:00:00"

            ' The code value is embedded in the SQL text with every single quote doubled so it
            ' stays a valid string literal.
            SQL_Upd = SQL_Upd &
                      "UPDATE m22_user SET m22_update='" & SQL_FromTo & "'" &
                      " WHERE m22_code='" & SQL_DR.GetSqlString(0).Value.Replace("'", "''") & "'" & vbNewLine
        End While
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' Nothing is sent when no row matched; any error raised by the batch is discarded.
        If SQL_Upd.Length > 0 Then
            Try
                SQL_Cmd = New SqlCommand(SQL_Upd, SQL_Con)
                SQL_Cmd.ExecuteNonQuery()
                SQL_Cmd.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m22_user）
    '　説明：キー項目　追加
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/04/22
    '************************************************************************************************
    Private Sub mod_00502_m22_user_key(ByRef SQL_Con As SqlConnection, _
                                       ByRef ststus_msg As Label, _
                                       ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Cmd2 As SqlCommand
        Dim SQL_Con2 As SqlConnection
        Dim SQL_Str As String
        Dim SQL_Upd As String
        ' Marker value stored in s00_version.k to record that the full key rebuild below has
        ' already been done once.
        Dim SQL_Key As String = "PT0000050201"
        Dim SQL_Cnt As Integer

        'テーブル構造変更

        Try
            ststus_msg.Text = msg
            Application.DoEvents()
            ' Both key columns are added unconditionally; the exception raised when they already
            ' exist is discarded, and a failure of the first ALTER skips the second.
            SQL_Str = "ALTER TABLE m22_user ADD m22_namekey   NVARCHAR(60)  NOT NULL DEFAULT ''"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            SQL_Str = "ALTER TABLE m22_user ADD m22_nameykey  NVARCHAR(60)  NOT NULL DEFAULT ''"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        Catch ex As Exception

        End Try

        ' A second connection carries the UPDATEs because the first one is occupied by an open
        ' reader for the whole loop.
        SQL_Con2 = New SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con2.Open()


        '追加--------------------------------------------
        SQL_Str = "SELECT m22_code,m22_name,m22_namey" & _
                  " FROM m22_user" & _
                  " WHERE" & _
                  " ( LEN(m22_name)>0 OR LEN(m22_namey)>0 )" & _
                  " AND" & _
                  " (LEN(m22_namekey)=0 OR LEN(m22_nameykey)=0 )"

        ' Incremental pass: only rows that have a name or reading but still lack at least one of
        ' the two keys are refreshed.
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        While SQL_DR.Read
            SQL_Upd = "UPDATE m22_user SET" & _
                      " m22_namekey=@namekey," & _
                      " m22_nameykey=@nameykey" & _
                      " WHERE m22_code=@code"
            SQL_Cmd2 = New SqlCommand(SQL_Upd, SQL_Con2)
            ' Each key is rebuilt from the current name or reading with CnvSrchKeyL and 58, and
            ' passed as a parameter so the values need no quoting.
            SQL_Cmd2.Parameters.AddWithValue("@namekey", CnvSrchKeyL(SQL_DR.GetSqlString(1).Value, 58))
            SQL_Cmd2.Parameters.AddWithValue("@nameykey", CnvSrchKeyL(SQL_DR.GetSqlString(2).Value, 58))
            SQL_Cmd2.Parameters.AddWithValue("@code", SQL_DR.GetSqlString(0).Value)
            SQL_Cmd2.ExecuteNonQuery()
            SQL_Cmd2.Dispose()

        End While
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        'キー確認
        SQL_Str = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_Key & "'"
        ' COUNT returns one row even when the marker is absent, so Read and GetSqlInt32 always
        ' find a value.
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        SQL_DR.Read()
        SQL_Cnt = SQL_DR.GetSqlInt32(0).Value
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' When the marker is missing, every user's keys are recomputed, then the marker is
        ' inserted so later runs skip this full pass and only do the incremental one.
        If SQL_Cnt = 0 Then
            SQL_Str = "SELECT m22_code,m22_name,m22_namey FROM m22_user"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_DR = SQL_Cmd.ExecuteReader()
            While SQL_DR.Read
                SQL_Upd = "UPDATE m22_user SET" & _
                          " m22_namekey=@namekey," & _
                          " m22_nameykey=@nameykey" & _
                          " WHERE m22_code=@code"
                SQL_Cmd2 = New SqlCommand(SQL_Upd, SQL_Con2)
                SQL_Cmd2.Parameters.AddWithValue("@namekey", CnvSrchKeyL(SQL_DR.GetSqlString(1).Value, 58))
                SQL_Cmd2.Parameters.AddWithValue("@nameykey", CnvSrchKeyL(SQL_DR.GetSqlString(2).Value, 58))
                SQL_Cmd2.Parameters.AddWithValue("@code", SQL_DR.GetSqlString(0).Value)
                SQL_Cmd2.ExecuteNonQuery()
                SQL_Cmd2.Dispose()
            End While
            SQL_DR.Close()
            SQL_Cmd.Dispose()

            SQL_Str = "INSERT INTO s00_version (k) VALUES ('" & SQL_Key & "')"
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

        End If

        Finally
        ' The second connection is closed in Finally so it is released even when a query in the
        ' Try throws; the exception itself still propagates to the caller.
        SQL_Con2.Close()
        SQL_Con2.Dispose()
        End Try

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m30_collection）
    '　説明：m15_media変更対応　移行処理
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/07/13
    '************************************************************************************************
    Private Sub mod_00503_mod_m30_collection(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String


        ' Copies the media code from the linked j23_book2 row (m30_j23_code = j23_code) into every
        ' m30_collection row whose copy differs.
        SQL_Str = "UPDATE m30_collection SET m30_m15_code=j23_m15_code " & _
            " FROM m30_collection JOIN j23_book2 ON m30_j23_code=j23_code" & _
            " WHERE m30_m15_code<>j23_m15_code"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub


    '************************************************************************************************
    '　機能：更新処理（m03_resource）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/23
    '************************************************************************************************
    Private Sub mod_00511_mod_m03_resource(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        ' Rows with an empty name get a placeholder built from their code, e.g. m03_code 7 becomes
        ' (CD:7), so every entry has a non-empty name.
        SQL_Str = "UPDATE m03_resource SET m03_name='(CD:' + CONVERT(VARCHAR,m03_code) + ')'" & _
                  " WHERE LEN(m03_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Then collection rows whose m30_m03_code lies outside the range of m03_resource codes are
        ' redirected to the placeholder row made by the helper.
        Call mod_005xx_mod_m30collection1(SQL_Con, _
                                          "m03_resource", _
                                          "m03_code", _
                                          "m03_name", _
                                          "m30_m03_code")

    End Sub


    '************************************************************************************************
    '　機能：更新処理（m04_receive）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/23
    '************************************************************************************************
    Private Sub mod_00512_mod_m04_receive(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        ' Same placeholder naming as for resources, here for m04_receive, followed by the range
        ' repair of m30_m04_code.
        SQL_Str = "UPDATE m04_receive SET m04_name='(CD:' + CONVERT(VARCHAR,m04_code) + ')'" & _
                  " WHERE LEN(m04_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Call mod_005xx_mod_m30collection1(SQL_Con, _
                                          "m04_receive", _
                                          "m04_code", _
                                          "m04_name", _
                                          "m30_m04_code")

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m05_location）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/23
    '************************************************************************************************
    Private Sub mod_00513_mod_m05_location(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        ' Same placeholder naming for m05_location, followed by the range repair of m30_m05_code.
        SQL_Str = "UPDATE m05_location SET m05_name='(CD:' + CONVERT(VARCHAR,m05_code) + ')'" & _
                  " WHERE LEN(m05_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Call mod_005xx_mod_m30collection1(SQL_Con, _
                                          "m05_location", _
                                          "m05_code", _
                                          "m05_name", _
                                          "m30_m05_code")

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m06_cause）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/24
    '************************************************************************************************
    Private Sub mod_00514_mod_m06_cause(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        SQL_Str = "UPDATE m06_cause SET m06_name='(CD:' + CONVERT(VARCHAR,m06_code) + ')'" & _
                  " WHERE LEN(m06_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Uses the third helper, which keeps m30_remove values from -1 upward instead of from the
        ' lowest m06_cause code.
        Call mod_005xx_mod_m30collection3(SQL_Con, _
                                          "m06_cause", _
                                          "m06_code", _
                                          "m06_name", _
                                          "m30_remove")

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m15_media）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/23
    '************************************************************************************************
    Private Sub mod_00515_mod_m15_media(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String
        Dim SQL_DR As SqlDataReader
        ' SQL_Del has slots 0 to 200, so at most 201 codes are collected for deletion in one run.
        Dim SQL_Del(200) As Integer
        Dim SQL_Cdw As Integer
        Dim SQL_cnt As Integer
        Dim SQL_Num As Integer
        Dim SQL_Dlc As Integer = 0

        ststus_msg.Text = msg
        Application.DoEvents()

        SQL_Str = "UPDATE m15_media SET m15_name='(CD:' + CONVERT(VARCHAR,m15_code) + ')'" & _
                  " WHERE LEN(m15_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' A media code of 0 in j23_book2 and in m30_collection is treated as unset and changed to
        ' 1.
        SQL_Str = "UPDATE j23_book2      SET j23_m15_code=1" & _
                  " WHERE j23_m15_code=0"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_Str = "UPDATE m30_collection SET m30_m15_code=1" & _
                  " WHERE m30_m15_code=0"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()


        '自動追加レコード削除

        SQL_Str = "SELECT m15_code," & _
                  "(SELECT COUNT(j23_m15_code) FROM j23_book2 WHERE j23_m15_code=m15_code)" & _
                  " FROM m15_media WHERE m15_name LIKE '(CD:%)'"


        ' Each media row named (CD:...) is read with the count of j23_book2 rows that use it; only
        ' unused ones are queued for deletion, including placeholders created just above.
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        While SQL_DR.Read

            SQL_Cdw = SQL_DR.GetSqlInt16(0).Value
            SQL_Num = SQL_DR.GetSqlInt32(1).Value

            If SQL_Num = 0 Then
                SQL_Del(SQL_Dlc) = SQL_Cdw
                SQL_Dlc = SQL_Dlc + 1
                ' Collection stops once SQL_Dlc passes 200, that is after slot 200 is filled, so
                ' the index never exceeds the array bound.
                If SQL_Dlc > 200 Then
                    Exit While
                End If
            End If

        End While
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' Deletes run only after the reader is closed, since the connection cannot execute them
        ' while it is open.
        For SQL_cnt = 0 To SQL_Dlc - 1

            SQL_Str = "DELETE FROM m15_media WHERE m15_code=" & SQL_Del(SQL_cnt).ToString

            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        Next


        ' Afterwards m30_m15_code values outside the remaining media code range are pointed at the
        ' placeholder media row.
        Call mod_005xx_mod_m30collection1(SQL_Con, _
                                          "m15_media", _
                                          "m15_code", _
                                          "m15_name", _
                                          "m30_m15_code")

    End Sub

    '************************************************************************************************
    '　機能：更新処理（m31_bookshelf）
    '　説明：m15_media変更対応
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2009/02/23
    '************************************************************************************************
    Private Sub mod_00516_mod_m31_bookshelf(ByRef SQL_Con As SqlConnection, _
                                 ByRef ststus_msg As Label, _
                                 ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ststus_msg.Text = msg
        Application.DoEvents()

        ' Bookshelf placeholders include the location code, e.g. location 3 and shelf 12 become
        ' (CD:3:12), matching the per-location handling in the helper called next.
        SQL_Str = "UPDATE m31_bookshelf SET m31_name='(CD:' + CONVERT(VARCHAR,m31_m05_code) +':'+ CONVERT(VARCHAR,m31_code) + ')'" & _
                  " WHERE LEN(m31_name)<1"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Call mod_005xx_mod_m30collection_m31_bookshelf(SQL_Con)


    End Sub

    ''' <summary>
    ''' Gathers every m05_location code and runs the per-location placeholder repair for each, so
    ''' bookshelf codes are checked within their own location.
    ''' </summary>
    Private Sub mod_005xx_mod_m30collection_m31_bookshelf(ByRef SQL_Con As SqlConnection)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_location() As Integer
        Dim SQL_cnt2 As Integer
        Dim SQL_cnt As Integer
        Dim SQL_lcnt As Integer

        SQL_Str = "SELECT COUNT(m05_code) FROM m05_location"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        SQL_DR.Read()
        SQL_lcnt = SQL_DR.GetSqlInt32(0).Value
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' ReDim with SQL_lcnt gives SQL_lcnt+1 slots, indices 0 to SQL_lcnt.
        ReDim SQL_location(SQL_lcnt)

        SQL_Str = "SELECT m05_code FROM m05_location"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        While SQL_DR.Read
            SQL_location(SQL_cnt) = SQL_DR.GetSqlInt16(0).Value
            ' SQL_cnt starts at 0 and stops growing at SQL_lcnt, keeping the index in bounds; with
            ' 3 locations it ends at 3 and the loop below covers 0 to 2.
            If SQL_cnt < SQL_lcnt Then
                SQL_cnt = SQL_cnt + 1
            End If
        End While
        SQL_DR.Close()
        SQL_Cmd.Dispose()
        ' With no locations the count is 0, SQL_cnt stays 0, SQL_lcnt becomes -1 and the loop does
        ' not run.
        SQL_lcnt = SQL_cnt - 1

        For SQL_cnt2 = 0 To SQL_lcnt

            ' The location code is passed as text and spliced into the SQL as a numeric literal.
            Call mod_005xx_mod_m30collection2(SQL_Con, _
                                  "m31_bookshelf", _
                                  "m31_code", _
                                  "m31_name", _
                                  "m31_m05_code", _
                                  SQL_location(SQL_cnt2).ToString, _
                                  "m30_m31_code", _
                                  "m30_m05_code")
        Next
    End Sub

    ''' <summary>
    ''' Runs one T-SQL batch for master table dbw with code column cdw and name column nmw, then
    ''' repairs m30_collection column cdw2. The table and column names are spliced into the text as
    ''' given.
    ''' </summary>
    Private Sub mod_005xx_mod_m30collection1(ByRef SQL_Con As SqlConnection, _
                                            ByVal dbw As String, _
                                            ByVal cdw As String, _
                                            ByVal nmw As String, _
                                            ByVal cdw2 As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ' The lowest code already named 未入力 is reused; if there is none (ISNULL yields -1), a new
        ' row gets MAX+1, or 0 when the table is empty. @code_w1 and @code_w2 then bound the valid
        ' range.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbNewLine & _
                  "DECLARE @code_w1 SMALLINT" & vbNewLine & _
                  "DECLARE @code_w2 SMALLINT" & vbNewLine & _
                  "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & nmw & "='未入力'),-1)" & vbNewLine & _
                  "IF @code_w < 0" & vbNewLine & _
                  "BEGIN" & vbNewLine & _
                      "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & "),-1) + 1" & vbNewLine & _
                      "INSERT INTO " & dbw & " (" & cdw & "," & nmw & ")VALUES(@code_w,'未入力')" & vbNewLine & _
                  "END" & vbNewLine & _
                  "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & vbNewLine & _
                  "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE " & cdw2 & "<@code_w1 OR @code_w2<" & cdw2

        ' Example: codes 1 to 5 with no placeholder insert code 6; the range becomes 1 to 6 and
        ' collection values such as 0 or 9 are set to 6. Codes inside the range with no matching
        ' master row are left unchanged.
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Same approach as the first helper, scoped to one parent value: the placeholder is looked up
    ''' and created only among rows whose cd2w equals vl2w, its name carries that value, and only
    ''' collection rows whose cd2w2 equals vl2w are redirected.
    ''' </summary>
    Private Sub mod_005xx_mod_m30collection2(ByRef SQL_Con As SqlConnection, _
                                            ByVal dbw As String, _
                                            ByVal cdw As String, _
                                            ByVal nmw As String, _
                                            ByVal cd2w As String, _
                                            ByVal vl2w As String, _
                                            ByVal cdw2 As String, _
                                            ByVal cd2w2 As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ' Example for location 3 with shelves 1 to 4 and no placeholder: shelf 5 named 未入力：3 is
        ' inserted under location 3, and collection rows at location 3 with shelf 0 or 8 are set
        ' to 5. A location with no shelves gets shelf 0.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbNewLine & _
                  "DECLARE @code_w1 SMALLINT" & vbNewLine & _
                  "DECLARE @code_w2 SMALLINT" & vbNewLine & _
                  "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & " AND " & nmw & "='未入力：" & vl2w & "'),-1)" & vbNewLine & _
                  "IF @code_w < 0" & vbNewLine & _
                  "BEGIN" & vbNewLine & _
                      "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & "),-1) + 1" & vbNewLine & _
                      "INSERT INTO " & dbw & " (" & cd2w & "," & cdw & "," & nmw & ")VALUES(" & vl2w & ",@code_w,'未入力：" & vl2w & "')" & vbNewLine & _
                  "END" & vbNewLine & _
                  "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & " WHERE " & cd2w & "=" & vl2w & vbNewLine & _
                  "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE (" & cd2w2 & "=" & vl2w & ") AND (" & cdw2 & "<@code_w1 OR @code_w2<" & cdw2 & ")"

        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Variant of the first helper whose lower bound is fixed at -1 instead of the table's lowest
    ''' code: collection values from -1 up to the highest code are kept, and only values below -1 or
    ''' above the maximum are redirected.
    ''' </summary>
    Private Sub mod_005xx_mod_m30collection3(ByRef SQL_Con As SqlConnection, _
                                            ByVal dbw As String, _
                                            ByVal cdw As String, _
                                            ByVal nmw As String, _
                                            ByVal cdw2 As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String

        ' Example: cause codes 1 to 4 plus a new placeholder 5 leave m30_remove values -1, 0 and 3
        ' as they are, and change -2 or 7 to 5.
        SQL_Str = "DECLARE @code_w  SMALLINT" & vbNewLine & _
                  "DECLARE @code_w1 SMALLINT" & vbNewLine & _
                  "DECLARE @code_w2 SMALLINT" & vbNewLine & _
                  "SELECT @code_w = ISNULL((SELECT MIN(" & cdw & ") FROM " & dbw & " WHERE " & nmw & "='未入力'),-1)" & vbNewLine & _
                  "IF @code_w < 0" & vbNewLine & _
                  "BEGIN" & vbNewLine & _
                      "SELECT @code_w = ISNULL((SELECT MAX(" & cdw & ") FROM " & dbw & "),-1) + 1" & vbNewLine & _
                      "INSERT INTO " & dbw & " (" & cdw & "," & nmw & ")VALUES(@code_w,'未入力')" & vbNewLine & _
                  "END" & vbNewLine & _
                  "SELECT @code_w1 = MIN(" & cdw & ") , @code_w2 = MAX(" & cdw & ") FROM " & dbw & vbNewLine & _
                  "UPDATE m30_collection SET " & cdw2 & " = @code_w WHERE " & cdw2 & "<-1 OR @code_w2<" & cdw2

        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    '************************************************************************************************
    '　機能：更新処理（m13_library）
    '　説明：m13_m39_code追加
    '------------------------------------------------------------------------------------------------
    '　変更來歴
    '　YYYY/MM/DD  機能  変更概要
    '　2010/12/07
    '************************************************************************************************
    Private Sub mod_00517_mod_m13_library_m13_m39_code(ByRef SQL_Con As SqlConnection, _
                                   ByRef ststus_msg As Label, _
                                   ByVal msg As String)

        Dim SQL_Cmd As SqlCommand
        Dim SQL_DR As SqlDataReader
        Dim SQL_Str As String
        Dim SQL_fc As Integer
        Dim SQL_m39_code As Int16
        Dim SQL_m39_code_wk As Integer = 0

        ststus_msg.Text = msg
        Application.DoEvents()


        ' COUNT and MIN come back as a single row even for an empty table, so Read succeeds; MIN
        ' is read only when exactly one row exists, since it is NULL when there are none.
        SQL_Str = "SELECT COUNT(m39_code),MIN(m39_code) FROM m39_askmarc"
        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_DR = SQL_Cmd.ExecuteReader()
        If SQL_DR.Read Then
            SQL_fc = SQL_DR.GetSqlInt32(0).Value
            If SQL_fc = 1 Then
                SQL_m39_code = SQL_DR.GetSqlInt16(1).Value
                SQL_m39_code_wk = SQL_m39_code
            End If
        End If
        SQL_DR.Close()
        SQL_Cmd.Dispose()

        ' Only when m39_askmarc holds exactly one entry with a positive code is that code written
        ' to m13_m39_code of every m13_library row; with zero or several entries nothing changes.
        If SQL_m39_code_wk > 0 Then

            SQL_Str = "UPDATE m13_library SET m13_m39_code=" & SQL_m39_code_wk.ToString
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

        End If


    End Sub
End Module
