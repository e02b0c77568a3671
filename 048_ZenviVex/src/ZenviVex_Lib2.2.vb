' Exchanges data with a sync web server and reads its replies. Server_IO_application posts a
' prepared string over HTTP and returns the raw reply, turning any failure into the text
' "<BODY>Sync Ng". Server_Res_dxx and Server_Res_mxx take the line after <BODY> and map its
' fixed-width prefix to a status code in rs plus a Boolean result. CheckRRcv checks four
' categories in a fixed order, and the SqlStrConv functions replace special characters with
' full-width look-alikes.
Option Strict Off
Option Explicit On 
Imports System
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Text

Module ZenviVex_Lib2
    Public db_m57_sync_flag As Integer = 1
    Public db_m57_sync_uri As String = ""
    Public NET_proxyAddr As String = ""
    Public NET_proxyPort As String = ""
    Public NET_Protocol As String = ""
    Public db_m13_code As String = ""
    Public db_m13_password As String = ""
    Public sync_uri_base As String = "/dbsync4"

    '** WEBサーバーとのデータやり取り
    Private NET_enc As Encoding = Encoding.GetEncoding("utf-8")
    Private boundary As String = Environment.TickCount.ToString()
    Private dq_1 As String = Chr(34) 'double quotation mark (")
    ''' <summary>
    ''' StrConv Wide turns the straight double quote into its full-width form, which both SqlStrConv
    ''' functions use as the replacement.
    ''' </summary>
    Private dq_2 As String = StrConv(dq_1, VbStrConv.Wide)

    ''**************************************
    ''WEBアプリケーションを起動
    ''**************************************
    Public Function Server_IO_application(ByVal sync_uri As String, ByRef PostStr As String) As String
        ' The return value stays empty until a reply is read or the Catch sets the failure text.
        Server_IO_application = ""
        Try
            '****** テスト用 *****
            If test_on3 = True Then
                MsgBox(sync_uri & vbCrLf & PostStr)
            End If
            Dim req As System.Net.WebRequest
            Dim httpReq As System.Net.HttpWebRequest
            req = Net.WebRequest.Create(sync_uri)
            httpReq = CType(req, System.Net.HttpWebRequest)

            'コネクションの再利用をしない(Falseは勝手に切断する)
            httpReq.KeepAlive = False
            'HTTPのバージョンを指定
            If NET_Protocol = "1.0" Then
                httpReq.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                httpReq.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            'プロキシポートチェック
            '▼「IEの プロキシのポート番号は 80 でよい。」　20090608
            If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                ' A port such as "8080" routes through NET_proxyAddr. An empty port or one
                ' starting with "-", such as "-1", gives a direct connection with no proxy. A
                ' non-numeric port makes CInt throw, which ends in the Catch.
                httpReq.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
            Else
                '▲「IEの プロキシのポート番号は 80 でよい。」　20090608
                'プロキシ緊急対応-1：プロキシ無し、20090521
                'プロキシ無し宣言
                httpReq.Proxy = Net.GlobalProxySelection.GetEmptyWebProxy()
                '▼「IEの プロキシのポート番号は 80 でよい。」　20090608
            End If
            '▲「IEの プロキシのポート番号は 80 でよい。」　20090608
            httpReq.Method = "POST"
            httpReq.ContentType = "application/x-www-form-urlencoded;"
            ' The timeout is in milliseconds, so 60000 gives the request one minute.
            httpReq.Timeout = 60000 '60sec
            Using reqStream As System.IO.Stream = req.GetRequestStream()
            'データを送信する
            Dim postData As Byte() = NET_enc.GetBytes(PostStr)
            reqStream.Write(postData, 0, postData.Length)
            reqStream.Close()
            End Using
            'サーバーからの応答を受信する
            Using objResp As System.Net.WebResponse = req.GetResponse()
            '応答データを受信するストリームを取得する
            Dim resStream As System.IO.Stream = objResp.GetResponseStream()
            '受信して表示
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(resStream, NET_enc)
            Server_IO_application = sr.ReadToEnd()

            '閉じる
            sr.Close()
            resStream.Close()
            End Using

        Catch ex As Exception
            ' Any exception, such as a bad URI, a timeout or an HTTP error status raised by
            ' GetResponse, becomes this text, so the parsers treat it like a server-side Sync Ng.
            Server_IO_application = "<BODY>Sync Ng"
        End Try

        '****** テスト用 *****
        If test_on4 = True Then
            MsgBox(Server_IO_application)
        End If
    End Function

    ''**************************************
    ''Result データ分析 
    ''**************************************
    Public Function Server_Res_dxx(ByVal RecvStr As String, ByRef rs As Integer, ByRef w_code_max As Long) As Boolean
        Dim matchRes As Match
        Server_Res_dxx = False
        w_code_max = 0
        rs = -1 'Noinit

        ' The pattern skips whitespace and line breaks after <BODY>, and the capture stops at the
        ' next line break, because "." does not match a newline.
        matchRes = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If matchRes.Success Then
            RecvStr = matchRes.Groups(1).ToString
            ' A body shorter than 12 characters returns False with rs = -1 and w_code_max = 0.
            If RecvStr.Length < 12 Then
                Exit Function
            End If

            Dim sdkey1 As String
            sdkey1 = RecvStr.Substring(0, 12)
            Select Case sdkey1
                Case "Auth Ok Recv"
                    ' For example, "Auth Ok Recv 1234" gives a Substring(13) of "1234", so
                    ' w_code_max = 1234, rs = 0 and the function returns True.
                    w_code_max = code_max(RecvStr.Substring(13))
                    Server_Res_dxx = True
                    rs = 0
                Case "Auth Ok RRcv"
                    w_code_max = code_max(RecvStr.Substring(13))
                    Server_Res_dxx = True
                    rs = 1
                ' Wait sets rs = 8, but the function still returns False and w_code_max stays 0.
                Case "Auth Ok Wait"
                    rs = 8
                Case "Sync Ng"
                    rs = 9
            End Select

        End If
    End Function

    Public Function Server_Res_mxx(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Dim matchRes As Match
        Server_Res_mxx = False
        rs = -1 'Noinit

        matchRes = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If matchRes.Success Then
            RecvStr = matchRes.Groups(1).ToString

            Dim sdkey1 As String
            '<BODY>Sync Ok
            '<BODY>Sync Ng
            If rs = -1 And RecvStr.Length >= 7 Then
                sdkey1 = RecvStr.Substring(0, 7)
                Select Case sdkey1
                    Case "Sync Ok"
                        rs = 0
                        Server_Res_mxx = True
                    Case "Sync Ng"
                        ' Sync Ng shares rs = 0 with Sync Ok, so callers can only tell the two
                        ' apart by the return value.
                        rs = 0
                        Server_Res_mxx = False
                End Select
            End If

            '<BODY>Auth Ok Recv
            '<BODY>Auth Ok RRcv
            '<BODY>Auth Ok Wait
            If rs = -1 And RecvStr.Length >= 12 Then
                sdkey1 = RecvStr.Substring(0, 12)
                Select Case sdkey1
                    Case "Auth Ok Recv"
                        rs = 0
                        Server_Res_mxx = True
                    Case "Auth Ok RRcv"
                        rs = 1
                        Server_Res_mxx = True
                    Case "Auth Ok Wait"
                        rs = 8
                        Server_Res_mxx = False
                End Select
            End If

        End If
    End Function

    Public Function CheckRRcv() As String
        Dim udrskip As Integer

        ' The categories are checked in the order m05, m31, m30, d01. The first one whose check
        ' returns True with udrskip = 1 is returned, and if none qualifies the result is an empty
        ' string.
        If GetRRcv_m05(udrskip) = True Then
            If udrskip = 1 Then
                Return "m05"
            End If
        End If

        If GetRRcv_m31(udrskip) = True Then
            If udrskip = 1 Then
                Return "m31"
            End If
        End If

        If GetRRcv_m30(udrskip) = True Then
            If udrskip = 1 Then
                Return "m30"
            End If
        End If

        If GetRRcv_d01(udrskip) = True Then
            If udrskip = 1 Then
                Return "d01"
            End If
        End If

        Return ""
    End Function

    Private Function code_max(ByRef in_str As String) As Long
        Dim matchRes As Match
        ' Only a run of digits at the start, after optional whitespace, is read. "  42 rest" gives
        ' 42, while "x42" or an empty string gives 0.
        matchRes = Regex.Match(in_str, "^[\s]*([0-9][0-9]*)")
        If matchRes.Success Then
            code_max = CLng(matchRes.Groups(1).ToString)
        Else
            code_max = 0
        End If
    End Function

    Public Function SqlStrConv1(ByRef in_str As String) As String
        ' Each listed character becomes its full-width counterpart; for example, a=b;"c" becomes
        ' a＝b；＂c＂.
        Return in_str.Replace("=", "＝") _
                    .Replace("<", "＜") _
                    .Replace(">", "＞") _
                    .Replace(";", "；") _
                    .Replace("&", "＆") _
                    .Replace(dq_1, dq_2)
    End Function

    Public Function SqlStrConv2(ByRef in_str As String) As String
        Return in_str.Replace("=", "＝") _
                .Replace("<", "＜") _
                .Replace(">", "＞") _
                .Replace(";", "；") _
                .Replace("&", "＆") _
                .Replace(dq_1, dq_2) _
                .Replace("'", "’")
    End Function

End Module
