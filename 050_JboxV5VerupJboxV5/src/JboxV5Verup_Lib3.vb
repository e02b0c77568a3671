Imports JboxV5R2_ConfigIO.ConfigVar
Imports System.Data.SqlClient
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Dns
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Management
Imports System.Diagnostics
Imports System.Environment
Imports System.Security.Principal
Imports Scripting

''' <summary>
''' Finds the database through a login config file, loads network settings from it, gathers facts
''' about this machine and posts them to a version server, then parses the reply into the Version
''' fields. The calls must run in order. GetServerName fills DB_Server, SetDbConnectionString builds
''' the connection string from it, and GetNetParameter uses that string to set the NET_ fields and
''' the library code that becomes UserID. JboxV5R2_VerUp_Check then gathers system data itself and
''' sends it through Server_IO_Verup_application.
''' </summary>
Module JboxV5Verup_Lib3

    Private Config_Jbox_FileName As String = "JBOXLogin.conf"

    Public DB_Server As String = ""
    Public DB_Name As String = "jboxv2"
    Private DB_Sql_Cons As String = ""

    ''' <summary>
    ''' Reads the config file in the startup folder line by line. A trimmed line that starts with a
    ''' tag yields its value with both tags removed, so "&lt;DBServer&gt;SRV1&lt;/DBServer&gt;"
    ''' gives "SRV1", and a later line overwrites an earlier one. Returns True only when DB_Server
    ''' is non-empty, which a previous call may already have set.
    ''' </summary>
    Public Function GetServerName() As Boolean
        If File.Exists(Application.StartupPath & "\" & Config_Jbox_FileName) Then
            Dim sr As StreamReader = File.OpenText(Application.StartupPath & "\" & Config_Jbox_FileName)
            Do While sr.Peek() >= 0
                Dim strLine As String = sr.ReadLine
                ' Lines of 12 characters or fewer, measured before trimming, are skipped.
                If strLine.Length > 12 Then
                    strLine = strLine.Trim
                    If Mid(strLine, 1, 10) = "<DBServer>" Then DB_Server = strLine.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    If Mid(strLine, 1, 8) = "<DBName>" Then DB_Name = strLine.Replace("<DBName>", "").Replace("</DBName>", "")
                End If
            Loop
            sr.Close()
        End If
        If DB_Server.Length > 0 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Must follow GetServerName; with no server it returns False and leaves the previous
    ''' connection string unchanged. The string uses SQL Server authentication and a 5 second
    ''' connection timeout.
    ''' </summary>
    Public Function SetDbConnectionString() As Boolean
        '   -- connectionstring (SQL SERVER AUTHENTICATION)
        If DB_Server.Length = 0 Then Return False
        DB_Sql_Cons = "user id=jboxv2;password=<DB_PASSWORD>;server=" & DB_Server & ";Trusted_Connection=no;" _
                        & "database=" & DB_Name & ";connection timeout=5"
        Return True
    End Function

    ''' <summary>
    ''' Reads only the first row of m57_uri and of m13_library over one connection. Any error,
    ''' including a failed open or a NULL column (whose .Value throws), returns False, and fields
    ''' read before the error keep their new values.
    ''' </summary>
    Public Function GetNetParameter() As Boolean
        Dim cn As SqlConnection
        Try
            cn = New SqlConnection(DB_Sql_Cons)
            cn.Open()
            Try
                Dim sql As String = "SELECT m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_proxy_id,m57_proxy_pw,m57_Protocol FROM m57_uri"
                Dim cmd As SqlCommand = New SqlCommand(sql, cn)
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    NET_marcUri = dr.GetSqlString(0).Value
                    NET_syncUri = dr.GetSqlString(1).Value
                    ' Not read from the table; always this fixed address.
                    NET_libsearchUri = "http://vendor.example/check.html"
                    NET_syncFlg = dr.GetSqlInt16(2).Value
                    NET_proxyAddr = dr.GetSqlString(3).Value
                    NET_proxyPort = dr.GetSqlString(4).Value
                    NET_proxyId = dr.GetSqlString(5).Value
                    NET_proxyPw = dr.GetSqlString(6).Value
                    NET_Protocol = dr.GetSqlString(7).Value
                    ' Four specific stored sync addresses are each replaced by one other address;
                    ' any other value is kept as read.
                    If NET_syncUri = "http://d.vendor.example/dbsync2/dbsync2.php" Then
                        NET_syncUri = "http://d.vendor.example/dbsync4/dbsync4.php"
                    End If
                    If NET_syncUri = "http://d.vendor.example/dbsync3/dbsync3.php" Then
                        NET_syncUri = "http://d.vendor.example/dbsync4/dbsync4.php"
                    End If
                    If NET_syncUri = "http://vendor.example/dbsync2/dbsync2.php" Then
                        NET_syncUri = "http://d.vendor.example/dbsync4/dbsync4.php"
                    End If
                    If NET_syncUri = "http://vendor.example/dbsync3/dbsync3.php" Then
                        NET_syncUri = "http://d.vendor.example/dbsync4/dbsync4.php"
                    End If
                End If
                dr.Close()
                cmd.Dispose()
                sql = "SELECT m13_code FROM m13_library"
                cmd = New SqlCommand(sql, cn)
                dr = cmd.ExecuteReader()
                ' With no library row the code becomes empty, and that empty value is later sent
                ' as the user ID.
                If dr.Read Then NET_m13_code = dr.GetSqlString(0).Value Else NET_m13_code = ""
                dr.Close()
                cmd.Dispose()
            Catch ex As Exception
                cn.Close()
                Return False
            End Try
            cn.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs the full system check and hands back the OS string, already URL-encoded, and the
    ''' runtime version.
    ''' </summary>
    Public Sub JboxV5R2_System_Info(ByRef UOS As String, ByRef UFW As String)
        JboxV5R2_Check_System()
        UOS = UserOS : UFW = UserFW
    End Sub
    ''' <summary>
    ''' Fills the User, Mem and Dsk fields of JboxV5Verup_Lib2 from WMI, from the drive of the
    ''' startup folder, from the environment and from the current Windows identity; nothing is
    ''' returned.
    ''' </summary>
    Public Sub JboxV5R2_Check_System()
        Dim enc As UTF8Encoding = New UTF8Encoding
        Dim mc As ManagementClass = New ManagementClass("Win32_OperatingSystem")
        Dim collection As ManagementObjectCollection = mc.GetInstances()
        Dim ObjCls As Scripting.FileSystemObject
        Dim objDrv As Scripting.Drive
        ObjCls = New [Scripting].FileSystemObjectClass

        Dim myReadOnlyCollection As System.Security.Principal.WindowsPrincipal = _
        New System.Security.Principal.WindowsPrincipal( _
            System.Security.Principal.WindowsIdentity.GetCurrent)
        ' CPU情報取得
        Dim moSearch As New _
            System.Management.ManagementObjectSearcher( _
                "SELECT * FROM Win32_Processor")
        Dim moReturn As System.Management.ManagementObjectCollection
        Dim mo As System.Management.ManagementObject
        ' Processor details are only written to the console and are not stored.
        moReturn = moSearch.Get()
        For Each mo In moReturn
            Console.WriteLine("CreationClassName:{0}", _
                mo("CreationClassName"))
            Console.WriteLine("MaxClockSpeed:{0}", _
                mo("MaxClockSpeed"))
            Console.WriteLine( _
                "ExtClock:{0} MHz", _
                mo("ExtClock"))
            Console.WriteLine("Caption:{0}", mo("Caption"))
        Next

        ' WMI reports these in kilobytes, so dividing by 1024 gives megabytes, and the Double
        ' result is rounded on assignment to Long: 16777215 KB / 1024 = 16383.999... is stored as
        ' 16384. With several instances the last one wins.
        For Each tmpObj As ManagementObject In collection
            Mem_PS = Convert.ToInt64(tmpObj("TotalVisibleMemorySize")) / 1024
            Mem_PF = Convert.ToInt64(tmpObj("FreePhysicalMemory")) / 1024
            Mem_VS = Convert.ToInt64(tmpObj("TotalVirtualMemorySize")) / 1024
            Mem_VF = Convert.ToInt64(tmpObj("FreeVirtualMemory")) / 1024
        Next

        objDrv = ObjCls.GetDrive(Path.GetPathRoot(Application.StartupPath))
        ' Drive sizes come in bytes and are divided twice by 1024 into megabytes.
        Dsk_TS = CLng(objDrv.TotalSize) / 1024 / 1024
        Dsk_AS = CLng(objDrv.AvailableSpace) / 1024 / 1024
        Dsk_FS = CLng(objDrv.FreeSpace) / 1024 / 1024

        ' Holds the library code only after GetNetParameter has run; otherwise it is whatever
        ' NET_m13_code holds, initially empty.
        UserID = NET_m13_code
        ' The encoded name is also used for the DNS lookup; for names made only of letters, digits
        ' and hyphens, encoding leaves the name unchanged.
        UserPC = UrlEncode(MachineName, enc)
        Try
            Dim myHostAddrList As System.Net.IPAddress()
            myHostAddrList = DnsGetHostByNameAddressList(UserPC)
            UserIP = ""
            Dim ip As System.Net.IPAddress
            ' All addresses are joined with commas, in the order DNS returned them.
            For Each ip In myHostAddrList
                If UserIP.Length > 0 Then UserIP = UserIP & ","
                UserIP = UserIP & ip.ToString()
            Next
        Catch ex As Exception
            UserIP = "0.0.0.0"
        End Try
        UserNM = UrlEncode(UserName, enc)
        UserFW = Version.ToString
        UserOS = UrlEncode(OSVersion.ToString, enc)
        If myReadOnlyCollection.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If
        UserPT = UrlEncode(Application.StartupPath, enc)
        ' File version of JboxV5R2.exe in the startup folder; a missing file raises an exception
        ' that this method does not catch.
        UserPV = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\" & "JboxV5R2.exe").FileVersion
        UserSV = UrlEncode(ConfigVar.dbServer, enc)
        UserDB = UrlEncode(ConfigVar.dbIdName, enc)
    End Sub
    ''' <summary>
    ''' Refreshes the system data, posts it, and reads the reply into VersionFIL, VersionSIZ,
    ''' VersionCAB and VersionErr for callers to read afterwards.
    ''' </summary>
    Public Sub JboxV5R2_VerUp_Check()
        Dim myWebClient As WebClient = New WebClient()
        Dim subString As String
        JboxV5R2_Check_System()
        Try
            Dim PostStr As String
            ' The URL query repeats ID, PV, OS and FW, while the body carries the full set. Values
            ' are joined as they stand, so only those encoded in JboxV5R2_Check_System are
            ' URL-safe.
            subString = JboxV5Verup_Lib2.Server_IO_Verup_application( _
                 VersionURI_Check & "?ID=" & UserID & _
                "&PV=" & UserPV & _
                "&OS=" & UserOS & _
                "&FW=" & UserFW, _
                "ID=" & UserID & _
                "&IP=" & UserIP & _
                "&PC=" & UserPC & _
                "&OS=" & UserOS & _
                "&FW=" & UserFW & _
                "&UN=" & UserNM & _
                "&UA=" & UserAD & _
                "&PT=" & UserPT & _
                "&PV=" & UserPV & _
                "&SV=" & UserSV & _
                "&DB=" & UserDB & _
                "&MPS=" & Mem_PS.ToString & _
                "&MPF=" & Mem_PF.ToString & _
                "&MVS=" & Mem_VS.ToString & _
                "&MVF=" & Mem_VF.ToString & _
                "&DTS=" & Dsk_TS.ToString & _
                "&DAS=" & Dsk_AS.ToString & _
                "&DFS=" & Dsk_FS.ToString)

            Dim Pattern As String
            Dim Matches As Match
            ' A reply containing "JboxV5Ver=Setup_x<BR>2048<BR>" gives VersionFIL "Setup_x",
            ' VersionSIZ 2048 and VersionCAB "Setup_x.cab". A size beyond the Integer range throws
            ' and ends in the catch below.
            Pattern = "JboxV5Ver=([0-9A-Za-z_\-\.]+)<BR>([0-9]+)<BR>"
            Matches = Regex.Match(subString, Pattern)
            If Matches.Success Then
                VersionFIL = Matches.Groups(1).ToString
                VersionSIZ = CType(Matches.Groups(2).ToString, Integer)
                VersionCAB = VersionFIL & ".cab"
                VersionErr = ""
                ' A name that begins with digits is a status code, not a file. The file fields are
                ' cleared, VersionSIZ becomes 1 and the leading digits pick the message, so "8"
                ' and "8x" map the same while "12" falls to the generic ID error.
                Pattern = "^([0-9]+)"
                Matches = Regex.Match(VersionFIL, Pattern)
                If Matches.Success Then
                    VersionFIL = ""
                    VersionSIZ = 1
                    VersionCAB = ""
                    Dim VTYP As String = Matches.Groups(1).ToString
                    If VTYP = "1" Then
                        VersionErr = "契約前"
                    Else
                        If VTYP = "2" Then
                            VersionErr = "契約終了"
                        Else
                            If VTYP = "8" Then
                                VersionErr = "図書館ＩＤエラー"
                            Else
                                VersionErr = "ＩＤエラー（その他）"
                            End If
                        End If
                    End If
                End If
            Else
                ' Any other reply, including an exception message from the sender, becomes the
                ' error text with size 0; VersionCAB keeps its earlier value.
                VersionErr = subString
                VersionFIL = ""
                VersionSIZ = 0
            End If
        Catch ex As Exception
            ' Reached for errors raised in this block, such as the size overflow, and gives size
            ' -1.
            VersionErr = "アクセス不可"
            VersionFIL = ""
            VersionSIZ = -1
        End Try
    End Sub
End Module
