' Shared helpers for the launcher. It builds version text for the programs and libraries beside
' the startup executable, and it sends form-encoded HTTP POST requests. Those requests take their
' protocol version and proxy from the module-level NET_ settings, which GetNetParameter overwrites
' from the m57_uri table; with the defaults they use HTTP/1.1 and no proxy. Request failures come
' back as a fixed reply text plus InetErrFlag, not as exceptions.
Imports System.Text
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports System.Net
Imports System.Security
Imports System.Security.Cryptography
Imports System.Web
Module Lunch_Lib

    Public WorkPath As String
    Public exec_err As Boolean = False              '#### 処理中にエラーが発生したら true になる
    ''' <summary>
    ''' Set to True by Server_IO_applicationGetPost on any request failure; nothing here resets it,
    ''' so a caller that checks it after several requests sees any earlier failure too.
    ''' </summary>
    Public InetErrFlag As Boolean = False
    ''' <summary>
    ''' The same UTF-8 encoding turns the POST body into bytes and decodes the response body.
    ''' </summary>
    Private NET_enc As Encoding = System.Text.Encoding.GetEncoding("utf-8")  ' POST データエンコード

    Private SystemErrorUploadURI As String = "http://updates.example/JboxVerup/JboxShotUpld.php"


    Public WorkPath_w As String = "temp"               ' temp work directory

    ''' <summary>
    ''' With an empty port, or one starting with "-", requests go out directly with no proxy.
    ''' </summary>
    Public NET_proxyAddr As String = ""      '172.16.4.1
    Public NET_proxyPort As String = ""      '6544
    Public NET_Protocol As String = ""       '"1.1"  or 1.0


    ''' <summary>
    ''' Reads only the first row of m57_uri, taking columns 2 to 4 as proxy address, port and
    ''' protocol, then replaces them with fixed values. After a successful read the result is
    ''' therefore no proxy and HTTP/1.1. Any exception is swallowed and the previous settings stay.
    ''' The function never assigns a return value, so it yields False.
    ''' </summary>
    Public Function GetNetParameter() As Boolean
        '############  環境情報取得

        Try
            Dim my_Command As SqlCommand
            Dim my_Reader As SqlDataReader
            Dim SQLserverDB As SqlConnection
            Dim s_sql As String = "SELECT m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol FROM m57_uri"

            my_Command = New SqlCommand(s_sql, SQLserverDB)
            my_Reader = my_Command.ExecuteReader()
            If my_Reader.Read Then
                NET_proxyAddr = my_Reader.GetSqlString(2).Value
                NET_proxyPort = my_Reader.GetSqlString(3).Value
                NET_Protocol = my_Reader.GetSqlString(4).Value

                ' 値はとりあえず無効
                NET_proxyAddr = ""
                NET_proxyPort = ""
                NET_Protocol = "1.1"
            End If
            my_Reader.Close()
            my_Command.Dispose()
            '################################################
        Catch ex As Exception
            '## 環境情報取得失敗はエラー表示しない

        End Try

    End Function

    ''' <summary>
    ''' Returns one line of the form "name : version" plus CRLF, reading the version resource of the
    ''' file at Exec_Path\FileName.
    ''' </summary>
    Private Function GetFileVersion(ByVal Exec_Path As String, ByVal FileName As String) As String
        '############  ファイルのバージョン取得
        Return FileName & " : " & FileVersionInfo.GetVersionInfo(Exec_Path & "\" & FileName).FileVersion & ControlChars.CrLf

    End Function
    ''' <summary>
    ''' Does the same version lookup as GetFileVersion but returns only the version behind a fixed
    ''' label, without the file name.
    ''' </summary>
    Public Function NowFileVersion(ByVal Exec_Path As String, ByVal FileName As String) As String
        '############  ファイルのバージョン取得
        Return "現在のバージョン：" & FileVersionInfo.GetVersionInfo(Exec_Path & "\" & FileName).FileVersion & ControlChars.CrLf

    End Function

    ''' <summary>
    ''' Scans the startup folder once, comparing extensions case-insensitively, and groups the
    ''' result by type. For example, A.dll and B.EXE give the B.EXE line first, then the A.dll line,
    ''' because all .exe lines come before .dll and .ocx lines regardless of directory order.
    ''' </summary>
    Public Function SystemFileVersion() As String
        '############  起動モジュールファイルのバージョン取得
        Dim s_exe As String = ""
        Dim s_dll As String = ""
        Dim s_ocx As String = ""
        Dim strPath As String
        strPath = Application.StartupPath
        Dim di As New DirectoryInfo(strPath)
        For Each fi As FileInfo In di.GetFiles()
            If String.Compare(fi.Extension, ".exe", True) = 0 Then
                s_exe = s_exe & GetFileVersion(strPath, fi.Name)
            End If
            If String.Compare(fi.Extension, ".dll", True) = 0 Then
                s_dll = s_dll & GetFileVersion(strPath, fi.Name)
            End If
            If String.Compare(fi.Extension, ".ocx", True) = 0 Then
                s_ocx = s_ocx & GetFileVersion(strPath, fi.Name)
            End If
        Next

        Return s_exe & s_dll & s_ocx

    End Function

    ''' <summary>
    ''' Always returns False, so callers always take their not-connected path.
    ''' </summary>
    Public Function InetCheckOk() As Boolean
        '############  ネット接続OKをチェックするルーチン
        '#  インターネット接続可能チェック

        Return False
    End Function


    ''' <summary>
    ''' Sends PostStr as a UTF-8 form body to UriStr with GetStr as the query string, and returns
    ''' the whole response as text. Any failure, including a bad proxy port, timeout or HTTP error,
    ''' returns "&lt;BODY&gt;Ng" and sets InetErrFlag. Callers must therefore compare the reply
    ''' against that text. The ByRef parameters are not changed.
    ''' </summary>
    Public Function Server_IO_applicationGetPost(ByVal UriStr As String, ByRef GetStr As String, ByRef PostStr As String) As String
        '############  HTTP POST URIまたはHTTP GET URI  読み込み

        Dim responseText As String = ""
        Dim myResponse As WebResponse = Nothing
        Dim myRequestStream As Stream = Nothing
        Dim myReader As StreamReader = Nothing
        Try


            Dim myResponseStream As Stream
            Dim myString As String
            Dim myRequest As WebRequest
            Dim mySendData As Byte()
            Dim myHttpWebRequest As HttpWebRequest

            myString = UriStr & "?" & GetStr & ""
            '## リクエストを作る
            myRequest = WebRequest.Create(myString)


            ' PROXY 設定   ####################################################################
            myHttpWebRequest = CType(myRequest, HttpWebRequest)
            ' Only the exact text "1.0" selects HTTP/1.0; any other value, including empty, uses
            ' 1.1.
            If NET_Protocol = "1.0" Then
                myHttpWebRequest.ProtocolVersion = HttpVersion.Version10

            Else
                myHttpWebRequest.ProtocolVersion = HttpVersion.Version11
            End If

            ' CInt throws on a non-numeric port, and that lands in the Catch like any network
            ' error.
            If NET_proxyPort.Length > 0 AndAlso Mid$(NET_proxyPort, 1, 1) <> "-" Then
                myHttpWebRequest.Proxy = New WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
            Else
                ' An empty proxy forces a direct connection instead of falling back to the system
                ' default proxy.
                myHttpWebRequest.Proxy = GlobalProxySelection.GetEmptyWebProxy()
            End If

            myHttpWebRequest.Method = "POST"
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded;"
            myHttpWebRequest.Timeout = 60000 ' 60秒
            Dim CRED As New System.Net.NetworkCredential("USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER")
            myHttpWebRequest.Credentials = CRED

            '## POSTデータを書き込む
            myRequestStream = myRequest.GetRequestStream()
            mySendData = NET_enc.GetBytes(PostStr)
            myRequestStream.Write(mySendData, 0, mySendData.Length)
            ' The request stream has to be closed before GetResponse so the body is complete when
            ' the request is sent.
            myRequestStream.Close()

            '## レスポンスを取得
            myResponse = myRequest.GetResponse()
            myResponseStream = myResponse.GetResponseStream()

            '## レスポンスから文字列を取得
            myReader = New StreamReader(myResponseStream, NET_enc)
            responseText = myReader.ReadToEnd()
            '## 後処理
            myReader.Close()
            myResponseStream.Close()
        Catch ex As Exception
            responseText = "<BODY>Ng"
            InetErrFlag = True

        Finally
            ' The streams may already be closed; the inner Try keeps a cleanup error from
            ' replacing the reply text that will be returned.
            Try
                If myRequestStream IsNot Nothing Then myRequestStream.Close()
                If myReader IsNot Nothing Then myReader.Close()
                If myResponse IsNot Nothing Then myResponse.Close()
            Catch
            End Try
        End Try
        Return responseText
    End Function

End Module
