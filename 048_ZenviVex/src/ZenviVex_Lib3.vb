' Coordinates data synchronisation against a SQL Server database. It reads the server name from a
' config file beside the executable, builds the connection string every other method uses, and
' loads network and library settings into shared globals. A 'DbSyncGo' row in s00_version works as
' a shared marker: DbSyncWaitOn takes it, or takes it over once it is more than half an hour old,
' and DbSyncWaitOff releases it. Get_Control_Flag decides which tables take part. CheckModDbSync
' and CheckNewDbSync then report the first pending piece of work, either rows with a set sync flag
' or a queued 'Sync_' key, while the ResetNewDbSync and SyncOn routines clear those keys or flag
' whole tables. GetServerName and SetDbConnectionString must run first, because every database
' method opens a fresh connection from DB_Sql_Cons.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text

Module ZenviVex_Lib3
    Public d01_code_block As String
    Public m05_code_block As String
    Public m30_code_block As String
    Public m31_code_block As String
    Public j23_code_block As String

    Public d01_data_block As String
    Public m05_data_block As String
    Public m30_data_block As String
    Public m30_data_block_1 As String
    Public m31_data_block As String

    Public db_d01_codes() As Long
    Public db_m05_codes() As Integer
    Public db_m30_codes() As String

    Public db_m31_codes_m05() As Integer
    Public db_m31_codes_m31() As Integer
    Public db_j23_codes() As Integer

    ''' <summary>
    ''' SyncBolckSize works out to 1,048,576 bytes (1024 * 1024 * 1).
    ''' </summary>
    Public SyncBolckSize As Integer = 1024 * 1024 * 1
    Public SyncCount_d01_code As Integer = 20000
    Public SyncCount_m05_code As Integer = 20000
    Public SyncCount_j23_code As Integer = 20000
    Public SyncCount_m30_code As Integer = 20000
    Public SyncCount_m31_code As Integer = 20000
    Public SyncCount_d01_data As Integer = 2000
    Public SyncCount_m05_data As Integer = 2000
    Public SyncCount_j23_data As Integer = 2000
    Public SyncCount_m30_data As Integer = 2000
    Public SyncCount_m31_data As Integer = 2000

    Public db_d01_codes_n As Integer = 0
    Public db_m05_codes_n As Integer = 0
    Public db_m30_codes_n As Integer = 0
    Public db_m31_codes_n As Integer = 0
    Public db_j23_codes_n As Integer = 0
    Public db_m31_code_shift As Integer = 1000

    Public db_m05_m31_cast_str As String = ""
    Public db_del_m05_m31_cast_str As String = ""

    Public TimeDBSync_d01 As Integer = 15000 '(s)
    Public TimeDBSync_m05 As Integer = 15000 '(s)
    Public TimeDBSync_m30 As Integer = 15000 '(s)
    Public TimeDBSync_m31 As Integer = 15000 '(s)

    '----------------------------------
    '	Initial
    '----------------------------------
    Dim Config_Jbox_FileName As String = "JBOXLogin.conf"

    ''' <summary>
    ''' Filled by GetServerName from the config file; while it is empty, both GetServerName and
    ''' SetDbConnectionString return False.
    ''' </summary>
    Public DB_Server As String = ""
    ''' <summary>
    ''' Keeps this default unless the config file has a &lt;DbIdName&gt; line.
    ''' </summary>
    Public DB_Name As String = "jboxv2"
    Public Cl_NAME As String = ""
    Public Cl_IP As String = ""

    ''' <summary>
    ''' Built by SetDbConnectionString; each database method in this module opens its own
    ''' SqlConnection from it, so it must be set before any of them runs.
    ''' </summary>
    Public DB_Sql_Cons As String = ""

    '--------------------------------------------
    ' DB SYNC Wait ON/OFF
    '--------------------------------------------
    Public Function DbSyncWaitOn() As Boolean

        Dim flg As Boolean = False

        Dim Timer As Integer

        ' Starts at 900, below the 1800-second limit, so if the age query returns no row the
        ' marker counts as still held and the call returns False.
        Timer = 900
        Dim con As SqlConnection = Nothing
        Try

            '------------------------------------
            ' Connection
            '------------------------------------
            con = New SqlConnection(DB_Sql_Cons)
            Dim com As SqlCommand
            Dim rdr As SqlDataReader

            Dim Sql As String

            con.Open()

            '--------------------------------------------------
            'DB Sync in Action ??
            '--------------------------------------------------
            Sql = "SELECT s00_updtime FROM s00_version WHERE k='DbSyncGo'"
            com = New SqlCommand(Sql, con)
            rdr = com.ExecuteReader()


            ' A present 'DbSyncGo' row means the sync is already claimed; its timestamp decides
            ' whether that claim has gone stale.
            If rdr.Read() Then
                '---------------------------------------------------
                'その間隔
                '---------------------------------------------------
                rdr.Close()
                com.Dispose()
                ' The age in seconds is worked out on the server, since both the stored time and
                ' getDate() come from the database.
                Sql = "SELECT DATEDIFF( second  , s00_updtime , getDate() ) FROM s00_version WHERE k='DbSyncGo'"
                com = New SqlCommand(Sql, con)
                rdr = com.ExecuteReader()
                If rdr.Read() Then
                    Timer = rdr.GetSqlInt32(0).Value
                End If
                rdr.Close()
                com.Dispose()

                '----0.5     hour
                If Timer > 1800 Then
                    Sql = "UPDATE s00_version SET s00_updtime=getDate() WHERE k='DbSyncGo'"
                    com = New SqlCommand(Sql, con)
                    com.ExecuteNonQuery()
                    com.Dispose()
                    flg = True
                End If

            Else
                rdr.Close()
                com.Dispose()
                ' No marker yet: inserting one claims the sync for this caller; if the insert
                ' throws, the Catch leaves flg False.
                Sql = "INSERT INTO s00_version (k)VALUES('DbSyncGo')"
                com = New SqlCommand(Sql, con)
                com.ExecuteNonQuery()
                com.Dispose()
                flg = True
            End If

            con.Close()


        Catch ex As Exception
        Finally
            ' Runs on every path, including after an exception; the Close above covers the normal
            ' path.
            If con IsNot Nothing Then con.Close()
        End Try
        ' Any exception before flg is set, such as a failed connection, yields False, so callers
        ' see a database error the same as a busy sync.
        Return (flg)
    End Function
    ''' <summary>
    ''' Deleting the marker lets the next DbSyncWaitOn find no row and claim at once instead of
    ''' waiting out the half hour. Errors are swallowed, which leaves the marker in place.
    ''' </summary>
    Public Sub DbSyncWaitOff()

        Try

            '------------------------------------
            ' Connection
            '------------------------------------
            Dim con As New SqlConnection(DB_Sql_Cons)
            Dim com As SqlCommand
            Dim Sql As String

            con.Open()

            '--------------------------------------------------
            ' DB Sync in Action
            '--------------------------------------------------
            Sql = "DELETE FROM s00_version WHERE k='DbSyncGo'"
            com = New SqlCommand(Sql, con)
            com.ExecuteNonQuery()
            com.Dispose()
            con.Close()

        Catch ex As Exception
        End Try
    End Sub

    '----------------------------------
    '	Initial
    '	1.Host Name
    '	2.Ip address
    '	3.Db Server name
    '	4.Db Server Connection String 
    '	5.Jbox id 
    '----------------------------------
    Public Function GetServerName() As Boolean

        ' The config file is optional; when it is absent, DB_Server keeps its earlier value, which
        ' starts empty.
        If File.Exists(Application.StartupPath & "\" & Config_Jbox_FileName) Then

            '---------------------------------------
            'Server
            '---------------------------------------
            Dim oReader As StreamReader = File.OpenText(Application.StartupPath & "\" & Config_Jbox_FileName)
            Dim lineText As String

            Do While oReader.Peek() >= 0
                lineText = oReader.ReadLine

                ' Lines of 12 characters or fewer are skipped; the test runs before Trim, so
                ' leading spaces count toward the length.
                If lineText.Length > 12 Then
                    lineText = lineText.Trim
                    ' Only an opening tag at the start of the trimmed line matches; both tags are
                    ' then removed, so "<DBServer>host1</DBServer>" yields "host1". A later
                    ' matching line overwrites an earlier one.
                    If Mid(lineText, 1, 10) = "<DBServer>" Then
                        DB_Server = lineText.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    End If

                    If Mid(lineText, 1, 10) = "<DbIdName>" Then
                        DB_Name = lineText.Replace("<DbIdName>", "").Replace("</DbIdName>", "")
                    End If
                End If

            Loop

            oReader.Close()

        End If

        ' The machine name is stored URL-encoded as UTF-8, and that encoded form is what the
        ' address lookup receives.
        Cl_NAME = System.Web.HttpUtility.UrlEncode(System.Environment.MachineName, System.Text.Encoding.UTF8)

        Try
            Cl_IP = ZenviVex_FW2.DnsGetHostByNameAddressList(Cl_NAME)(0).ToString()
        Catch ex As Exception
            Cl_IP = "0.0.0.0"
        End Try

        ' Success depends only on a server name having been found; the client name and address
        ' never make this fail.
        If DB_Server.Length > 0 Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Needs GetServerName to have filled DB_Server; the user, the database and the 5-second
    ''' connection timeout are fixed in the string, and only the server varies.
    ''' </summary>
    Public Function SetDbConnectionString() As Boolean
        Dim str As String

        If DB_Server.Length = 0 Then
            Return (False)
        End If

        str = "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & DB_Server & ";Trusted_Connection=no;database=jboxv2;connection timeout=5"
        DB_Sql_Cons = str

        Return (True)

    End Function

    '-------------------------------
    ' NET Parameter 
    '-------------------------------
    Public Function GetNetParameter() As Boolean

        ' Loads the first row of m57_uri into the NET_ settings and the first row of m13_library
        ' into db_m13_code and db_m13_password; any failure returns False.
        Try

            '------------------------------------
            ' Connection
            '------------------------------------
            Dim con As New SqlConnection(DB_Sql_Cons)
            Dim com As SqlCommand
            Dim rdr As SqlDataReader

            Dim Sql As String

            con.Open()

            ' The inner Try closes the connection before returning False; the outer one covers a
            ' failed Open.
            Try

                Sql = "SELECT m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_proxy_id,m57_proxy_pw,m57_Protocol FROM m57_uri"
                com = New SqlCommand(Sql, con)
                rdr = com.ExecuteReader()

                ' With no row in m57_uri, the NET_ values keep what they held before; a NULL
                ' column makes .Value throw, which ends in False.
                If rdr.Read() Then
                    NET_marcUri = rdr.GetSqlString(0).Value
                    NET_syncUri = rdr.GetSqlString(1).Value
                    ' This address comes from a constant, not from the table.
                    NET_libsearchUri = "http://bookportal.example/check.html"
                    NET_syncFlg = rdr.GetSqlInt16(2).Value
                    NET_proxyAddr = rdr.GetSqlString(3).Value
                    NET_proxyPort = rdr.GetSqlString(4).Value
                    NET_proxyId = rdr.GetSqlString(5).Value
                    NET_proxyPw = rdr.GetSqlString(6).Value
                    NET_Protocol = rdr.GetSqlString(7).Value

                    ' Four listed sync addresses are all rewritten to the same single address; any
                    ' other value read from the table is kept unchanged.
                    If NET_syncUri = "http://d.bookportal.example/dbsync2/dbsync2.php" Then
                        NET_syncUri = "http://d.bookportal.example/dbsync4/dbsync4.php"
                    End If

                    If NET_syncUri = "http://d.bookportal.example/dbsync3/dbsync3.php" Then
                        NET_syncUri = "http://d.bookportal.example/dbsync4/dbsync4.php"
                    End If

                    If NET_syncUri = "http://bookportal.example/dbsync2/dbsync2.php" Then
                        NET_syncUri = "http://d.bookportal.example/dbsync4/dbsync4.php"
                    End If

                    If NET_syncUri = "http://bookportal.example/dbsync3/dbsync3.php" Then
                        NET_syncUri = "http://d.bookportal.example/dbsync4/dbsync4.php"
                    End If

                End If

                rdr.Close()
                com.Dispose()


                Sql = "SELECT m13_code,m13_password FROM m13_library"
                com = New SqlCommand(Sql, con)
                rdr = com.ExecuteReader()

                ' Same rules as above: no row leaves the previous values, and a NULL makes the
                ' whole call return False.
                If rdr.Read() Then
                    db_m13_code = rdr.GetSqlString(0).Value
                    db_m13_password = rdr.GetSqlString(1).Value
                End If

                ' With vars.test_on2 set, the library code and password read from the table are
                ' replaced by fixed test values.
                If vars.test_on2 Then
                    db_m13_code = "0123456789"
                    db_m13_password = "YOUR_TEST_PASSWORD"
                End If

                rdr.Close()
                com.Dispose()

            Catch ex As Exception
                con.Close()
                Return (False)
            End Try
            con.Close()

        Catch ex As Exception
            Return (False)
        End Try
        Return (True)
    End Function

    ''' <summary>
    ''' Both start off; Get_Control_Flag only turns them on, apart from forcing d01 off when m30 is
    ''' off.
    ''' </summary>
    Public SyncFlag_d01 As Boolean = False
    Public SyncFlag_m30 As Boolean = False
    ''' <summary>
    ''' The path is fixed once, when the module is first used, from the application's startup
    ''' folder.
    ''' </summary>
    Public ConfigFileNameLunch As String = Application.StartupPath & "\JBOXLunch.conf"
    ''' <summary>
    ''' Reads tab-separated key/value lines from the launch config. Either "Sync_m30" or "Sync_d01"
    ''' with the value "On" turns both flags on. Lines without exactly one tab, other keys, and
    ''' values other than "On" are ignored. A missing or unreadable file is skipped silently,
    ''' leaving the flags as they were.
    ''' </summary>
    Public Sub Get_Control_Flag()

        Try


            Dim reader As StreamReader = File.OpenText(ConfigFileNameLunch)
            Dim lineText As String
            Dim bfr() As String

            Do While reader.Peek() >= 0

                lineText = reader.ReadLine()
                bfr = Split(lineText, vbTab)
                If bfr.Length = 2 Then

                    Select Case bfr(0)

                        Case "Sync_m30"
                            If bfr(1) = "On" Then
                                SyncFlag_m30 = True
                                SyncFlag_d01 = True
                            End If

                        Case "Sync_d01"
                            If bfr(1) = "On" Then
                                SyncFlag_m30 = True
                                SyncFlag_d01 = True
                            End If

                    End Select
                End If
            Loop

            reader.Close()

        Catch ex As Exception
        End Try

        ' Keeps the rule that d01 sync never runs without m30 sync; the cases above always set
        ' both together, so this only matters if the flags were changed elsewhere.
        If SyncFlag_m30 = False Then
            SyncFlag_d01 = False
        End If

    End Sub


    ''' <summary>
    ''' Returns the name of the first table with rows waiting to sync, checking m05, m31, m30 and
    ''' d01 in that order. It returns an empty string when none has any, when both flags are off, or
    ''' when a query fails before a hit.
    ''' </summary>
    Public Function CheckModDbSync() As String

        Dim con As SqlConnection
        Dim com As SqlCommand
        Dim rdr As SqlDataReader

        Dim Sql As String
        Dim n As Integer

        Dim flag As String = ""

        Try

            '------------------------------------
            ' Connection
            '------------------------------------

            con = New SqlConnection(DB_Sql_Cons)

            con.Open()
            Try

                '---------------------------------------------------
                ' SyncFlag ON Record Cound 
                '---------------------------------------------------
                If SyncFlag_m30 And n = 0 Then

                    Sql = "SELECT COUNT(m05_syncflg) FROM m05_location   WHERE m05_syncflg>0 AND m05_valid=0"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        flag = "m05"
                    End If

                End If

                If SyncFlag_m30 And n = 0 Then

                    ' Unlike the other counts, this one has no validity filter: every m31 row with
                    ' a positive flag counts.
                    Sql = "SELECT COUNT(m31_syncflg) FROM m31_bookshelf  WHERE m31_syncflg>0                "
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        flag = "m31"
                    End If

                End If


                If SyncFlag_m30 And n = 0 Then
                    Sql = "SELECT COUNT(m30_syncflg) FROM m30_collection WHERE m30_syncflg>0 AND m30_valid=0"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        flag = "m30"
                    End If

                End If

                ' d01 is gated by its own flag, which Get_Control_Flag only leaves on when m30 is
                ' also on.
                If SyncFlag_d01 And n = 0 Then

                    Sql = "SELECT COUNT(d01_syncflg) FROM d01_lend       WHERE d01_syncflg>0 AND d01_valid=0"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        flag = "d01"
                    End If

                End If
            Catch ex As Exception
                con.Close()
                ' An error part way through returns the flag found so far, which is empty, because
                ' any hit stops further queries.
                Return (flag)
            End Try


            con.Close()


        Catch ex As Exception
            '--------------------------------
            'Stage 1='m20
            'Mod Db Syns Command Set Mode
            '--------------------------------
            Return (flag)
        End Try

        Return (flag)

    End Function

    ''' <summary>
    ''' Returns a code for the first pending job. Codes 1 to 8 mean a queued 'Sync_' key in
    ''' s00_version: for each of m05, m31, m30 and d01, the 'c' key comes before the 'd' key. Codes
    ''' 11, 13, 15 and 17 mean the del_ table for m05, m31, m30 or d01 has rows, and 0 means nothing
    ''' is pending or an error occurred.
    ''' </summary>
    Public Function CheckNewDbSync() As Integer

        Dim con As SqlConnection
        Dim com As SqlCommand
        Dim rdr As SqlDataReader
        Dim Sql As String
        Dim n As Integer
        Dim rtn As Integer = 0
        ' wn records which del_ table is being counted, so the Catch knows which table to create;
        ' it stays 0 during the s00_version checks.
        Dim wn As Integer = 0
        Try

            '------------------------------------
            ' Connection
            '------------------------------------
            con = New SqlConnection(DB_Sql_Cons)

            con.Open()

            Try

                '----------------
                ' m05 origin entry
                '----------------
                If SyncFlag_m30 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m05c'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 1
                    End If

                End If

                If SyncFlag_m30 And rtn = 0 Then

                    '-----------------------
                    'm05 Delete
                    '-----------------------
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m05d'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 2
                    End If

                End If


                '-----------------------
                'Stage 2
                'm31  move m05 cast
                '-----------------------
                If SyncFlag_m30 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m31c'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 3
                    End If

                End If

                '-----------------------
                'Stage 2
                'm31  move m05 cast
                '-----------------------
                If SyncFlag_m30 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m31d'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 4
                    End If

                End If

                '-----------------------------------------
                'Stage 3   m30 c move from m30ori
                '-----------------------------------------
                If SyncFlag_m30 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m30c'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 5
                    End If

                End If

                '-----------------------
                'm30  Delete
                '-----------------------
                If SyncFlag_m30 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m30d'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 6
                    End If

                End If

                '-----------------------------------
                'Stage 3 
                'd01 entry
                '------------------------------------
                If SyncFlag_d01 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_d01c'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()


                    If n > 0 Then
                        rtn = 7
                    End If

                End If

                '-------------------------------------------------
                'd01 Delete
                '--------------------------------------------------
                If SyncFlag_d01 And rtn = 0 Then

                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_d01d'"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 8
                    End If

                End If

                '-------------------------------------
                'Delete m05 Table
                '---------------------------------------
                If SyncFlag_m30 And rtn = 0 Then
                    ' From here the queries read del_ tables that may not exist yet; wn is set
                    ' before each query so the Catch can create the one whose query failed.
                    wn = 11
                    'Exists ?
                    Sql = "SELECT COUNT(*) FROM del_m05_location  "
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 11
                    End If

                End If
                '-------------------------------------
                'Delete m31 Table
                '---------------------------------------
                If SyncFlag_m30 And rtn = 0 Then
                    wn = 13
                    'Exists ?
                    Sql = "SELECT COUNT(*) FROM del_m31_bookshelf "
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 13
                    End If

                End If
                '-------------------------------------
                'Delete m30 Table
                '---------------------------------------
                If SyncFlag_m30 And rtn = 0 Then
                    wn = 15
                    'Exists ?
                    Sql = "SELECT COUNT(*) FROM del_m30_collection"
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 15
                    End If

                End If

                If SyncFlag_d01 And rtn = 0 Then
                    wn = 17
                    Sql = "SELECT COUNT(*) FROM del_d01_lend      "
                    com = New SqlCommand(Sql, con)
                    rdr = com.ExecuteReader()
                    rdr.Read()
                    n = rdr.GetSqlInt32(0).Value
                    rdr.Close()
                    com.Dispose()

                    If n > 0 Then
                        rtn = 17
                    End If

                End If

            Catch ex As Exception
                ' When a del_ count fails, for example because the table is missing, that table is
                ' created with its primary key and 0 is returned. The next call then counts the
                ' new, empty table and moves on. Errors during creation are ignored.
                Try

                    ' wn is 0 when the failure came from an s00_version query, so nothing is
                    ' created in that case.
                    Select Case wn

                        Case 11
                            ' Both statements go to the server as one batch separated by a line
                            ' break; the primary key allows one row per deleted code.
                            Sql = "CREATE TABLE del_m05_location   (del_m05_code     SMALLINT    NOT NULL DEFAULT 0" + _
                                  " )" + vbCrLf + _
                                  "ALTER  TABLE del_m05_location ADD CONSTRAINT I_del_m05_location_P PRIMARY KEY ( del_m05_code" + " )"
                            com = New SqlCommand(Sql, con)
                            com.ExecuteNonQuery()
                            com.Dispose()

                        Case 13
                            Sql = "CREATE TABLE del_m31_bookshelf  (del_m31_m05_code SMALLINT    NOT NULL DEFAULT 0" + _
                                  ",del_m31_code     SMALLINT    NOT NULL DEFAULT 0" + _
                                  " )" + vbCrLf + _
                                  "ALTER  TABLE del_m31_bookshelf ADD CONSTRAINT I_del_m31_bookshelf_P PRIMARY KEY ( del_m31_m05_code,del_m31_code" + " )"
                            com = New SqlCommand(Sql, con)
                            com.ExecuteNonQuery()
                            com.Dispose()

                        Case 15
                            ' Column types differ per table: SMALLINT for m05 and both m31
                            ' columns, VARCHAR(13) here, and BIGINT for d01.
                            Sql = "CREATE TABLE del_m30_collection (del_m30_code     VARCHAR(13) NOT NULL DEFAULT ''" + _
                                  ")" + vbCrLf + _
                                  "ALTER  TABLE del_m30_collection ADD CONSTRAINT I_del_m30_collection_P PRIMARY KEY ( del_m30_code" + " )"
                            com = New SqlCommand(Sql, con)
                            com.ExecuteNonQuery()
                            com.Dispose()

                        Case 17
                            Sql = "CREATE TABLE del_d01_lend       (del_d01_code     BIGINT      NOT NULL DEFAULT 0" + _
                                  " )" + vbCrLf + _
                                  "ALTER  TABLE del_d01_lend ADD CONSTRAINT I_del_d01_lend_P PRIMARY KEY ( del_d01_code" + " )"
                            com = New SqlCommand(Sql, con)
                            com.ExecuteNonQuery()
                            com.Dispose()

                    End Select

                Catch ex2 As Exception

                End Try
                con.Close()
                ' Returns 0 even after creating a table, so the current call reports no work.
                Return (0)
            End Try

            con.Close()


        Catch ex As Exception
            '--------------------------------
            'Stage 2
            'Mod Db Syns Command Set Mode
            '--------------------------------
            Return (0)
        End Try

        Return (rtn)

    End Function

    '-------------------------------------------------
    ' Sync Flag Off 
    ' Stage 2 Server Job Quene Recorde only
    '-------------------------------------------------
    Public Sub ResetNewDbSync_xxx(ByVal md2 As String)

        ' Deletes every s00_version row whose key is "Sync_" followed by md2; for example, md2
        ' "m30d" removes 'Sync_m30d'. The key is passed as a parameter. Errors, including a failed
        ' connection, are ignored.
        Try
            Dim con As New SqlConnection(DB_Sql_Cons)
            Dim com As SqlCommand
            Dim Sql As String

            con.Open()

            Sql = "DELETE FROM s00_version WHERE k=@k"

            com = New SqlCommand(Sql, con)
            com.Parameters.AddWithValue("@k", "Sync_" & md2)
            com.ExecuteNonQuery()
            com.Dispose()

            con.Close()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' md 1 clears the 'c' key, 2 the 'd' key and 3 the 'x' key for m05, and any other value does
    ''' nothing. CheckNewDbSync's codes 1 and 2 match md here, but its codes for the other tables
    ''' must be turned into 1 or 2 before calling their Reset routines.
    ''' </summary>
    Public Sub ResetNewDbSync_m05(ByVal md As Integer)
        If md = 1 Then
            ResetNewDbSync_xxx("m05c")
        End If
        If md = 2 Then
            ResetNewDbSync_xxx("m05d")
        End If
        If md = 3 Then
            ResetNewDbSync_xxx("m05x")
        End If
    End Sub
    ''' <summary>
    ''' Same mapping for m31: 1 clears 'Sync_m31c', 2 'Sync_m31d', 3 'Sync_m31x'.
    ''' </summary>
    Public Sub ResetNewDbSync_m31(ByVal md As Integer)
        If md = 1 Then
            ResetNewDbSync_xxx("m31c")
        End If
        If md = 2 Then
            ResetNewDbSync_xxx("m31d")
        End If
        If md = 3 Then
            ResetNewDbSync_xxx("m31x")
        End If
    End Sub
    ''' <summary>
    ''' Same mapping for m30: 1 clears 'Sync_m30c', 2 'Sync_m30d', 3 'Sync_m30x'.
    ''' </summary>
    Public Sub ResetNewDbSync_m30(ByVal md As Integer)
        If md = 1 Then
            ResetNewDbSync_xxx("m30c")
        End If
        If md = 2 Then
            ResetNewDbSync_xxx("m30d")
        End If
        If md = 3 Then
            ResetNewDbSync_xxx("m30x")
        End If
    End Sub
    ''' <summary>
    ''' Same mapping for d01: 1 clears 'Sync_d01c', 2 'Sync_d01d', 3 'Sync_d01x'.
    ''' </summary>
    Public Sub ResetNewDbSync_d01(ByVal md As Integer)
        If md = 1 Then
            ResetNewDbSync_xxx("d01c")
        End If
        If md = 2 Then
            ResetNewDbSync_xxx("d01d")
        End If
        If md = 3 Then
            ResetNewDbSync_xxx("d01x")
        End If
    End Sub

    ''' <summary>
    ''' Inserts 1100 lending rows with codes 2001 to 3100 and d01_valid 0. The inserts run without a
    ''' transaction, so an error such as a duplicate key stops the loop and reaches the caller,
    ''' keeping the rows already inserted.
    ''' </summary>
    Public Sub MakeDummy()
        '----------------------------------------------------
        'Insert dummy d01 records
        '-----------------------------------------
        Dim con As New SqlConnection(DB_Sql_Cons)
        Dim com As SqlCommand
        Dim Sql As String
        Dim d01_code As Long

        Dim md01_code As Long = 2001
        Dim md23_code As Long = 3101

        con.Open()

        For d01_code = 2001 To 3100

            ' Each text column is built by appending the code to a fixed prefix; for code 2001 the
            ' three values are '2002001', '20082001' and 'NN198900497600002001'.
            Sql = "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_valid)VALUES(" + _
                   d01_code.ToString + _
                   ",'200" + d01_code.ToString + _
                   "','2008" + d01_code.ToString + _
                   "','NN19890049760000" + d01_code.ToString + _
                   "',0)"


            com = New SqlCommand(Sql, con)
            com.ExecuteNonQuery()
            com.Dispose()

        Next
        con.Close()
    End Sub


    ''' <summary>
    ''' Flags every m05_location row, so CheckModDbSync reports "m05" while m30 sync is on and valid
    ''' rows exist. Open sits outside the Try, so a connection failure reaches the caller just as an
    ''' update error does, and the Finally closes the connection once it is open.
    ''' </summary>
    Public Sub SyncOn_m05_FlagSet()
        Dim Sql As String
        Dim con As SqlConnection = Nothing
        Dim com As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        con = New SqlConnection(DB_Sql_Cons)
        con.Open()
        Try


        '-----------------------------------------------
        ' Sync Flag On command
        '=> for all record set flag
        '-----------------------------------------------
        Sql = "UPDATE m05_location SET m05_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Finally
            con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Flags every row in m30_collection and four related tables in five separate statements, with
    ''' no transaction. A failure part way leaves the earlier tables flagged and passes the
    ''' exception to the caller.
    ''' </summary>
    Public Sub SyncOn_m30_FlagSet()

        Dim Sql As String
        Dim con As SqlConnection = Nothing
        Dim com As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        con = New SqlConnection(DB_Sql_Cons)
        con.Open()
        Try


        '-----------------------------------------------
        ' Sync Flag On command
        '=> for all record set flag
        '-----------------------------------------------
        Sql = "UPDATE m30_collection SET m30_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Sql = "UPDATE j23_book1      SET j23_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Sql = "UPDATE m20_keyword    SET m20_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()


        Sql = "UPDATE m24_bookwriter SET m24_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Sql = "UPDATE m27_item       SET m27_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()


        Finally
            con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Flags every m31_bookshelf row; CheckModDbSync reports these as "m31" once no valid m05 rows
    ''' are pending.
    ''' </summary>
    Public Sub SyncOn_m31_FlagSet()

        Dim Sql As String
        Dim con As SqlConnection = Nothing
        Dim com As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        con = New SqlConnection(DB_Sql_Cons)
        con.Open()
        Try


        '-----------------------------------------------
        ' Sync Flag On command
        '=> for all record set flag
        '-----------------------------------------------
        Sql = "UPDATE m31_bookshelf SET m31_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Finally
            con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Flags every d01_lend row; CheckModDbSync counts only valid ones, and only when SyncFlag_d01
    ''' is on and no m05, m31 or m30 rows are pending.
    ''' </summary>
    Public Sub SyncOn_d01_FlagSet()

        Dim Sql As String
        Dim con As SqlConnection = Nothing
        Dim com As SqlCommand = Nothing
        Dim rdr As SqlDataReader = Nothing
        con = New SqlConnection(DB_Sql_Cons)
        con.Open()
        Try


        '-----------------------------------------------
        ' Sync Flag On command
        '=> for all record set flag
        '-----------------------------------------------
        Sql = "UPDATE d01_lend SET d01_syncflg=1"
        com = New SqlCommand(Sql, con)
        com.ExecuteNonQuery()
        com.Dispose()

        Finally
            con.Close()
        End Try

    End Sub

End Module
