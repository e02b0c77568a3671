' Talks to the sync server over HTTP and interprets its replies. Server_IO_application posts a
' UTF-8 body and returns the reply text, and Server_IO_Download saves a response body to a file.
' Both take protocol version and proxy settings from the public NET_ fields, which other code must
' fill first. Server_Res_dxx and Server_Res_mxx turn the first line after <BODY> into a status
' code, and a failed post comes back as "<BODY>Sync Ng" so they map it to 9. SqlStrConv1 and
' SqlStrConv2 replace delimiter characters with full-width forms.
Imports System.Net
Imports System.Text.RegularExpressions

Module ZenviVex_Lib2

    Public NET_marcUri As String = ""
    Public NET_syncUri As String = ""
    Public NET_libsearchUri As String = ""
    Public NET_proxyAddr As String = ""
    ''' <summary>
    ''' A proxy is used only when this is non-empty and does not start with "-"; it must then parse
    ''' as an integer.
    ''' </summary>
    Public NET_proxyPort As String = ""
    Public NET_Protocol As String = ""
    Public NET_proxyId As String = ""
    Public NET_proxyPw As String = ""

    Public NET_syncFlg As Integer = 0
    Public db_m13_code As String = ""
    Public db_m13_password As String = ""

    Public sync_uri_base As String = "/dbsync4"
    ''' <summary>
    ''' Used both to encode the POST body and to decode the reply.
    ''' </summary>
    Private NET_enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
    Private boundary As String = Environment.TickCount.ToString


    Private dq_1 As String = """"
    ''' <summary>
    ''' Full-width double quote, computed through CvStrConv when this module initializes, using
    ''' whatever CvStrConvMode holds at that moment.
    ''' </summary>
    Private dq_2 As String = CvStrConv(dq_1, VbStrConv.Wide)

    '-------------------------------------------------------------------------------
    '　関数名　：Server_IO_application
    '　機能　　：サーバーＩＯサブルーチン
    '　備考　　：
    '-------------------------------------------------------------------------------
    Public Function Server_IO_application(ByVal sync_uri As String, ByRef PostStr As String) As String
        Server_IO_application = ""
        Try
            ' Debug flags from vars show the request here and the reply at the end in message
            ' boxes, which block until dismissed.
            If test_on3 = True Then MsgBox(sync_uri & vbNewLine & PostStr)

            'リクエストオブジェクト生成
            Dim httpWebReq As System.Net.WebRequest
            Dim httpWebReq2 As System.Net.HttpWebRequest
            httpWebReq = System.Net.WebRequest.Create(sync_uri)
            httpWebReq2 = DirectCast(httpWebReq, System.Net.HttpWebRequest)
            httpWebReq2.KeepAlive = False
            If NET_Protocol = "1.0" Then
                httpWebReq2.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                httpWebReq2.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            ' An empty port or one starting with "-" means no proxy: the empty proxy sends the
            ' request directly instead of through the system default. A non-numeric port makes
            ' CInt throw, which is caught and reported as Sync Ng.
            If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                httpWebReq2.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                If NET_proxyId.Length > 0 Then
                    httpWebReq2.Proxy.Credentials = New System.Net.NetworkCredential(NET_proxyId, NET_proxyPw)
                End If
            Else
                httpWebReq2.Proxy = GlobalProxySelectionGetEmptyWebProxy()
            End If

            'ＰＯＳＴ
            httpWebReq2.Method = "POST"
            httpWebReq2.ContentType = "application/x-www-form-urlencoded;"
            ' 600000 ms is ten minutes, applied to obtaining the request stream and the response.
            httpWebReq2.Timeout = 600000

            'PostDataの書き込み
            Using reqStream1 As System.IO.Stream = httpWebReq.GetRequestStream()
            ' The body is PostStr's UTF-8 bytes exactly as given; no URL encoding is applied here.
            Dim postData() As Byte = NET_enc.GetBytes(PostStr)
            reqStream1.Write(postData, 0, postData.Length)
            ' The request stream is closed before GetResponse, so the body is complete when the
            ' reply is requested.
            reqStream1.Close()
            End Using

            'サーバーから受信
            Using webResponse As System.Net.WebResponse = httpWebReq.GetResponse()
            Dim resStream As System.IO.Stream = webResponse.GetResponseStream()
            Dim sr As New System.IO.StreamReader(resStream, NET_enc)
            Server_IO_application = sr.ReadToEnd()
            sr.Close()
            resStream.Close()
            End Using

        Catch ex As Exception
            ' Any failure, including timeouts, HTTP error statuses raised as WebException and bad
            ' proxy settings, becomes this string, which Server_Res_dxx and Server_Res_mxx read as
            ' rs = 9.
            Server_IO_application = "<BODY>Sync Ng"
        End Try
        If test_on4 = True Then MsgBox(Server_IO_application)
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：Server_IO_Download
    '　機能　　：サーバーＩＯダウンロード
    '　備考　　：
    '-------------------------------------------------------------------------------
    Public Function Server_IO_Download(ByVal download_uri As String, ByVal WriteFileName As String) As Boolean
        ' Returns True on success and False on any exception. The body goes to WriteFileName &
        ' "ww" first and replaces the target only after the whole read and write finished, so a
        ' download that fails midway leaves the previous file in place.
        Server_IO_Download = True
        Dim webResponse As System.Net.HttpWebResponse = Nothing
        Dim fsMustdown As System.IO.Stream = Nothing
        Try
            ' No Timeout is set on this request, so the HttpWebRequest default applies.
            Dim WReq2 As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(download_uri), System.Net.HttpWebRequest)

            If NET_Protocol = "1.0" Then
                WReq2.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                WReq2.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                WReq2.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                If NET_proxyId.Length > 0 Then
                    WReq2.Proxy.Credentials = New System.Net.NetworkCredential(NET_proxyId, NET_proxyPw)
                End If
            Else
                WReq2.Proxy = GlobalProxySelectionGetEmptyWebProxy()
            End If

            webResponse = DirectCast(WReq2.GetResponse(), System.Net.HttpWebResponse)

            Dim resStream As System.IO.Stream = webResponse.GetResponseStream()
            Dim br As New System.IO.BinaryReader(resStream)

            fsMustdown = System.IO.File.Create(WriteFileName & "ww")
            Dim brMustdown As New System.IO.BinaryWriter(fsMustdown)
            ' ReadBytes returns at most 104857600 bytes (100 MB); a longer body is cut at that
            ' size without error.
            brMustdown.Write(br.ReadBytes(1024 * 1024 * 100))
            brMustdown.Close()
            br.Close()
            fsMustdown.Close()
            resStream.Close()

            ' The target is deleted first because File.Move throws when the destination already
            ' exists.
            If System.IO.File.Exists(WriteFileName) = True Then
                System.IO.File.Delete(WriteFileName)
            End If
            System.IO.File.Move(WriteFileName & "ww", WriteFileName)

        Catch ex As Exception
            If fsMustdown IsNot Nothing Then fsMustdown.Close()
            If webResponse IsNot Nothing Then webResponse.Close()
            Server_IO_Download = False
        End Try
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：Server_Res_dxx
    '　機能　　：レスポンスdxx受信関数
    '　備考　　：
    ' 0：Auth Ok Recv送信中
    ' 1：Auth Ok Rcev送信中：取込時再送信なし
    ' 8：Auth Ok Wait送信中
    ' 9：Sync Ng
    '-------------------------------------------------------------------------------
    Public Function Server_Res_dxx(ByVal RecvStr As String, ByRef rs As Integer, ByRef w_code_max As Long) As Boolean
        Dim CheckStr As String
        Dim k As Match
        Server_Res_dxx = False
        w_code_max = 0
        rs = -1

        ' Takes the rest of the line after <BODY> and any whitespace or line breaks; '.' stops at
        ' the next newline, so only that first line is examined.
        k = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If k.Success = True Then
            RecvStr = k.Groups(1).ToString
            ' The prefix is up to 12 characters. For "Auth Ok Recv" and "Auth Ok RRcv", the serial
            ' number is parsed from index 13, after the token and one separator. Example: "Auth Ok
            ' Recv 1234" gives rs = 0, w_code_max = 1234 and True.
            If RecvStr.Length >= 7 Then
                CheckStr = RecvStr.Substring(0, Math.Min(12, RecvStr.Length))
                If CheckStr = "Auth Ok Recv" Then
                    w_code_max = code_max(RecvStr.Substring(13))
                    Server_Res_dxx = True
                    rs = 0
                ElseIf CheckStr = "Auth Ok RRcv" Then
                    w_code_max = code_max(RecvStr.Substring(13))
                    Server_Res_dxx = True
                    rs = 1
                ElseIf CheckStr = "Auth Ok Wait" Then
                    ' "Auth Ok Wait" and "Sync Ng" set rs but leave the result False; any other
                    ' text leaves rs = -1 and w_code_max = 0.
                    rs = 8
                ElseIf RecvStr.StartsWith("Sync Ng", StringComparison.Ordinal) Then
                    rs = 9
                End If
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：Server_Res_mxx
    '　機能　　：レスポンスmxx受信関数
    '　備考　　：
    ' 0：Sync Ok 同期終了
    ' 0：Auth Ok Recv送信中
    ' 1：Auth Ok Rcev送信中：取込時再送信なし
    ' 8：Auth Ok Wait送信中
    ' 9：Sync Ng
    '-------------------------------------------------------------------------------
    Public Function Server_Res_mxx(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Dim CheckStr As String
        Dim k As Match
        Server_Res_mxx = False
        rs = -1

        k = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If k.Success = True Then
            RecvStr = k.Groups(1).ToString
            ' The 7-character "Sync Ok" and "Sync Ng" tests run first, and the 12-character tokens
            ' are tried only while rs is still -1. Example: "Sync Ok" gives rs = 0 and True, while
            ' "Auth Ok Wait" gives rs = 8 and False.
            If rs = -1 And RecvStr.Length >= 7 Then
                CheckStr = RecvStr.Substring(0, 7)
                If CheckStr = "Sync Ok" Then
                    rs = 0
                    Server_Res_mxx = True
                ElseIf CheckStr = "Sync Ng" Then
                    rs = 9
                    Server_Res_mxx = False
                End If
            End If
            ' Unlike Server_Res_dxx, no serial number is parsed from these replies.
            If rs = -1 And RecvStr.Length >= 12 Then
                CheckStr = RecvStr.Substring(0, 12)
                If CheckStr = "Auth Ok Recv" Then
                    rs = 0
                    Server_Res_mxx = True
                ElseIf CheckStr = "Auth Ok RRcv" Then
                    rs = 1
                    Server_Res_mxx = True
                ElseIf CheckStr = "Auth Ok Wait" Then
                    rs = 8
                    Server_Res_mxx = False
                End If
            End If
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：CheckRRcv
    '　機能　　：
    '　備考　　：
    '-------------------------------------------------------------------------------
    Public Function CheckRRcv() As String
        ' Asks the table modules in the fixed order m05, m31, m30, d01 and returns the name of the
        ' first whose getter succeeds with value 1, or an empty string when none does. Reordering
        ' the branches changes which table wins when several qualify.
        Dim rrcv As Integer
        If ZenviVex_Lib3_m05.GetRRcv_m05(rrcv) = True AndAlso rrcv = 1 Then
            CheckRRcv = "m05"
        ElseIf ZenviVex_Lib3_m31.GetRRcv_m31(rrcv) = True AndAlso rrcv = 1 Then
            CheckRRcv = "m31"
        ElseIf ZenviVex_Lib3_m30.GetRRcv_m30(rrcv) = True AndAlso rrcv = 1 Then
            CheckRRcv = "m30"
        ElseIf ZenviVex_Lib3_d01.GetRRcv_d01(rrcv) = True AndAlso rrcv = 1 Then
            CheckRRcv = "d01"
        Else
            CheckRRcv = ""
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：code_max
    '　機能　　：シリアルナンバー取得
    '　備考　　：
    '-------------------------------------------------------------------------------
    Private Function code_max(ByRef in_str As String) As Long
        Dim k As Match
        ' Matches leading whitespace then one or more digits, ignoring anything after the digits.
        ' Example: " 42 rows" gives 42 and "abc" gives 0; a digit run too large for Long makes
        ' CLng throw.
        k = Regex.Match(in_str, "^[\s]*([0-9][0-9]*)")
        If k.Success = True Then
            code_max = CLng(k.Groups(1).ToString)
        Else
            code_max = 0
        End If
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：SqlStrConv1
    '　機能　　：SQL文の分解文字の置き換え１
    '　備考　　：
    '-------------------------------------------------------------------------------
    Public Function SqlStrConv1(ByRef in_str As String) As String
        ' Swaps =, <, >, ;, & and the double quote for their full-width forms. No replacement
        ' yields a character that a later one replaces, so the order does not matter. Example:
        ' a="b" becomes a＝＂b＂.
        SqlStrConv1 = in_str.Replace("=", "＝"). _
                        Replace("<", "＜"). _
                        Replace(">", "＞"). _
                        Replace(";", "；"). _
                        Replace("&", "＆"). _
                        Replace(dq_1, dq_2)
    End Function
    '-------------------------------------------------------------------------------
    '　関数名　：SqlStrConv2
    '　機能　　：SQL文の分解文字の置き換え２
    '　備考　　：
    '-------------------------------------------------------------------------------
    Public Function SqlStrConv2(ByRef in_str As String) As String
        ' Same as SqlStrConv1, plus the single quote becomes ’. Example: it's becomes it’s.
        SqlStrConv2 = in_str.Replace("=", "＝"). _
                        Replace("<", "＜"). _
                        Replace(">", "＞"). _
                        Replace(";", "；"). _
                        Replace("&", "＆"). _
                        Replace(dq_1, dq_2). _
                        Replace("'", "’")
    End Function

End Module
