Imports JboxV5R2_ConfigIO.ConfigVar
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Windows.Forms
Imports System.Net

''' <summary>
''' Holds the network settings and client-machine details shared with the other modules, and sends
''' URL-encoded form data to a server by HTTP POST, returning the reply text. GetNetParameter loads
''' the NET_ fields from the database, and they set the protocol version and proxy for both senders.
''' JboxV5R2_Check_System fills the User, Mem and Dsk fields, and the version check sends them. The
''' two senders differ only in proxy credentials and in what they return on failure.
''' </summary>
Module JboxV5Verup_Lib2

'要求配列
    Public NET_marcUri As String = ""
    Public NET_syncUri As String = ""
    Public NET_libsearchUri As String = ""
    Public NET_proxyAddr As String = ""
    ''' <summary>
    ''' Kept as text: empty, or starting with "-", means no proxy; otherwise it must convert with
    ''' CInt, so "8080" gives port 8080 while a non-numeric value throws inside the senders and ends
    ''' in their failure result.
    ''' </summary>
    Public NET_proxyPort As String = ""
    Public NET_proxyId As String = ""
    Public NET_proxyPw As String = ""
    ''' <summary>
    ''' Only the exact text "1.0" selects HTTP/1.0; any other value, including empty, gives
    ''' HTTP/1.1.
    ''' </summary>
    Public NET_Protocol As String = ""
    Public NET_syncFlg As Integer = 0
    Public NET_m13_code As String = ""

'システム要求配列
    Public VersionURI_Check As String = "http://vendor.example/JboxVerup/JboxV5_New_Ver.php"
    Public VersionURI_Download As String = "http://vendor.example/JboxVerup/JboxV5_New_Download.php"
    Public VersionFIL As String = ""
    ''' <summary>
    ''' The size from the reply on success, 1 when the server sent a status code instead of a file
    ''' name, 0 when the reply did not match, and -1 when the check threw.
    ''' </summary>
    Public VersionSIZ As Integer = 0
    Public VersionCAB As String = ""
    Public VersionErr As String = ""
    Public UserID As String = ""
    Public UserIP As String = ""
    Public UserPC As String = ""
    Public UserNM As String = ""
    Public UserAD As String = ""
    Public UserFW As String = ""
    Public UserOS As String = ""
    Public UserPT As String = ""
    Public UserPV As String = ""
    Public UserSV As String = ""
    Public UserDB As String = ""
    Public Mem_PS As Long = 0
    Public Mem_PF As Long = 0
    Public Mem_VS As Long = 0
    Public Mem_VF As Long = 0
    Public Dsk_TS As Long = 0
    Public Dsk_AS As Long = 0
    Public Dsk_FS As Long = 0
'---------------------------------------------------------
    Private NET_enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

	''' <summary>
	''' Posts PostStr, encoded as UTF-8, to sync_uri and returns the whole response body decoded as
	''' UTF-8; the proxy gets no credentials, and any failure yields the fixed text below instead of
	''' an exception.
	''' </summary>
	Public Function Server_IO_application(ByVal sync_uri As String, ByRef PostStr As String) As String
		Server_IO_application = ""
		Try
			Dim request As HttpWebRequest = CType(WebRequest.Create(sync_uri), HttpWebRequest)
			request.KeepAlive = False
			If NET_Protocol = "1.0" Then
				request.ProtocolVersion = HttpVersion.Version10
			Else
				request.ProtocolVersion = HttpVersion.Version11
			End If
			If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
				request.Proxy = New WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
			Else
				' An empty proxy makes the request go direct, bypassing any system default proxy.
				request.Proxy = GlobalProxySelection.GetEmptyWebProxy()
			End If
			request.Method = "POST"
			request.ContentType = "application/x-www-form-urlencoded;"
			request.Timeout = 60000
			Using req_stream As Stream = request.GetRequestStream
			Dim postBytes As Byte()
			postBytes = NET_enc.GetBytes(PostStr)
			req_stream.Write(postBytes, 0, postBytes.Length)
			req_stream.Close()
			End Using
			' ---------- Serverからデータを受信 ----------
			Using resp As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
			Dim res_stream As Stream = resp.GetResponseStream()
			Dim sr As StreamReader = New StreamReader(res_stream, NET_enc)
			Dim res As String = sr.ReadToEnd()
			sr.Close()
			res_stream.Close()
			Server_IO_application = res
			End Using
		Catch ex As Exception
			' Covers every failure, including DNS errors, timeouts and HTTP error statuses, which
			' GetResponse raises as WebException, so callers cannot tell the cause.
			Server_IO_application = "<BODY>Sync Ng"
		End Try
    End Function
	''' <summary>
	''' Same POST as Server_IO_application, but it also sends proxy credentials. On failure it
	''' returns the exception message in place of a body, so callers must inspect the text to tell
	''' success from error.
	''' </summary>
	Public Function Server_IO_Verup_application(ByVal sync_uri As String, ByRef PostStr As String) As String
		Server_IO_Verup_application = ""
		Try
			Dim request As HttpWebRequest = CType(WebRequest.Create(sync_uri), HttpWebRequest)
			request.KeepAlive = False
			If NET_Protocol = "1.0" Then
				request.ProtocolVersion = HttpVersion.Version10
			Else
				request.ProtocolVersion = HttpVersion.Version11
			End If
			If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
				request.Proxy = New WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                If NET_proxyId.Length > 0 Then request.Proxy.Credentials = New NetworkCredential(NET_proxyId, NET_proxyPw)
            Else
                request.Proxy = JboxV5Verup_Lib1.GlobalProxySelectionGetEmptyWebProxy
            End If
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded;"
			request.Timeout = 60000
            Using req_stream As Stream = request.GetRequestStream
            Dim postBytes As Byte()
            postBytes = NET_enc.GetBytes(PostStr)
            req_stream.Write(postBytes, 0, postBytes.Length)
            req_stream.Close()
            End Using
            ' ---------- Serverからデータを受信 ----------
            Using resp As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
            Dim res_stream As Stream = resp.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(res_stream, NET_enc)
            Dim res As String = sr.ReadToEnd()
            sr.Close()
            res_stream.Close()
            Server_IO_Verup_application = res
            End Using
            ' ------------------------------
        Catch ex As Exception
            ' The message comes back as if it were the reply; JboxV5R2_VerUp_Check finds no
            ' version pattern in it and stores it as VersionErr.
            Server_IO_Verup_application = ex.Message
        End Try
    End Function
End Module
