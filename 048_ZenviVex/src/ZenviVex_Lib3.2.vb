' Holds the shared settings and routines a database sync client uses to find its SQL Server,
' connect to it and decide which table group to sync next. GetServerName must run before
' SetDbConnectionString, and that must run before any routine that opens a connection, because
' every such routine reads DB_Sql_Cons. Get_Control_Flag sets SyncFlag_m30 and SyncFlag_d01, and
' those flags decide which tables CheckModDbSync and CheckNewDbSync query. Each database routine
' opens and closes its own connection. The SyncOn_*_FlagSet routines mark every row for sending,
' and ResetNewDbSync_* deletes the s00_version marker rows that CheckNewDbSync reports.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO

Module ZenviVex_Lib3

    ''' <summary>
    ''' Module-level buffers and code arrays shared with the rest of the program; no routine in this
    ''' module assigns them.
    ''' </summary>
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

    ''' <summary>
    ''' The element types follow each table's key type: Long for d01, Integer for m05, String for
    ''' m30, and a pair of Integer arrays for m31, whose key is the composite of an m05 code and an
    ''' m31 code.
    ''' </summary>
    Public db_d01_codes() As Long
    Public db_m05_codes() As Integer
    Public db_m30_codes() As String
    Public db_m31_codes_m05() As Integer
    Public db_m31_codes_m31() As Integer
    Public db_j23_codes() As Integer

    ''' <summary>
    ''' Batch sizes and limits, kept here as public values so other parts of the program share one
    ''' setting; the code counts (20000) are ten times the data counts (2000).
    ''' </summary>
    Public SyncBolckSize As Integer = 1048576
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


    Public TimeDBSync_d01 As Integer = 15000
    Public TimeDBSync_m05 As Integer = 15000
    Public TimeDBSync_m30 As Integer = 15000
    Public TimeDBSync_m31 As Integer = 15000

    ''' <summary>
    ''' Read relative to Application.StartupPath, so the file must sit beside the executable.
    ''' </summary>
    Private Config_Jbox_FileName As String = "JBOXLogin.conf"
    Public DB_Server As String = ""
    Public DB_Name As String = "jboxv2"
    Public Cl_NAME As String = ""
    Public Cl_IP As String = ""
    Public DB_Sql_Cons As String = ""

    ''' <summary>
    ''' Both flags start False and only Get_Control_Flag turns them on; until it runs,
    ''' CheckModDbSync and CheckNewDbSync query nothing and return their empty results.
    ''' </summary>
    Public SyncFlag_d01 As Boolean = False
    Public SyncFlag_m30 As Boolean = False

    ''' <summary>
    ''' Built once, when the module is first used, from the startup path at that moment.
    ''' </summary>
    Public ConfigFileNameLunch As String = Application.StartupPath & "\" & "JBOXLunch.conf"

    ''' <summary>
    ''' Fills DB_Server and DB_Name from the login config, then records the machine name and IP, and
    ''' returns True only when a server name was found. If the file is missing, DB_Server keeps its
    ''' current value, which starts as "", so the result is False. When a tag appears more than
    ''' once, the later line wins.
    ''' </summary>
    Public Function GetServerName() As Boolean

        If System.IO.File.Exists(Application.StartupPath & "\" & Config_Jbox_FileName) Then
            Dim file As System.IO.StreamReader
            file = System.IO.File.OpenText(Application.StartupPath & "\" & Config_Jbox_FileName)
            Do While file.Peek() >= 0
                Dim eachLine As String = file.ReadLine()
                ' The length test runs before Trim, so leading spaces count toward the 12
                ' characters. A line holding only an opening tag and two characters of value
                ' (exactly 12) is skipped.
                If eachLine.Length > 12 Then
                    eachLine = eachLine.Trim()
                    ' Both tags are exactly 10 characters long, so a 10-character prefix test is
                    ' enough; e.g. "<DBServer>srv1</DBServer>" yields DB_Server = "srv1".
                    If Mid(eachLine, 1, 10) = "<DBServer>" Then
                        DB_Server = eachLine.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    End If
                    If Mid(eachLine, 1, 10) = "<DbIdName>" Then
                        DB_Name = eachLine.Replace("<DbIdName>", "").Replace("</DbIdName>", "")
                    End If
                End If
            Loop
            file.Close()
        End If
        '------------------------------------------------
        Cl_NAME = System.Web.HttpUtility.UrlEncode( _
            System.Environment.MachineName, System.Text.Encoding.UTF8)
        Try
            Cl_IP = System.Net.Dns.GetHostByName(Cl_NAME).AddressList(0).ToString()
        Catch ex As Exception
            Cl_IP = "0.0.0.0"
        End Try
        '------------------------------------------------


        If DB_Server.Length > 0 Then
            Return True
        Else
            Return False
        End If


    End Function


    ''' <summary>
    ''' Must follow a successful GetServerName, because it refuses to build a string while DB_Server
    ''' is empty, and callers that open connections depend on DB_Sql_Cons being set here.
    ''' </summary>
    Public Function SetDbConnectionString() As Boolean


        If DB_Server.Length = 0 Then
            Return False
        Else
            ' The 5-second connection timeout makes an unreachable server fail fast, so the Try
            ' blocks around Open in the other routines return quickly.
            DB_Sql_Cons = "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & DB_Server & ";Trusted_Connection=no;database=jboxv2;connection reset = false;connection timeout=5"
            Return True
        End If

    End Function


    ''' <summary>
    ''' Loads the sync endpoint, network settings and library credentials from the first row of
    ''' m57_uri and of m13_library. It returns False if the connection fails or any read throws;
    ''' reading a NULL column through .Value throws, so a NULL also gives False. When a table has no
    ''' rows, the matching globals keep their previous values and the result is still True.
    ''' </summary>
    Public Function GetNetParameter() As Boolean
        Try
            Dim DB_CONNECT As New SqlConnection(DB_Sql_Cons)
            DB_CONNECT.Open()
            Try

                Dim Sql As String
                Dim cm As SqlCommand
                Dim dr As SqlDataReader


                ' Only the first row is read; any further rows in m57_uri are ignored.
                Sql = "SELECT m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol FROM m57_uri"
                cm = New SqlCommand(Sql, DB_CONNECT)
                dr = cm.ExecuteReader()
                If dr.Read() Then
                    db_m57_sync_uri = dr.GetSqlString(0).Value
                    Dim m57_sync3_flag As System.Data.SqlTypes.SqlInt16 = dr.GetSqlInt16(1)
                    db_m57_sync_flag = m57_sync3_flag.Value
                    NET_proxyAddr = dr.GetSqlString(2).Value
                    NET_proxyPort = dr.GetSqlString(3).Value
                    NET_Protocol = dr.GetSqlString(4).Value

                    ' Four known older endpoint addresses are each rewritten to the same current
                    ' endpoint; any other stored address is kept as read.
                    If db_m57_sync_uri = "http://d.sync.example/dbsync2/dbsync2.php" Then
                        db_m57_sync_uri = "http://d.sync.example/dbsync4/dbsync4.php"
                    End If
                    If db_m57_sync_uri = "http://d.sync.example/dbsync3/dbsync3.php" Then
                        db_m57_sync_uri = "http://d.sync.example/dbsync4/dbsync4.php"
                    End If
                    If db_m57_sync_uri = "http://sync.example/dbsync2/dbsync2.php" Then
                        db_m57_sync_uri = "http://d.sync.example/dbsync4/dbsync4.php"
                    End If
                    If db_m57_sync_uri = "http://sync.example/dbsync3/dbsync3.php" Then
                        db_m57_sync_uri = "http://d.sync.example/dbsync4/dbsync4.php"
                    End If
                    ' These assignments run whenever a row exists, replacing the flag, proxy and
                    ' protocol just read, so of the values in m57_uri only the URI takes effect.
                    db_m57_sync_flag = 0
                    NET_proxyAddr = ""
                    NET_proxyPort = ""
                    NET_Protocol = "1.1"

                End If
                dr.Close()
                cm.Dispose()

                ' The reader and command from the previous query are closed and disposed first,
                ' because one connection can carry only one open reader at a time.
                Sql = "SELECT m13_code,m13_password FROM m13_library"
                cm = New SqlCommand(Sql, DB_CONNECT)
                dr = cm.ExecuteReader()
                If dr.Read() Then
                    db_m13_code = dr.GetSqlString(0).Value
                    db_m13_password = dr.GetSqlString(1).Value
                End If

                ' When test_on2 is set, fixed test credentials replace whatever the table held, or
                ' fill the globals if the table was empty.
                If test_on2 = True Then
                    db_m13_code = "0123456789"
                    db_m13_password = "YOUR_TEST_PASSWORD"
                End If

                dr.Close()
                cm.Dispose()
            Catch ex As Exception
                DB_CONNECT.Close()
                Return False
            End Try

            '-------------------------------------------------------------------------------
            DB_CONNECT.Close()


        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Reads tab-separated name/value lines such as "Sync_m30&lt;TAB&gt;On" from the launch config.
    ''' A line with more or fewer than one tab is skipped, and any value other than "On" leaves the
    ''' flag unchanged. A missing or unreadable file is ignored, so the flags keep their earlier
    ''' values.
    ''' </summary>
    Public Sub Get_Control_Flag()
        Dim SyncControlItem As String
        Dim SXT() As String


        Try
            Dim file_con As System.IO.StreamReader
            file_con = System.IO.File.OpenText(ConfigFileNameLunch)

            Do While file_con.Peek() >= 0
                SyncControlItem = file_con.ReadLine()
                SXT = Split(SyncControlItem, vbTab, -1, CompareMethod.Binary)
                ' Split with a limit of -1 keeps every field, so "a<TAB>b<TAB>c" gives 3 parts and
                ' the line is rejected.
                If SXT.Length = 2 Then
                    Select Case SXT(0)
                        Case "Sync_m30"
                            If SXT(1) = "On" Then
                                SyncFlag_m30 = True
                            End If
                        Case "Sync_d01"
                            If SXT(1) = "On" Then
                                SyncFlag_d01 = True
                            End If
                    End Select
                End If
            Loop
            file_con.Close()
        Catch ex As Exception
        End Try

        ' d01 syncing depends on m30 syncing: a file that turns on only Sync_d01 still ends with
        ' both flags False.
        If SyncFlag_m30 = False Then
            SyncFlag_d01 = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the name of the first table group that has rows waiting to be sent, checked in the
    ''' fixed order m05, m31, m30, d01, or "" when none has any. Each query runs only while results
    ''' is still 0, so a hit stops the later queries. Example: m05 counts 0 and m31 counts 3, so the
    ''' result is "m31" and neither m30_collection nor d01_lend is queried. On any database error
    ''' the mode found so far is returned, which is "" unless a count had already hit.
    ''' </summary>
    Public Function CheckModDbSync() As String
        CheckModDbSync = ""
        Dim Sql As String
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim results As Integer
        Dim db_mode As String = ""
        Try
            Dim DB_CONNECT As New SqlConnection(DB_Sql_Cons)
            DB_CONNECT.Open()

            Try
                ' results is still 0 here because it has not been assigned yet, so this first
                ' check always runs when SyncFlag_m30 is set.
                If SyncFlag_m30 And results = 0 Then
                    Sql = "SELECT COUNT(m05_syncflg) FROM m05_location   WHERE m05_syncflg>0 AND m05_valid=0"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        db_mode = "m05"
                    End If
                End If

                If SyncFlag_m30 And results = 0 Then
                    ' Unlike the other three checks, this one has no validity filter, so every
                    ' flagged bookshelf row counts.
                    Sql = "SELECT COUNT(m31_syncflg) FROM m31_bookshelf  WHERE m31_syncflg>0                "
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        db_mode = "m31"
                    End If
                End If

                If SyncFlag_m30 And results = 0 Then
                    Sql = "SELECT COUNT(m30_syncflg) FROM m30_collection WHERE m30_syncflg>0 AND m30_valid=0"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        db_mode = "m30"
                    End If
                End If

                ' The d01 check is gated by its own flag, but Get_Control_Flag only allows
                ' SyncFlag_d01 when SyncFlag_m30 is also set.
                If SyncFlag_d01 And results = 0 Then
                    Sql = "SELECT COUNT(d01_syncflg) FROM d01_lend       WHERE d01_syncflg>0 AND d01_valid=0"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        db_mode = "d01"
                    End If

                End If
            Catch ex As Exception
                CheckModDbSync = db_mode
                DB_CONNECT.Close()
                Exit Function
            End Try


            '-------------------------------------------------------------------------------
            DB_CONNECT.Close()


        Catch ex As Exception
            CheckModDbSync = db_mode
            Exit Function
        End Try

        CheckModDbSync = db_mode

    End Function


    ''' <summary>
    ''' Returns a code for the first pending reset or deletion, in priority order. Codes 1 to 8 mean
    ''' a marker row exists in s00_version, from Sync_m05c (1) through Sync_d01d (8). Codes 11, 13,
    ''' 15 and 17 mean del_m05_location, del_m31_bookshelf, del_m30_collection or del_d01_lend holds
    ''' rows. 0 means nothing is pending or an error occurred. Example: with no markers and 2 rows
    ''' in del_m31_bookshelf, the result is 13.
    ''' </summary>
    Public Function CheckNewDbSync() As Integer
        CheckNewDbSync = 0
        Dim Sql As String
        Dim cm As SqlCommand
        Dim results As Integer
        Dim dr As SqlDataReader
        Dim ResetSw As Integer = 0
        Dim SqlMode As Integer = 0
        Try
            Dim DB_CONNECT As New SqlConnection(DB_Sql_Cons)
            DB_CONNECT.Open()
            Try
                ' ResetSw doubles as a stop flag: once any check sets it, every later block is
                ' skipped.
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m05c'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 1
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m05d'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 2
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m31c'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 3
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m31d'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 4
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m30c'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 5
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_m30d'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 6
                    End If
                End If
                If SyncFlag_d01 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_d01c'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 7
                    End If
                End If
                If SyncFlag_d01 And ResetSw = 0 Then
                    Sql = "SELECT COUNT(s) FROM s00_version WHERE k='Sync_d01d'"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 8
                    End If
                End If

                ' SqlMode records which del_ table is being counted, so that the error handler
                ' knows which table to create if this count fails. The marker queries above leave
                ' it at 0.
                If SyncFlag_m30 And ResetSw = 0 Then
                    SqlMode = 11
                    Sql = "SELECT COUNT(*) FROM del_m05_location  "
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 11
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    SqlMode = 13
                    Sql = "SELECT COUNT(*) FROM del_m31_bookshelf "
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 13
                    End If
                End If
                If SyncFlag_m30 And ResetSw = 0 Then
                    SqlMode = 15
                    Sql = "SELECT COUNT(*) FROM del_m30_collection"
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 15
                    End If
                End If
                If SyncFlag_d01 And ResetSw = 0 Then
                    SqlMode = 17
                    Sql = "SELECT COUNT(*) FROM del_d01_lend      "
                    cm = New SqlCommand(Sql, DB_CONNECT)
                    dr = cm.ExecuteReader()
                    dr.Read()
                    results = dr.GetSqlInt32(0).Value
                    dr.Close()
                    cm.Dispose()
                    If results > 0 Then
                        ResetSw = 17
                    End If
                End If


            Catch ex As Exception
                ' A failing count on a del_ table is taken to mean the table does not exist. The
                ' handler creates the table and its primary key in one batch, ignores any error
                ' from that, and reports 0 for this pass. The next call then counts the new, empty
                ' table and moves on to the next check. With SqlMode 0 nothing is created.
                Try
                    Select Case SqlMode
                        Case 11
                            ' The key column types follow each group's code type: SMALLINT for
                            ' m05, a SMALLINT pair for m31, VARCHAR(13) for m30 and BIGINT for
                            ' d01.
                            Sql = "CREATE TABLE del_m05_location   (del_m05_code     SMALLINT    NOT NULL DEFAULT 0 )" & vbCrLf & _
                            "ALTER  TABLE del_m05_location ADD CONSTRAINT I_del_m05_location_P PRIMARY KEY ( del_m05_code )"
                            cm = New SqlCommand(Sql, DB_CONNECT)
                            cm.ExecuteNonQuery()
                            cm.Dispose()
                        Case 13
                            Sql = "CREATE TABLE del_m31_bookshelf  (del_m31_m05_code SMALLINT    NOT NULL DEFAULT 0,del_m31_code     SMALLINT    NOT NULL DEFAULT 0 )" & vbCrLf & _
                            "ALTER  TABLE del_m31_bookshelf ADD CONSTRAINT I_del_m31_bookshelf_P PRIMARY KEY ( del_m31_m05_code,del_m31_code )"
                            cm = New SqlCommand(Sql, DB_CONNECT)
                            cm.ExecuteNonQuery()
                            cm.Dispose()
                        Case 15
                            Sql = "CREATE TABLE del_m30_collection (del_m30_code     VARCHAR(13) NOT NULL DEFAULT '')" & vbCrLf & _
                            "ALTER  TABLE del_m30_collection ADD CONSTRAINT I_del_m30_collection_P PRIMARY KEY ( del_m30_code )"
                            cm = New SqlCommand(Sql, DB_CONNECT)
                            cm.ExecuteNonQuery()
                            cm.Dispose()
                        Case 17
                            Sql = "CREATE TABLE del_d01_lend       (del_d01_code     BIGINT      NOT NULL DEFAULT 0 )" & vbCrLf & _
                            "ALTER  TABLE del_d01_lend ADD CONSTRAINT I_del_d01_lend_P PRIMARY KEY ( del_d01_code )"
                            cm = New SqlCommand(Sql, DB_CONNECT)
                            cm.ExecuteNonQuery()
                            cm.Dispose()
                    End Select
                Catch ex1 As Exception
                End Try
                ' Forcing 0 means that a table created here is never reported as having deletions
                ' in the same call.
                CheckNewDbSync = 0
                DB_CONNECT.Close()
                Exit Function
            End Try

            '-------------------------------------------------------------------------------
            DB_CONNECT.Close()

        Catch ex As Exception
            CheckNewDbSync = 0
            Exit Function
        End Try

        ' Reached only when every query succeeded; ResetSw is still 0 when no check found
        ' anything.
        CheckNewDbSync = ResetSw

    End Function

    ''' <summary>
    ''' Deletes the s00_version marker row whose key is "Sync_" followed by md2, for example
    ''' "Sync_m31d" for md2 = "m31d". The key is sent as a parameter rather than spliced into the
    ''' SQL text. Deleting a key that is not present is harmless, and any database error is ignored.
    ''' </summary>
    Public Sub ResetNewDbSync_xxx(ByVal md2 As String)
        '----------------------------------------------------------
        Try
            Dim DB_CONNECT As New SqlConnection(DB_Sql_Cons)
            DB_CONNECT.Open()

            Dim Sql As String
            Dim cm As SqlCommand

            Sql = "DELETE FROM s00_version WHERE k=@k"
            cm = New SqlCommand(Sql, DB_CONNECT)
            cm.Parameters.AddWithValue("@k", "Sync_" & md2)
            cm.ExecuteNonQuery()
            cm.Dispose()

            '-------------------------------------------------------------------------------
            DB_CONNECT.Close()


        Catch ex As Exception
            Exit Sub
        End Try
        '----------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Maps md 1, 2 and 3 to the m05 keys ending in c, d and x; any other value does nothing.
    ''' CheckNewDbSync codes 1 and 2 correspond to md 1 and 2 here; the three routines below follow
    ''' the same pattern for m31, m30 and d01.
    ''' </summary>
    Public Sub ResetNewDbSync_m05(ByVal md As Integer)
        If md = 1 Then ResetNewDbSync_xxx("m05c")
        If md = 2 Then ResetNewDbSync_xxx("m05d")
        If md = 3 Then ResetNewDbSync_xxx("m05x")
    End Sub

    Public Sub ResetNewDbSync_m31(ByVal md As Integer)
        If md = 1 Then ResetNewDbSync_xxx("m31c")
        If md = 2 Then ResetNewDbSync_xxx("m31d")
        If md = 3 Then ResetNewDbSync_xxx("m31x")
    End Sub

    Public Sub ResetNewDbSync_m30(ByVal md As Integer)
        If md = 1 Then ResetNewDbSync_xxx("m30c")
        If md = 2 Then ResetNewDbSync_xxx("m30d")
        If md = 3 Then ResetNewDbSync_xxx("m30x")
    End Sub

    Public Sub ResetNewDbSync_d01(ByVal md As Integer)
        If md = 1 Then ResetNewDbSync_xxx("d01c")
        If md = 2 Then ResetNewDbSync_xxx("d01d")
        If md = 3 Then ResetNewDbSync_xxx("d01x")
    End Sub

    ''' <summary>
    ''' Inserts 1100 test rows into d01_lend, with d01_code running from 2001 to 3100 and every row
    ''' marked valid (d01_valid = 0). It has no error handling, so any failing insert stops the loop
    ''' and raises the error to the caller.
    ''' </summary>
    Public Sub MakeDummy()

        Dim Sql As String
        Dim cm As SqlCommand

        Dim DB_CONNECT As New SqlConnection(DB_Sql_Cons)
        Dim d01idx As Long = 2001
        Dim m30idx As Long = 3101

        DB_CONNECT.Open()

        ' The other columns are built by string concatenation; for d01idx = 2001 this gives
        ' d01_m22_code '2002001', d01_m30_code '20082001' and d01_m23_code 'NN19890049760000'
        ' followed by '2001'.
        For d01idx = 2001 To 3100
            Sql = "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_valid)" & _
            "VALUES(" & d01idx.ToString & ",'200" & d01idx.ToString & "','2008" & d01idx.ToString & "','NN19890049760000" & d01idx.ToString & "',0)"
            cm = New SqlCommand(Sql, DB_CONNECT)
            cm.ExecuteNonQuery()
            cm.Dispose()
        Next

        DB_CONNECT.Close()

    End Sub

    ''' <summary>
    ''' Marks every m05_location row for sending by setting m05_syncflg = 1; CheckModDbSync then
    ''' reports "m05" as long as at least one row also has m05_valid = 0. Open runs outside the Try,
    ''' so a failure to connect reaches the caller, while the Finally closes the connection after
    ''' any failed update.
    ''' </summary>
    Public Sub SyncOn_m05_FlagSet()

        Dim DB_CONNECT As SqlConnection = Nothing
        Dim Sql As String
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing

        DB_CONNECT = New SqlConnection(DB_Sql_Cons)
        DB_CONNECT.Open()
        Try
        Sql = "UPDATE m05_location SET m05_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()
        Finally
            DB_CONNECT.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Marks all of m30_collection and its related j23, m20, m24 and m27 tables for sending in one
    ''' connection. Of these tables, CheckModDbSync counts only m30_collection. If one update fails,
    ''' the tables after it keep their flags while the connection is still closed.
    ''' </summary>
    Public Sub SyncOn_m30_FlagSet()

        Dim DB_CONNECT As SqlConnection = Nothing
        Dim Sql As String
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing

        DB_CONNECT = New SqlConnection(DB_Sql_Cons)
        DB_CONNECT.Open()
        Try
        Sql = "UPDATE m30_collection SET m30_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()

        Sql = "UPDATE j23_book1      SET j23_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()

        Sql = "UPDATE m20_keyword    SET m20_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()

        Sql = "UPDATE m24_bookwriter SET m24_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()


        Sql = "UPDATE m27_item       SET m27_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()
        Finally
            DB_CONNECT.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as SyncOn_m05_FlagSet for m31_bookshelf; because the m31 check has no validity
    ''' filter, any existing row makes CheckModDbSync report "m31" unless m05 has pending rows.
    ''' </summary>
    Public Sub SyncOn_m31_FlagSet()

        Dim DB_CONNECT As SqlConnection = Nothing
        Dim Sql As String
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing

        DB_CONNECT = New SqlConnection(DB_Sql_Cons)
        DB_CONNECT.Open()

        Try
        Sql = "UPDATE m31_bookshelf SET m31_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()
        Finally
            DB_CONNECT.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern for d01_lend; CheckModDbSync looks at these rows only when SyncFlag_d01 is set
    ''' and every m05, m31 and m30 count is zero.
    ''' </summary>
    Public Sub SyncOn_d01_FlagSet()

        Dim DB_CONNECT As SqlConnection = Nothing
        Dim Sql As String
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing

        DB_CONNECT = New SqlConnection(DB_Sql_Cons)
        DB_CONNECT.Open()

        Try
        Sql = "UPDATE d01_lend SET d01_syncflg=1"
        cm = New SqlCommand(Sql, DB_CONNECT)
        cm.ExecuteNonQuery()
        cm.Dispose()
        Finally
            DB_CONNECT.Close()
        End Try

    End Sub

End Module
