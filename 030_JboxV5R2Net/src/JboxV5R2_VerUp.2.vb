Imports Scripting

Public Module JboxV5R2_VerUp

    '--バージョンアップ関係
    Private VersionURI_Check As String = "http://update.example/JboxVerup/JboxV5_New_Ver.php"
    Private VersionURI_Download As String = "http://update.example/JboxVerup/JboxV5_New_Download.php"
    ''' <summary>
    ''' Name of the latest version as returned by the server check; it is cleared when the server
    ''' reports an ID error code or access fails.
    ''' </summary>
    Private VersionFIL As String = ""
    ''' <summary>
    ''' Status flag and size in one value: 0 means the server could not be reached or a download
    ''' failed, 1 means the server answered with an ID error code, and any value above 100 is the
    ''' expected byte size that allows a download.
    ''' </summary>
    Private VersionSIZ As Integer = 0
    ''' <summary>
    ''' File name requested from the download URL and saved under the JboxV51 folder, built as the
    ''' version name plus ".cab".
    ''' </summary>
    Private VersionCAB As String = ""
    ''' <summary>
    ''' Error label set from the server reply; empty after a normal version reply.
    ''' </summary>
    Private VersionErr As String = ""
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

    Private MemCounter As New System.Diagnostics.PerformanceCounter
    Private pt As Single

    '------------------------------------------------
    '   公開関数名:test_VerUp
    '　　説明：バージョンチェック、ダウンロードのテスト
    '       パラメータ：l_TestResult 結果表示ラベル
    '      返値：成功時 True
    '------------------------------------------------

    Public Function test_VerUp1(ByRef l_TestResult As Label) As Boolean

        ' Stays True unless the check leaves VersionSIZ at 0; a reply carrying an ID error sets 1,
        ' so it still counts as success here.
        test_VerUp1 = True

        l_TestResult.Text &= vbNewLine & "　最新バージョンのチェックを開始しました。"
        ' The label grows by one height unit per appended line, and by six units for the six-line
        ' failure message.
        l_TestResult.Height += l_TestResult_height1
        '-- バージョンアップチェック
        JboxV5R2_VerUp_Check()

        If VersionSIZ = 0 Then
            l_TestResult.Text &= vbNewLine _
                & "　Ｗｅｂのアクセスに失敗しました。" & vbNewLine _
                & "　ブラウザで「" & VersionURI_Check & "」が見えるか確認して下さい。" & vbNewLine _
                & "　見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbNewLine _
                & "　ネットワーク管理者にご相談下さい。" & vbNewLine _
                & "　見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" & vbNewLine
            l_TestResult.Height += l_TestResult_height1 * 6
            test_VerUp1 = False
        Else
            l_TestResult.Text &= vbNewLine & "　最新バージョン情報の受信を完了しました。"
            l_TestResult.Height += l_TestResult_height1
        End If
        ' Lets the label repaint before control returns to the caller.
        Application.DoEvents()

    End Function

    Public Function test_VerUp2(ByRef l_TestResult As Label) As Boolean

        ' Relies on VersionCAB and VersionSIZ from an earlier JboxV5R2_VerUp_Check call; if
        ' VersionSIZ is 100 or less, nothing is downloaded and the result reflects the earlier
        ' value.
        test_VerUp2 = True

        l_TestResult.Text &= vbNewLine & "　バージョンアップのダウンロードテストを開始しました。"
        l_TestResult.Height += l_TestResult_height1

        '-- バージョンアップ自動ダウンロード
        JboxV5R2_VerUp_Download(False, True)

        If VersionSIZ = 0 Then
            l_TestResult.Text &= vbNewLine _
                & "　Ｗｅｂのアクセスに失敗しました。" & vbNewLine _
                & "　ブラウザで「" & VersionURI_Download & "」が見えるか確認して下さい。" & vbNewLine _
                & "　見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbNewLine _
                & "　ネットワーク管理者にご相談下さい。" & vbNewLine _
                & "　見えた場合は、「アクセス制限」が設定されています。ネットワーク管理者にご確認ください。" & vbNewLine
            l_TestResult.Height += l_TestResult_height1 * 6
            test_VerUp2 = False
        Else
            l_TestResult.Text &= vbNewLine & "　ダウンロードを完了しました。"
            l_TestResult.Height += l_TestResult_height1
        End If
        Application.DoEvents()

    End Function

    '------------------------------------------------
    '   公開関数名:JboxV5R2_VerUp_Check
    '　　説明：サーバーのチェック   
    '       パラメータ：なし
    '      返値：なし
    '------------------------------------------------
    Public Sub JboxV5R2_VerUp_Check()

        Dim Client As New System.Net.WebClient
        Dim Principal As New System.Security.Principal.WindowsPrincipal( _
                            System.Security.Principal.WindowsIdentity.GetCurrent)
        Dim outStream As System.IO.Stream
        Dim FilePath As String
        Dim Reader As System.IO.StreamReader
        Dim Response As String
        Dim uTF8 As New System.Text.UTF8Encoding
        Dim m As System.Text.RegularExpressions.Match

        Dim fso As New FileSystemObject
        Dim totalmem As Long = 0
        Dim availmem As Long = 0
        Dim vtotalmem As Long = 0
        Dim vavailmem As Long = 0
        Dim totalspace As Long = 0
        Dim availspace As Long = 0
        Dim freespace As Long = 0

        Dim drv As Drive
        Dim objMOC As System.Management.ManagementClass
        Dim moc As System.Management.ManagementObjectCollection
        Dim mob As System.Management.ManagementObject

        ' Reads memory figures from the WMI Win32_OperatingSystem class; these properties are
        ' reported in kilobytes.
        objMOC = New System.Management.ManagementClass("Win32_OperatingSystem")
        moc = objMOC.GetInstances
        For Each mob In moc
            ' Kilobytes divided by 1024 gives megabytes, rounded when stored in a Long; for
            ' example, 8388608 KB becomes 8192.
            totalmem = (Convert.ToInt64(mob("TotalVisibleMemorySize")) / 1024.0)
            availmem = (Convert.ToInt64(mob("FreePhysicalMemory")) / 1024.0)
            vtotalmem = (Convert.ToInt64(mob("TotalVirtualMemorySize")) / 1024.0)
            vavailmem = (Convert.ToInt64(mob("FreeVirtualMemory")) / 1024.0)
        Next
        moc.Dispose()
        objMOC.Dispose()
        Client.Dispose()

        ' Disk figures are taken for the drive that holds the application folder and are converted
        ' from bytes to megabytes.
        drv = fso.GetDrive(System.IO.Path.GetPathRoot(Application.StartupPath))
        freespace = (CLng(drv.FreeSpace) / 1024.0 / 1024.0)
        availspace = (CLng(drv.AvailableSpace) / 1024.0 / 1024.0)
        totalspace = (CLng(drv.TotalSize) / 1024.0 / 1024.0)

        '-- ＩＤを設定
        UserID = JboxV5R2_Lib.NET_m13_code
        ' Text values are URL-encoded as UTF-8 so that spaces and non-ASCII names survive in the
        ' query-style request body.
        UserPC = System.Web.HttpUtility.UrlEncode(Environment.MachineName, uTF8)
        Try
            UserIP = System.Net.Dns.GetHostByName(UserPC).AddressList(0).ToString
        Catch ex As Exception
            UserIP = "0.0.0.0"
        End Try
        UserNM = System.Web.HttpUtility.UrlEncode(Environment.UserName, uTF8)
        UserFW = Environment.Version.ToString
        UserOS = System.Web.HttpUtility.UrlEncode(System.Environment.OSVersion.ToString, uTF8)
        If Principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) = True Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If
        UserPT = System.Web.HttpUtility.UrlEncode(Application.StartupPath, uTF8)
        ' This runs outside the Try below, so an exception here, such as a missing exe, reaches
        ' the caller instead of setting VersionSIZ to 0.
        UserPV = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxV5R2.exe").FileVersion
        UserSV = System.Web.HttpUtility.UrlEncode(JboxV5R2_ConfigIO.ConfigVar.dbServer, uTF8)
        UserDB = System.Web.HttpUtility.UrlEncode(JboxV5R2_ConfigIO.ConfigVar.dbIdName, uTF8)


        Try


            ' Sends the machine, user, configuration, memory and disk details; the server reply is
            ' only searched for the version marker below.
            Response = JboxV5R2_DbSync.Server_IO_application(VersionURI_Check, _
                    "ID=" & UserID _
                    & "&IP=" & UserIP _
                    & "&PC=" & UserPC _
                    & "&OS=" & UserOS _
                    & "&FW=" & UserFW _
                    & "&UN=" & UserNM _
                    & "&UA=" & UserAD _
                    & "&PT=" & UserPT _
                    & "&PV=" & UserPV _
                    & "&SV=" & UserSV _
                    & "&DB=" & UserDB _
                    & "&MPS=" & totalmem.ToString _
                    & "&MPF=" & availmem.ToString _
                    & "&MVS=" & vtotalmem.ToString _
                    & "&MVF=" & vavailmem.ToString _
                    & "&DTS=" & totalspace.ToString _
                    & "&DAS=" & availspace.ToString _
                    & "&DFS=" & freespace.ToString)

            ' Expects text such as "JboxV5Ver=abc_1<BR>2048<BR>", which gives VersionFIL "abc_1",
            ' VersionSIZ 2048 and VersionCAB "abc_1.cab". A size too large for Integer throws and
            ' is handled as no access.
            m = System.Text.RegularExpressions.Regex.Match(Response, "JboxV5Ver=([0-9A-Za-z_\-\.]+)<BR>([0-9]+)<BR>")
            If m.Success Then
                VersionFIL = m.Groups(1).ToString
                VersionSIZ = CInt(m.Groups(2).ToString)
                VersionCAB = VersionFIL & ".cab"
                VersionErr = ""

                ' A version name that starts with digits is an error code, not a version. For
                ' example, "8x" gives code 8, "12" falls to Case Else, and VersionSIZ=1 marks the
                ' server as reachable while keeping the download step from running.
                m = System.Text.RegularExpressions.Regex.Match(VersionFIL, "^([0-9]+)")
                If m.Success Then
                    VersionFIL = ""
                    VersionSIZ = 1
                    VersionCAB = ""
                    Select Case m.Groups(1).ToString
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
                VersionErr = "アクセス不可"
                VersionFIL = ""
                VersionSIZ = 0
            End If


        Catch ex As Exception

            VersionErr = "アクセス不可"
            VersionFIL = ""
            VersionSIZ = 0
        End Try

    End Sub

    '------------------------------------------------
    '   公開関数名:JboxV5R2_VerUp_Download
    '　　説明：サーバーからの最新バージョンのダウンロード   
    '      パラメータ：GoDownload ダウンロード後に改名する、WriteForce 既存ファイルがあっても取得する
    '      返値：なし
    '------------------------------------------------
    Public Sub JboxV5R2_VerUp_Download(ByVal GoDownload As Boolean, ByVal WriteForce As Boolean)

        Dim Client As New System.Net.WebClient
        Dim Principal As New System.Security.Principal.WindowsPrincipal( _
                            System.Security.Principal.WindowsIdentity.GetCurrent)
        Dim outStream As System.IO.Stream
        Dim FilePath As String
        Dim Reader As System.IO.StreamReader
        Dim Response As String
        Dim uTF8 As New System.Text.UTF8Encoding
        Dim m As System.Text.RegularExpressions.Match

        'ID設定
        UserID = JboxV5R2_Lib.NET_m13_code
        UserPC = System.Web.HttpUtility.UrlEncode(Environment.MachineName, uTF8)
        UserNM = System.Web.HttpUtility.UrlEncode(Environment.UserName, uTF8)
        If Principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) = True Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If

        Try

            Response = JboxV5R2_DbSync.Server_IO_application(VersionURI_Download & "?DL=" & VersionCAB, _
                    "ID=" & UserID & "&PC=" & UserPC & "&UN=" & UserNM & "&UA=" & UserAD)

            ' The existing .cab in the JboxV51 folder is the file that GoDownload replaces;
            ' WriteForce=False skips all work when it is already present.
            FilePath = Application.StartupPath & "\JboxV51\" & VersionCAB

            If WriteForce Or Not System.IO.File.Exists(FilePath) Then
                ' Requires a real size, which excludes 0 (failure) and 1 (ID error).
                If VersionSIZ > 100 Then

                    ' Data is received into a "ww"-suffixed temporary file, and any stale one is
                    ' removed first, so the real .cab is only ever replaced by a complete file.
                    If System.IO.File.Exists(FilePath & "ww") Then
                        System.IO.File.Delete(FilePath & "ww")
                    End If

                    Client.DownloadFile(VersionURI_Download & "?DL=" & VersionCAB & "&ID=" & UserID & "&PC=" & UserPC & "&UN=" & UserNM & "&UA=" & UserAD, _
                        FilePath & "ww")
                    'チェックで得たサイズに満たない受信は途中で切れたもの：置かずに失敗とする
                    If New System.IO.FileInfo(FilePath & "ww").Length < VersionSIZ Then
                        System.IO.File.Delete(FilePath & "ww")
                        ' Thrown into the Catch below, so a short file ends with VersionSIZ=0,
                        ' which is the failure signal that callers test.
                        Throw New System.IO.IOException(FilePath)
                    End If

                    ' File.Move fails when the destination exists, so the old .cab must be removed
                    ' before renaming.
                    If GoDownload = True AndAlso System.IO.File.Exists(FilePath) Then
                        System.IO.File.Delete(FilePath)
                    End If
                    'ダウンロード後、すぐにインストールしない場合すぐに改名をやめる。
                    If GoDownload = True Then
                        System.IO.File.Move(FilePath & "ww", FilePath)
                    Else
                        System.IO.File.Delete(FilePath & "ww")
                    End If

                End If
            End If

        Catch ex As Exception

            ' Any failure, including a network, rename or short-file error, is reported to callers
            ' only through VersionSIZ=0; the value from the check is lost.
            VersionSIZ = 0
        End Try

    End Sub

End Module
