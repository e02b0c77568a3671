Imports System.IO
Imports System.Web
Imports System.Diagnostics   ' 新旧入れ替えのためのライブラリを呼ぶ
Imports System.Text          ' 文字コードの変換を行うライブラリを呼ぶ
Imports System.Xml           ' XMLライブラリを呼ぶ
Imports System.Net           ' ネット関連の処理を行うライブラリを呼ぶ

''' <summary>
''' Shared HTTP settings: GetNetParameter in JboxV5Verup_Lib3 fills the proxy and protocol fields,
''' and Server_IO_application reads them on every request.
''' </summary>
Module JboxV5Verup_Lib2
    Public NET_proxyAddr As String = ""
    Public NET_proxyPort As String = ""
    Public NET_Protocol As String = ""
    Public db_m13_code As String = ""
    Public db_m13_password As String = ""
    Private NET_enc As Encoding = System.Text.Encoding.GetEncoding("utf-8")

    ''' <summary>
    ''' Posts PostStr as UTF-8 form data and returns the whole response body. Any failure returns
    ''' "&lt;BODY&gt;Sync Ng" instead of throwing, so callers must check the text.
    ''' </summary>
    Public Function Server_IO_application(ByVal sync_uri As String, ByRef PostStr As String) As String
        Const sync_flag As String = "1"

        Dim Responce_str As String = ""

        Try

            Dim request As WebRequest = WebRequest.Create(sync_uri)

            ' DirectCast throws for a non-HTTP URI, and that ends in the same failure string.
            Dim hwr As HttpWebRequest = DirectCast(request, HttpWebRequest)
            hwr.KeepAlive = False
            If NET_Protocol = "1.0" Then
                hwr.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                hwr.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            ' A proxy is set only when a port is given and does not start with "-"; a non-numeric
            ' port makes CInt throw. Otherwise the empty proxy forces a direct connection.
            If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                hwr.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
            Else
                hwr.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy()
            End If
            ' ********************************************
            hwr.Method = "POST"
            ' ContentTypeを指定する必要あり
            hwr.ContentType = "application/x-www-form-urlencoded;"
            ' タイムアウト時間を指定
            hwr.Timeout = 60000

            ' 送信するポストデータを作成
            Dim s As Stream = request.GetRequestStream()

            Dim buf As Byte() = NET_enc.GetBytes(PostStr)
            s.Write(buf, 0, buf.Length)
            ' The request stream is closed before GetResponse so the full body has been written.
            s.Close()

            Dim response As WebResponse = request.GetResponse()
            'メッセージボディの取得
            Dim resStream As Stream = response.GetResponseStream()

            'ボディの内容を表示する
            Dim sr As New StreamReader(resStream, NET_enc)
            ' The body is decoded as UTF-8 regardless of the charset the server declares.
            Responce_str = sr.ReadToEnd()
            sr.Close()
            resStream.Close()

        Catch ex As Exception
            'サーバーにアクセスできない
            Responce_str = "<BODY>Sync Ng"
        End Try

        Return Responce_str
    End Function
End Module
