Imports System.Web
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Security.Principal

'--------------------------------------------------------------------------------
'　機能：起動処理
'--------------------------------------------------------------------------------
Partial Public Class JboxV5VerupJboxV5

    Private VersionURI_Base As String = "http://updates.example/JboxVerup/"
    Private VersionURI_PHP As String = "JboxV5_New_Ver.php"
    Private DownloadURI_PNP As String = "JboxV5_New_Download.php"


    ''' <summary>
    ''' Entry point that runs the form's message loop, which ends once the form created here is
    ''' closed or disposed.
    ''' </summary>
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New JboxV5VerupJboxV5)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs the whole update sequence once at load. The download reads VersionCAB, VersionSIZ and
    ''' the NET_ settings, so it comes after configuration, network parameters and the version
    ''' check.
    ''' </summary>
    Private Sub JboxV5Verup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            'Work領域の初期化
            ConfigVarInit()

            'config.iniファイルの読み込み
            LoadConfig()

            '接続サーバーの選択
            GetServerName()

            'SQLの接続文字列作成
            SetDbConnectionString()

            'ネットワークパラメータの読み込み
            GetNetParameter()

            'バージョン情報のチェック＆ダウンロード
            JboxV5R2_VerUp_Check()
            ' GoDownload True keeps the received file; WriteForce False skips the download when
            ' the file already exists.
            JboxV5R2_VerUp_Download(True, False)


        Catch ex As Exception

        End Try

        ' Disposing the form ends Application.Run, so the program exits whether or not an
        ' exception was caught above.
        Me.Dispose()

    End Sub


    ''' <summary>
    ''' Downloads VersionCAB into the JboxV51 folder under the startup path. It first writes a
    ''' temporary copy named with a "ww" suffix, so an incomplete transfer never replaces the
    ''' existing file.
    ''' </summary>
    Public Sub JboxV5R2_VerUp_Download(ByVal GoDownload As Boolean, ByVal WriteForce As Boolean)

        Dim myUrl As String

        Dim myStm As Stream
        Dim myBr As BinaryReader
        Dim myBw As BinaryWriter
        Dim myFsw As Stream
        Dim myFn As String
        Dim myHr As HttpWebRequest
        Dim myRes As HttpWebResponse

        'UTF-8エンコードするためのEncodingオブジェクト
        Dim u8 As New System.Text.UTF8Encoding()

        ' Machine and user names are UTF-8 URL-encoded so that spaces or non-ASCII characters
        ' cannot break the query string.
        UserID = NET_m13_code
        UserPC = System.Web.HttpUtility.UrlEncode(System.Environment.MachineName, u8)
        UserNM = System.Web.HttpUtility.UrlEncode(System.Environment.UserName, u8)

        Dim WP As WindowsPrincipal
        WP = New WindowsPrincipal(WindowsIdentity.GetCurrent)
        ' Sent as the UA parameter: "Admin" only when the current Windows identity is in the
        ' built-in Administrators role.
        If WP.IsInRole(WindowsBuiltInRole.Administrator) Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If


        Try
            '--------------------------------------------------------------------
            ' ファイルをダウンロードのうえメモリに読み込む
            '--------------------------------------------------------------------
            myFn = Application.StartupPath & "\JboxV51\" & VersionCAB


            '--バージョンチェック
            If WriteForce = True Or System.IO.File.Exists(myFn) = False Then

                ' A size of 100 or less means no download is attempted, for example 0 after an
                ' earlier failure.
                If VersionSIZ > 100 Then

                    '--ファイルが存在したら削除
                    If File.Exists(myFn & "ww") Then
                        File.Delete(myFn & "ww")
                    End If

                    '--ダウンロード
                    myUrl = VersionURI_Download & "?DL=" & VersionCAB & "&ID=" & UserID & "&PC=" & UserPC & "&UN=" & UserNM & "&UA=" & UserAD

                    myHr = CType(System.Net.WebRequest.Create(myUrl), HttpWebRequest)

                    ' Only the exact text "1.0" selects HTTP/1.0; any other value uses HTTP/1.1.
                    If NET_Protocol = "1.0" Then
                        myHr.ProtocolVersion = System.Net.HttpVersion.Version10
                    Else
                        myHr.ProtocolVersion = System.Net.HttpVersion.Version11
                    End If

                    ' A port starting with "-" means no proxy. Otherwise CInt must parse the port;
                    ' non-numeric text throws and ends in the catch below.
                    If Mid(NET_proxyPort, 1, 1) <> "-" Then
                        myHr.Proxy = New WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                        If NET_proxyId.Length > 0 Then
                            myHr.Proxy.Credentials = New NetworkCredential(NET_proxyId, NET_proxyPw)
                        End If
                    Else
                        myHr.Proxy = JboxV5Verup_Lib1.GlobalProxySelectionGetEmptyWebProxy()
                    End If

                    myRes = CType(myHr.GetResponse(), HttpWebResponse)
                    Using myRes
                        myStm = myRes.GetResponseStream()
                        Using myStm
                            myBr = New BinaryReader(myStm)
                            myFsw = File.Create(myFn & "ww")
                            Using myFsw
                                myBw = New BinaryWriter(myFsw)

                                ' One call reads at most 104857600 bytes (100 × 1024 × 1024), so
                                ' anything beyond that is not written.
                                myBw.Write(myBr.ReadBytes(104857600))  '100Meg

                                '--後片付け
                                myBw.Close()
                                myBr.Close()
                                myFsw.Close()
                                myStm.Close()
                            End Using
                        End Using
                    End Using
                    '--チェックで得たサイズに満たない受信は途中で切れたもの：置かずに失敗とする
                    If New FileInfo(myFn & "ww").Length < VersionSIZ Then
                        File.Delete(myFn & "ww")
                        ' Throwing here reaches the catch, which resets VersionSIZ.
                        Throw New IOException(myFn)
                    End If

                    ' The old file is removed first because File.Move fails when the target
                    ' exists. With GoDownload False it is still removed and the new copy is
                    ' discarded.
                    If File.Exists(myFn) Then
                        File.Delete(myFn)
                    End If
                    If GoDownload Then
                        File.Move(myFn & "ww", myFn)
                    Else
                        File.Delete(myFn & "ww")
                    End If

                End If
            End If

        Catch ex As Exception
            ' Resetting to 0 records the failure, and any later call skips the download because 0
            ' is not above 100.
            VersionSIZ = 0
        End Try

    End Sub


    Private Sub cb_TEST_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_TEST.CheckedChanged
        ' Unchecking the box also hides it.
        cb_TEST.Visible = cb_TEST.Checked
    End Sub
End Class
