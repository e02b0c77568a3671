Imports Scripting
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Principal
Imports System.Net
Imports System.IO
Imports System.Management


''' <summary>
''' Shared module state links the calls. JboxV5R2_VerUp_Check fills the Version fields, and
''' JboxV5R2_VerUp_Download and both test functions then read them, so the check must run before a
''' download in the same process. VersionSIZ carries the outcome: 0 means failure, 1 means the
''' server answered with a status code instead of a file, and a larger value is the expected byte
''' size of the CAB.
''' </summary>
Public Module JboxV5R2_VerUp
    Private VersionURI_Check As String = "http://verup.example/JboxVerup/JboxV5_New_Ver.php"
    Private VersionURI_Download As String = "http://verup.example/JboxVerup/JboxV5_New_Download.php"
    ''' <summary>
    ''' Server-supplied file name without extension; VersionCAB appends ".cab" to it.
    ''' </summary>
    Private VersionFIL As String = ""
    Private VersionSIZ As Integer = 0
    Private VersionCAB As String = ""
    ''' <summary>
    ''' Text shown by the test functions when VersionSIZ is 0, or the status message when the server
    ''' reports an ID problem.
    ''' </summary>
    Private VersionErr As String = ""
    ''' <summary>
    ''' Free-text values (machine, user, paths, database names) are URL-encoded where they are set,
    ''' because they are concatenated straight into query strings.
    ''' </summary>
    Private UserID As String = ""
    Private UserIP As String = ""
    Private UserPC As String = ""
    Private UserNM As String = ""
    Private UserAD As String = ""
    Private UserFW As String = ""
    Private UserOS As String = ""
    Private UserPT As String = ""
    Private UserPV As String = ""
    Private UserSV As String = ""
    Private UserDB As String = ""
    ''' <summary>
    ''' Memory and disk figures in megabytes, filled by JboxV5R2_Check_System and sent as the MPS to
    ''' DFS parameters.
    ''' </summary>
    Private Mem_PS As Long = 0
    Private Mem_PF As Long = 0
    Private Mem_VS As Long = 0
    Private Mem_VF As Long = 0
    Private Dsk_TS As Long = 0
    Private Dsk_AS As Long = 0
    Private Dsk_FS As Long = 0
    Private pt As Single
    Private MemCounter As New PerformanceCounter

    ''' <summary>
    ''' Runs the version check and appends progress lines to the label, growing its height by one
    ''' line unit per line of text. Only VersionSIZ = 0 counts as failure, so a status-code answer
    ''' (VersionSIZ = 1) still passes this test.
    ''' </summary>
    Public Function test_VerUp1(ByRef l_TestResult As Label) As Boolean
        Dim TestResult As Boolean = True
        l_TestResult.Text &= vbCrLf & "　最新バージョンのチェックを開始しました。"
        l_TestResult.Height += l_TestResult_height1
        Call JboxV5R2_VerUp_Check()
        If VersionSIZ = 0 Then
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　Ｗｅｂのアクセスに失敗しました。" & vbCrLf & _
                "　エラー内容は「" & VersionErr & "」です。" & vbCrLf & _
                "　エラー内容をネットワーク管理者にご相談下さい。" & vbCrLf & _
                "　また、ブラウザで「" & VersionURI_Check & "」が見えるか確認して下さい。" & vbCrLf & _
                "　見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbCrLf & _
                "　見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" & vbCrLf
            ' Six line units, one for each line of the failure message just appended.
            l_TestResult.Height += (l_TestResult_height1 * 6)
            TestResult = False
        Else
            l_TestResult.Text &= vbCrLf & "　最新バージョン情報の受信を完了しました。"
            l_TestResult.Height += l_TestResult_height1
        End If
        ' Lets the label repaint before the caller moves on to the next test.
        Application.DoEvents()
        Return (TestResult)
    End Function

    ''' <summary>
    ''' Forces a real transfer (WriteForce True) with GoDownload False, so the received file is
    ''' checked against the expected size and then deleted rather than installed. Relies on
    ''' VersionCAB and VersionSIZ from a preceding check.
    ''' </summary>
    Public Function test_VerUp2(ByRef l_TestResult As Label) As Boolean
        Dim TestResult As Boolean = True
        l_TestResult.Text &= vbCrLf & "　バージョンアップのダウンロードテストを開始しました。"
        l_TestResult.Height += l_TestResult_height1
        Call JboxV5R2_VerUp_Download(False, True)
        ' JboxV5R2_VerUp_Download sets VersionSIZ to 0 on any exception, including a short
        ' transfer, and this branch detects that.
        If VersionSIZ = 0 Then
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　Ｗｅｂのアクセスに失敗しました。" & vbCrLf & _
                "　エラー内容は「" & VersionErr & "」です。" & vbCrLf & _
                "　エラー内容をネットワーク管理者にご相談下さい。" & vbCrLf & _
                "　また、ブラウザで「" & VersionURI_Download & "」が見えるか確認して下さい。" & vbCrLf & _
                "　見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbCrLf & _
                "　見えた場合は、「アクセス制限」が設定されています。ネットワーク管理者にご確認ください。" & vbCrLf
            l_TestResult.Height += (l_TestResult_height1 * 6)
            TestResult = False
        Else
            l_TestResult.Text &= vbCrLf & "　ダウンロードを完了しました。"
            l_TestResult.Height += l_TestResult_height1
        End If
        Application.DoEvents()
        Return (TestResult)
    End Function

    ''' <summary>
    ''' Runs the full system survey for its effect on the module fields, then returns the OS string
    ''' (URL-encoded) and the runtime version.
    ''' </summary>
    Public Sub JboxV5R2_System_Info(ByRef UOS As String, ByRef UFW As String)
        Call JboxV5R2_Check_System()
        UOS = UserOS
        UFW = UserFW
    End Sub

    Public Sub JboxV5R2_Check_System()
        Dim UTF8Conv As New System.Text.UTF8Encoding
        'システム情報
        Dim obj As Object
        Dim mbo As System.Management.ManagementBaseObject
        Dim OSINFO As New ManagementClass("Win32_OperatingSystem")
        Dim OSs As ManagementObjectCollection = OSINFO.GetInstances

        Dim drv As Drive
        Dim fs As FileSystemObject
        fs = New FileSystemObjectClass

        Dim addresses() As System.Net.IPAddress
        Dim address As System.Net.IPAddress

        Dim winPrincipal As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())

        ' Processor details are only written to the console; none of them feed the request
        ' parameters.
        Dim searcher As New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
        For Each obj In searcher.Get
            mbo = obj
            Console.WriteLine("CreationClassName:{0}", mbo("CreationClassName"))
            Console.WriteLine("MaxClockSpeed:{0}", mbo("MaxClockSpeed"))
            Console.WriteLine("ExtClock:{0} MHz", mbo("ExtClock"))
            Console.WriteLine("Caption:{0}", mbo("Caption"))
        Next
        For Each obj In OSs
            mbo = obj
            ' WMI reports these sizes in kilobytes, so dividing by 1024 gives megabytes. The
            ' Double result is rounded when stored in a Long: 8388608 KB becomes 8192, and 1536 KB
            ' becomes 2 because 1.5 rounds to even.
            Mem_PS = Convert.ToInt64(mbo("TotalVisibleMemorySize")) / 1024
            Mem_PF = Convert.ToInt64(mbo("FreePhysicalMemory")) / 1024
            Mem_VS = Convert.ToInt64(mbo("TotalVirtualMemorySize")) / 1024
            Mem_VF = Convert.ToInt64(mbo("FreeVirtualMemory")) / 1024
        Next
        ' Measures the drive that holds the application folder, which is not necessarily the
        ' system drive.
        drv = fs.GetDrive(System.IO.Path.GetPathRoot(Application.StartupPath))
        ' Bytes to megabytes: 500107862016 bytes gives 476940.02, stored as 476940.
        Dsk_TS = CLng(drv.TotalSize) / 1024 / 1024
        Dsk_AS = CLng(drv.AvailableSpace) / 1024 / 1024
        Dsk_FS = CLng(drv.FreeSpace) / 1024 / 1024
        UserID = NET_m13_code
        UserPC = System.Web.HttpUtility.UrlEncode(Environment.MachineName, UTF8Conv)
        Try
            addresses = DnsGetHostByNameAddressList(UserPC)
            UserIP = ""
            For Each address In addresses
                If UserIP.Length > 0 Then
                    UserIP &= ","
                End If
                UserIP &= address.ToString
            Next
        Catch ex As Exception
            UserIP = "0.0.0.0"
        End Try
        UserNM = System.Web.HttpUtility.UrlEncode(Environment.UserName, UTF8Conv)
        UserFW = Environment.Version.ToString
        UserOS = System.Web.HttpUtility.UrlEncode(Environment.OSVersion.ToString, UTF8Conv)
        ' Reported only as "Admin" or "Other", depending on membership of the built-in
        ' Administrators role.
        If winPrincipal.IsInRole(WindowsBuiltInRole.Administrator) Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If
        UserPT = System.Web.HttpUtility.UrlEncode(Application.StartupPath, UTF8Conv)
        ' Reads the file version of the main executable in the startup folder.
        UserPV = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxV5R2.exe").FileVersion
        UserSV = System.Web.HttpUtility.UrlEncode(ConfigVar.dbServer, UTF8Conv)
        UserDB = System.Web.HttpUtility.UrlEncode(ConfigVar.dbIdName, UTF8Conv)
    End Sub

    ''' <summary>
    ''' Refreshes the system survey, posts it to the check endpoint and parses the reply into the
    ''' Version fields. Every path through the method, including the Catch, sets both VersionSIZ and
    ''' VersionErr.
    ''' </summary>
    Public Sub JboxV5R2_VerUp_Check()
        Dim Wbc As New WebClient()
        Dim Param As String
        Dim Strb As String
        Dim re As Match

        Call JboxV5R2_Check_System()

        Try
            ' ダウンロードリクエストを作る
            Param = "ID=" & UserID & "&IP=" & UserIP & "&PC=" & UserPC & _
                "&OS=" & UserOS & "&FW=" & UserFW & "&UN=" & UserNM & _
                "&UA=" & UserAD & "&PT=" & UserPT & _
                "&PV=" & UserPV & "&SV=" & UserSV & "&DB=" & UserDB & _
                "&MPS=" & Mem_PS.ToString & "&MPF=" & Mem_PF.ToString & _
                "&MVS=" & Mem_VS.ToString & "&MVF=" & Mem_VF.ToString & _
                "&DTS=" & Dsk_TS.ToString & "&DAS=" & Dsk_AS.ToString & _
                "&DFS=" & Dsk_FS.ToString
            Strb = JboxV5R2_DbSync.Server_IO_application(VersionURI_Check, Param)

            ' The expected reply contains "JboxV5Ver=<name><BR><size><BR>". For example,
            ' "JboxV5Ver=JboxV5R2_520<BR>2048000<BR>" yields VersionFIL "JboxV5R2_520", VersionSIZ
            ' 2048000 and VersionCAB "JboxV5R2_520.cab".
            re = Regex.Match(Strb, "JboxV5Ver=([0-9A-Za-z_\-\.]+)<BR>([0-9]+)<BR>")
            If re.Success Then
                VersionFIL = re.Groups(1).ToString
                VersionSIZ = re.Groups(2).ToString
                VersionCAB = VersionFIL & ".cab"
                VersionErr = ""
                ' A name that begins with digits is a status code rather than a file. The fields
                ' are cleared and VersionSIZ is set to 1, so callers see a non-failure that never
                ' downloads. All leading digits are captured, so "12x" matches none of the listed
                ' codes and falls to Case Else.
                re = Regex.Match(VersionFIL, "^([0-9]+)")
                If re.Success Then
                    VersionFIL = ""
                    VersionSIZ = 1
                    VersionCAB = ""
                    Select Case re.Groups(1).ToString
                        Case "1"
                            VersionErr = "契約前"
                        Case "2"
                            VersionErr = "契約終了"
                        Case "8"
                            VersionErr = "図書館ＩＤエラー"
                        Case Else
                            VersionErr = "ＩＤエラー（その他）"
                    End Select
                End If
            Else
                ' Any other reply body is kept verbatim as the error text, so test_VerUp1 can show
                ' what came back.
                VersionErr = Strb
                VersionFIL = ""
                VersionSIZ = 0
            End If

        Catch ex As Exception
            ' Exceptions from the request end up here with a generic "inaccessible" message.
            VersionErr = "アクセス不可"
            VersionFIL = ""
            VersionSIZ = 0
        End Try
    End Sub

    ''' <summary>
    ''' GoDownload decides whether the received CAB replaces the file in the JboxV51 folder or is
    ''' discarded after the size check. WriteForce downloads even when that file already exists.
    ''' </summary>
    Public Sub JboxV5R2_VerUp_Download(ByVal GoDownload As Boolean, ByVal WriteForce As Boolean)
        Dim req As HttpWebRequest
        Dim webres As HttpWebResponse
        Dim readStream As Stream
        Dim writeStream As Stream
        Dim binaryReader As BinaryReader
        Dim binaryWriter As BinaryWriter

        Dim READ_BYTES As Integer = 104857600
        Dim READ_NAME As String
        Dim READ_STRS As String

        Dim UTF8Conv As New System.Text.UTF8Encoding
        ' Only the identifying fields used in the two requests are refreshed here; the memory,
        ' disk and IP values keep whatever the last survey set.
        UserID = NET_m13_code
        UserPC = System.Web.HttpUtility.UrlEncode(Environment.MachineName, UTF8Conv)
        UserNM = System.Web.HttpUtility.UrlEncode(Environment.UserName, UTF8Conv)
        Dim winPrincipal As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
        If winPrincipal.IsInRole(WindowsBuiltInRole.Administrator) Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If
        Try
            READ_STRS = VersionURI_Download & "?DL=" & VersionCAB & "&IDW=" & UserID
            READ_NAME = "ID=" & UserID & "&PC=" & UserPC & "&UN=" & UserNM & "&UA=" & UserAD
            ' Posts the identifying fields to the download endpoint before the file request; an
            ' exception here still ends in the Catch with VersionSIZ 0.
            READ_STRS = JboxV5R2_DbSync.Server_IO_application(READ_STRS, READ_NAME)
            READ_NAME = System.Windows.Forms.Application.StartupPath & "\JboxV51\" & VersionCAB
            ' With WriteForce False, an existing CAB is kept and nothing is requested.
            If WriteForce Or (Not File.Exists(READ_NAME)) Then
                ' Sizes 0 (failed check) and 1 (status code) fall below this threshold, so no
                ' request is made for them.
                If VersionSIZ > 100 Then
                    ' ダウンロードリクエストを作る
                    If File.Exists(READ_NAME & "ww") Then
                        File.Delete(READ_NAME & "ww")
                    End If
                    req = CType(WebRequest.Create( _
                        VersionURI_Download & "?DL=" & VersionCAB & _
                        "&ID=" & UserID & "&PC=" & UserPC & _
                        "&UN=" & UserNM & "&UA=" & UserAD
                        ), HttpWebRequest)
                    ' Protocol and proxy follow the shared network settings. A port starting with
                    ' "-" means a direct connection, and a non-numeric port makes CType throw into
                    ' the Catch.
                    If NET_Protocol = "1.0" Then
                        req.ProtocolVersion = HttpVersion.Version10
                    Else
                        req.ProtocolVersion = HttpVersion.Version11
                    End If
                    If Mid(NET_proxyPort, 1, 1) = "-" Then
                        req.Proxy = GlobalProxySelectionGetEmptyWebProxy()
                    Else
                        req.Proxy = New WebProxy(NET_proxyAddr, CType(NET_proxyPort, Integer))
                        If NET_proxyId.Length > 0 Then
                            ' Proxy credentials are attached only when a proxy user name is
                            ' configured.
                            req.Proxy.Credentials = New NetworkCredential(NET_proxyId, NET_proxyPw)
                        End If
                    End If
                    webres = CType(req.GetResponse, HttpWebResponse)

                    '２．Webからファイルを読み込む
                    readStream = webres.GetResponseStream
                    'レスポンスからストリームの取得
                    '読み込みストリームをバイナリReaderとして読み込む
                    binaryReader = New BinaryReader(readStream)

                    '３．読み込んだファイルを保存する
                    '書き込み先とするファイルの作成
                    writeStream = File.Create(READ_NAME & "ww")
                    binaryWriter = New BinaryWriter(writeStream)

                    '読み込みストリームからのデータをすべて出力ストリームへ書き込む
                    binaryWriter.Write(binaryReader.ReadBytes(READ_BYTES))

                    ' Closing the writer flushes the temporary file, which must happen before its
                    ' length is measured below.
                    binaryWriter.Close()
                    binaryReader.Close()
                    writeStream.Close()
                    readStream.Close()
                    'チェックで得たサイズに満たない受信は途中で切れたもの：置かずに失敗とする
                    If New FileInfo(READ_NAME & "ww").Length < VersionSIZ Then
                        File.Delete(READ_NAME & "ww")
                        Throw New IOException(READ_NAME)
                    End If
                    ' File.Move does not overwrite, so the old CAB is deleted first.
                    If GoDownload AndAlso File.Exists(READ_NAME) Then
                        File.Delete(READ_NAME)
                    End If
                    If GoDownload Then
                        File.Move(READ_NAME & "ww", READ_NAME)
                    Else
                        ' Test mode: the download is confirmed complete and then discarded.
                        File.Delete(READ_NAME & "ww")
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure, including a size mismatch, is reported through VersionSIZ 0. Until the
            ' check runs again, later download calls skip the transfer because 0 is below the
            ' threshold.
            VersionSIZ = 0
        End Try

    End Sub

End Module
