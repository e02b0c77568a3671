Imports System.IO
Imports System.Web
Imports System.Diagnostics   ' 新旧入れ替えのためのライブラリを呼ぶ
Imports System.Net           ' ネット関連の処理を行うライブラリを呼ぶ
Imports System.Text          ' 文字コードの変換を行うライブラリを呼ぶ
Imports System.Text.RegularExpressions ' 正規表現ライブラリを呼ぶ
Imports System.Security.Principal
Imports System.Data.SqlClient

''' <summary>
''' Windows Forms form that runs the update check. The constructor reads the test flag and the
''' library code from the database. The Load handler then posts client details to the version
''' endpoint, downloads the module archive or discards a short copy of it, and disposes the form.
''' </summary>
Public Class JboxV5VerupJboxV5
    Inherits System.Windows.Forms.Form
    Dim Config_FileName As String = "JBOXLunch.conf"
    Dim Config_Jbox_FileName As String = "JBOXLogin.conf"
    Dim svn As String = ""
    Dim dbn As String = ""

    'サーバーにてバージョンをチェック
    'ファイルがなければ、ダウンロードする
    '新しいバージョンならば、ダウンロード時に上書き（ダウンロードしてから消す）

    Private VersionURI_Base As String = "http://update.example/JboxVerup/"

    'バージョンを得るURI
    Private VersionURI_PHP As String = "JboxV5_New_Ver.php"
    'ダウンロード用のURI
    Private DownloadURI_PNP As String = "JboxV5_New_Download.php"

    ' PHPから得られたバージョンと容量
    Private VersionFIL As String = ""
    ''' <summary>
    ''' Expected archive size parsed from the server reply. The Load handler downloads only when it
    ''' exceeds 100, and compares it with the local file length in bytes.
    ''' </summary>
    Private VersionSIZ As Integer = 0

    ' アプリケーションに関する情報
    Private UserID As String = ""
    ''' <summary>
    ''' These fields become form fields of the POST body. UserPC, UserNM and UserPT are URL-encoded
    ''' as UTF-8; the others are sent as they are.
    ''' </summary>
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

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New JboxV5VerupJboxV5)
    End Sub

    Private Sub Config_Load()
        ' Reads tab-separated key/value lines, and only lines that split into exactly two parts
        ' count. The key SystemTestVersion with the value "5219" ticks cb_TEST. Any error,
        ' including a missing file, is swallowed, leaving the box unchecked.
        Try
            Const pathname1 As String = "SystemTestVersion"
            Dim sr As StreamReader = File.OpenText(Application.StartupPath & "\" & Me.Config_FileName)
            Dim readLine As String
            While sr.Peek() >= 0
                readLine = sr.ReadLine
                Dim lineParts() As String = Split(readLine, vbTab)
                If lineParts.Length = 2 Then
                    Select Case lineParts(0)
                        Case pathname1
                            If lineParts(1) = "5219" Then
                                cb_TEST.Checked = True
                            End If
                    End Select
                End If
            End While
            sr.Close()
        Catch ex As Exception
        End Try
    End Sub
    'JBOXLogin.confの読込
    Private Sub read_ServerName()
        ' A line is considered only if it is longer than 12 characters before trimming and, once
        ' trimmed, starts with the tag. The tags are removed with Replace, so
        ' "<DBServer>sql01</DBServer>" gives "sql01". A later matching line overwrites an earlier
        ' one.
        If File.Exists(Application.StartupPath & "\" & Me.Config_Jbox_FileName) Then
            Dim sr As StreamReader = File.OpenText(Application.StartupPath & "\" & Me.Config_Jbox_FileName)
            While sr.Peek() >= 0
                Dim readLine As String = sr.ReadLine
                If readLine.Length > 12 Then
                    readLine = readLine.Trim
                    If Mid(readLine, 1, 10) = "<DBServer>" Then
                        svn = readLine.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    End If
                    If Mid(readLine, 1, 8) = "<DBName>" Then
                        dbn = readLine.Replace("<DBName>", "").Replace("</DBName>", "")
                    End If
                End If
            End While
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rereads JBOXLogin.conf on every call. When no server name is found it returns an empty
    ''' string, which GetUserID treats as a reason to skip the database.
    ''' </summary>
    Private Function DbConnectionString() As String
        read_ServerName()
        If svn.Length > 0 Then
            Return "user id=jboxv2;password=YOUR_DB_PASSWORD;server=" & svn & ";Trusted_Connection=no;database=jboxv2;connection reset = false;connection timeout=5"
        Else
            Return ""
        End If
    End Function
    Private Function GetUserID(ByVal Sql_Cons As String) As String
        Dim result_id As String = ""

        Dim Connection As SqlConnection = Nothing
        Dim Command As SqlCommand = Nothing
        Dim Reader As SqlDataReader = Nothing
        If Sql_Cons.Length <= 0 Then
            Return result_id
        End If
        Connection = New SqlConnection(Sql_Cons)
        ' The outer Try covers Open and the inner Try covers the query; both leave result_id empty
        ' on failure. When only the query fails, Close and Dispose still run.
        Try
            Dim sql_m13_Str As String
            Dim sql_m13_reader As SqlDataReader
            Dim sql_m13_command As SqlCommand
            Connection.Open()
            Try
                sql_m13_Str = "SELECT m13_code FROM m13_library"
                sql_m13_command = New SqlCommand(sql_m13_Str, Connection)
                sql_m13_reader = sql_m13_command.ExecuteReader()
                ' Only the first row of m13_library is used, so an empty table leaves the ID
                ' empty. A NULL code makes GetSqlString(0).Value throw, and the inner catch
                ' absorbs it.
                If sql_m13_reader.Read() Then
                    result_id = sql_m13_reader.GetSqlString(0).Value
                End If
                sql_m13_reader.Close()
            Catch ex As Exception
                'わざと失敗させる
            End Try
            Connection.Close()
            Connection.Dispose()
        Catch ex As Exception
            '処理中止
            'わざと停止  
        End Try
        Return result_id
    End Function
    Public Sub Init2()
        Config_Load()
        UserID = GetUserID(DbConnectionString)
    End Sub

    Public Sub New()
        MyBase.New()

        '    フォームデザイナで必要です。
        InitializeComponent()
        ' Runs after InitializeComponent because Config_Load sets cb_TEST, which must already
        ' exist. The database lookup therefore completes before the form loads.
        Init2()
        '    InitializeComponent() の呼び出しの後で初期化処理を追加します。

    End Sub


    Private Sub JboxV5Verup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' クラスをインスタンス化
        ' 必要項目を取得(アドレスとファイル名)
        Dim wc As New WebClient()
        Dim msg As String = ""
        Dim file_name As String = ""
        Dim file_path As String = ""
        Dim fi As FileInfo

        Dim utf8 As New System.Text.UTF8Encoding()

        'ADMIN権限用
        Dim prin As New WindowsPrincipal(WindowsIdentity.GetCurrent())

        Dim BodyStr As String
        Dim PostStr As String
        Dim FolderPath As String

        '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/
        ' PHPから得られたバージョンとモジュール名
        Dim RemoteVer As String
        Dim RemoteFil As String

        Dim UrlString As String

        '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/
        ' ログ情報（サーバーにその時点での情報を送信）

        '　現在のディレクトリを得る
        FolderPath = ""
        FolderPath = Application.StartupPath & "\"

        UserPC = HttpUtility.UrlEncode(Environment.MachineName, utf8)
        Try
            UserIP = System.Net.Dns.GetHostByName(UserPC).AddressList(0).ToString()
        Catch ex As Exception
            UserIP = "0.0.0.0"
        End Try
        UserNM = HttpUtility.UrlEncode(Environment.UserName, utf8)
        UserFW = Environment.Version.ToString()
        UserOS = Environment.OSVersion.ToString()
        If prin.IsInRole(WindowsBuiltInRole.Administrator) = True Then
            UserAD = "Admin"
        Else
            UserAD = "Other"
        End If
        UserPT = HttpUtility.UrlEncode(Application.StartupPath, utf8)
        ' Reads the file version of JboxV5R2.exe in the startup folder. This is outside the Try
        ' below, so a missing file throws FileNotFoundException from Load.
        UserPV = FileVersionInfo.GetVersionInfo(Application.StartupPath & "\JboxV5R2.exe").FileVersion
        ' Comes from the JboxV5Verup_Lib3 module fields, which GetServerName fills. DB_Name starts
        ' as "jboxv2".
        UserSV = DB_Server
        UserDB = DB_Name

        Try
            Dim active_uri As String
            active_uri = VersionURI_Base & VersionURI_PHP

            BodyStr = "ID=" & UserID & "&IP=" & UserIP & "&PC=" & UserPC & "&OS=" & UserOS & "&FW=" & UserFW & "&UN=" & UserNM & "&UA=" & UserAD & "&PT=" & UserPT & "&PV=" & UserPV & "&SV=" & UserSV & "&DB=" & UserDB
            PostStr = BodyStr
            msg = Server_IO_application(active_uri, PostStr)

            ' A reply such as "JboxV5Ver=V5_123<BR>4567<BR>" gives the module name "V5_123" and
            ' the size 4567. The failure string "<BODY>Sync Ng" does not match, so VersionFIL is
            ' cleared.
            Dim m As Match = Regex.Match(msg, "JboxV5Ver=([0-9A-Za-z_\-\.]+)<BR>([0-9]+)<BR>")

            If m.Success Then
                ' PHPから得られたバージョンとモジュール名
                RemoteFil = m.Groups(1).ToString()
                RemoteVer = m.Groups(2).ToString()
                Me.VersionFIL = RemoteFil
                ' CInt throws on a digit string beyond Integer range, and the catch below ends the
                ' update silently.
                Me.VersionSIZ = CInt(RemoteVer)

                ' 二つめのPHPに渡す情報（バージョン）がある場合に実行
                Dim m2 As Match = Regex.Match(RemoteFil, "^([0-9]+)")
                ' A module name starting with a digit, such as "1abc", lands here and nothing is
                ' downloaded, whatever the digit. Only names without a leading digit reach the
                ' download branch.
                If m2.Success Then
                    Dim VerIsF As String = m2.Groups(1).ToString()
                    ' 削除バージョン　必要なファイル返送なし
                    If VerIsF = "1" Then
                    ElseIf VerIsF = "2" Then
                    ElseIf VerIsF = "8" Then
                    Else
                    End If
                Else
                    file_name = RemoteFil & ".cab"
                    file_path = Application.StartupPath & "\JboxV51\" & file_name
                    ' バージョンが得られた時点で、バージョンとモジュール名を指定して
                    ' ダウンロードを実行し、ファイルを得たタイミングで、以前のファイルを削除する。
                    If IO.File.Exists(file_path) = False Then
                        ' ファイルが存在しない場合
                        If VersionSIZ > 100 Then
                            ' ファイルを生成
                            UrlString = Me.VersionURI_Base & Me.DownloadURI_PNP & "?DL=" & file_name & "&ID=" & Me.UserID & "&PV=" & Me.UserPV
                            ' The file is first written under the name plus "w" and renamed only
                            ' after DownloadFile returns, so a partial download never sits under
                            ' the final name. If the JboxV51 folder is absent, the download throws
                            ' and the catch below takes it.
                            wc.DownloadFile(UrlString, file_path & "w")
                            ' 一端はwを付けて作成
                            File.Move(file_path & "w", file_path)
                            ' ファイル移動
                            If IO.File.Exists(FolderPath & "JboxV5_old.txt") Then
                                ' The JboxV5_old.txt marker is removed only after a successful
                                ' download and rename.
                                IO.File.Delete(FolderPath & "JboxV5_old.txt")
                            End If
                        End If
                    Else

                        ' ファイルが存在する場合  容量比較
                        fi = New FileInfo(file_path)
                        ' A local archive shorter than the reported size, for example 3000 bytes
                        ' against 4567, counts as incomplete. It is deleted so a later run fetches
                        ' it again; an equal or larger file is kept.
                        If fi.Length < VersionSIZ Then
                            ' ダウンロードが不完全と判断    ファイルを削除
                            File.Delete(file_path)
                        End If
                    End If
                End If
            Else
                Me.VersionFIL = ""
            End If
        Catch ex As Exception
        End Try
        Me.Dispose()


    End Sub

    Private Sub cb_TEST_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_TEST.CheckedChanged
        ' The box is visible only while checked, so it appears only when the config turned test
        ' mode on.
        cb_TEST.Visible = cb_TEST.Checked
    End Sub

End Class
