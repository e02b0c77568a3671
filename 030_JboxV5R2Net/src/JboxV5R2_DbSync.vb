' Exchanges form-encoded HTTP POST requests with a sync server and reads the server's short status
' reply. Server_IO_m30 and TestServer_IO_m30 build a step-specific URL and a field string,
' Server_IO_application sends it with the configured protocol and proxy, and Server_Res_dxx or
' Server_Res_mxx turn the text after "<BODY>" into a status code in rs. Any transport failure
' becomes the synthetic reply "<BODY>Sync Ng" and sets the shared InetErrFlag. In this module,
' only a successful TestPost_m30 or TestStat_m30 clears that flag.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Public Module JboxV5R2_DbSync

    ''' <summary>
    ''' Server_IO_m30 and TestServer_IO_m30 search NET_syncUri for this base plus ".php" and insert
    ''' "_m30_&lt;stp&gt;" before ".php", so "/dbsync4.php" with stp 1 becomes "/dbsync4_m30_1.php";
    ''' if the text is absent the URL is used unchanged.
    ''' </summary>
    Public sync_uri_base As String = "/dbsync4"    'サーバ側URIの基本
    Public InetErrFlag As Boolean = False 'falseなら接続有効、trueなら接続無効

    ''' <summary>
    ''' The same UTF-8 encoding turns the POST string into bytes and decodes the reply, so both
    ''' directions agree on multi-byte characters.
    ''' </summary>
    Dim NET_enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
    Dim boundary As String = Environment.TickCount.ToString
    Dim dq_1 As String = Chr(&H22)    'dq_1 = """
    Dim dq_2 As String = StrConv(dq_1, VbStrConv.Wide)    'dq_2 = "”"

 '=====================================================================
 'サーバから取得したデータのレスポンスを処理する
 'in:  RecvStr 受信したデータ
 '     rc_todo syncoutの項目によって変わる
 '            SyncOut=DCの場合 0:DL要求を送出  1:DL要求を送出済
 'out: rs 0:DL要求を送出し処理可能 1:DL要求を送出済 8:受診するデータが無い 9:処理中
 '=====================================================================
    Public Function Server_Res_dxx(ByVal RecvStr As String, ByRef rs As Integer, ByRef w_code_max As Long) As Boolean
        Dim ret As Boolean = False
        Dim subStr As String
        Dim Matche As Match
        w_code_max = 0
        rs = -1

        ' "." does not match a newline, so only the rest of the line holding "<BODY>" is captured;
        ' the tag match is case-sensitive.
        Matche = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If Not Matche.Success Then
            Return ret
        End If
        RecvStr = Matche.Groups(1).ToString
        If (RecvStr.Length < (7)) Then
            Return ret
        End If

        ' Math.Min keeps Substring in range for bodies of 7 to 11 characters, which then match
        ' none of the 12-character keywords.
        subStr = RecvStr.Substring(0, Math.Min(12, RecvStr.Length))

        If (subStr = "Auth Ok Recv") Then
            'w_code$ の取得
            w_code_max = code_max(RecvStr.Substring(13))    'スペースを含めた文字数で処理
            ret = True
            rs = 0
        ElseIf (subStr = "Auth Ok RRcv") Then
            'サーバ側に未処理のデータあり  
            w_code_max = code_max(RecvStr.Substring(13))    'スペースを含めた文字数で処理
            ret = True
            rs = 1
        ElseIf (subStr = "Auth Ok Wait") Then
            rs = 8
        ElseIf (RecvStr.StartsWith("Sync Ng", StringComparison.Ordinal)) Then
            rs = 9
        End If
        Return ret
    End Function

    Public Function Server_Res_mxx(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Dim ret As Boolean = False
        Dim subStr As String
        Dim Matche As Match

        rs = -1

        Matche = Regex.Match(RecvStr, "<BODY>[\r\n\s]*(.*)")
        If Not Matche.Success Then
            Return ret
        End If
        RecvStr = Matche.Groups(1).ToString

        '抽出元テーブルにデータが無い場合の応答は、DL要求〜
        'まず¨Sync Ok¨か¨Sync Ng¨かを検索してから、無ければ処理する
        If (rs = -1) And (RecvStr.Length >= 7) Then 'len("Sync Ok")
            subStr = RecvStr.Substring(0, 7)
            If (subStr = "Sync Ok") Then
                rs = 0
                ret = True
            ElseIf (subStr = "Sync Ng") Then
                rs = 0
                ret = False
            End If
        End If

        ' Only reached when no "Sync" reply matched; "Auth Ok Wait" yields rs 8 but a False
        ' result, so callers must inspect rs to tell waiting from failure.
        If (rs = -1) And (RecvStr.Length >= 12) Then 'len("Auth Ok Recv")
            subStr = RecvStr.Substring(0, 12)
            If (subStr = "Auth Ok Recv") Then
                rs = 0
                ret = True
            ElseIf (subStr = "Auth Ok RRcv") Then
                rs = 1
                ret = True
            ElseIf (subStr = "Auth Ok Wait") Then
                rs = 8
                ret = False
            End If
        End If

        Return ret
    End Function

    '==================================================================
    '資  料：postデータの検索
    'サブルーチン名：Server_IO_application
    'その他の関数：
    'その他の変数  ：post or http://.../d1.php?postname=poststr
    '処理の解説：
    '   エラーが無ければ　<body> にサーバからの応答データが入る
    '==================================================================
    Public Function Server_IO_application(ByVal sync_uri As String, ByRef PostStr As String) As String
        ' Every exception from building, sending or reading the request falls through to the Catch
        ' block, so the caller always receives a string that starts with "<BODY>".
        Dim ret = ""
        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(sync_uri)
            Dim HttpReq As System.Net.HttpWebRequest = CType(request, System.Net.HttpWebRequest)

            HttpReq.KeepAlive = False
            If NET_Protocol = "1.0" Then
                HttpReq.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                HttpReq.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            If NET_proxyPort.Length > 0 Then
                ' A port that is not numeric makes the CType conversion throw, which ends as the
                ' "Sync Ng" reply.
                If Mid(NET_proxyPort, 1, 1) <> "-" Then
                    HttpReq.Proxy = New System.Net.WebProxy(NET_proxyAddr, CType(NET_proxyPort, Integer))
                Else
                    HttpReq.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy     'システム規定のプロキシを適用しない
                End If
            Else
                HttpReq.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy     'システム規定のプロキシを適用しない
            End If

            HttpReq.Method = "POST"
            HttpReq.ContentType = "application/x-www-form-urlencoded;"
            ' The value is in milliseconds, so the limit is 60 seconds.
            HttpReq.Timeout = 60000     'default=100000(=100sec)

            Using stream As System.IO.Stream = request.GetRequestStream
                ' PostStr is sent as-is, so callers must join and escape the fields themselves, as
                ' Server_IO_m30 does.
                Dim postData As Byte() = NET_enc.GetBytes(PostStr)
                stream.Write(postData, 0, postData.Length)
                stream.Close()
            End Using

            'サブミットレスポンスデータの取り込み
            Using response As WebResponse = request.GetResponse
                Using resStream As Stream = response.GetResponseStream
                    Using sr As New StreamReader(resStream, NET_enc)
                        ret = sr.ReadToEnd()
                        sr.Close()
                    End Using
                    resStream.Close()
                End Using
            End Using
        Catch ex As Exception
            ret = "<BODY>Sync Ng"
            InetErrFlag = True
        End Try
        Return ret
    End Function

    Dim TestPost_m30_Buf As String = ""
    Sub TestPost_m30(ByVal TestSize As Integer)
        ' The 32-character seed is doubled five times to 1024 characters. TestSize 64 adds six
        ' more doublings to 65536 characters (64 x 1024), and each further threshold doubles once
        ' more. For example, 256 gives 262144 characters, while any size below 64 stays at 1024.
        TestPost_m30_Buf = "12345678901234567890123456789012"   'len = 32
        TestPost_m30_Buf += TestPost_m30_Buf                    '32 x 2
        TestPost_m30_Buf += TestPost_m30_Buf                    '64 x 2
        TestPost_m30_Buf += TestPost_m30_Buf                    '128 x 2
        TestPost_m30_Buf += TestPost_m30_Buf                    '256 x 2
        TestPost_m30_Buf += TestPost_m30_Buf                    '512 x 2
        If (TestSize >= 64) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '1024 x 2
            TestPost_m30_Buf += TestPost_m30_Buf                '2048 x 2
            TestPost_m30_Buf += TestPost_m30_Buf                '4096 x 2
            TestPost_m30_Buf += TestPost_m30_Buf                '8192 x 2
            TestPost_m30_Buf += TestPost_m30_Buf                '16384 x 2
            TestPost_m30_Buf += TestPost_m30_Buf                '32768 x 2
        End If
        If (TestSize >= 128) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '65536 x 2
        End If
        If (TestSize >= 256) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '131072 x 2
        End If
        If (TestSize >= 512) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '262144 x 2
        End If
        If (TestSize >= 1024) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '524288 x 2
        End If
        If (TestSize >= 2048) Then
            TestPost_m30_Buf += TestPost_m30_Buf                '1048576 x 2
        End If

        Dim stp = 12
        Dim url_opt = "&BF=" & TestSize.ToString
        Dim PostName = "M30T"
        Dim recv_size As Integer
        ' The test uses step 12 with the block in the field "M30T"; on a successful reply the
        ' tested size becomes DbSyncBlockSize.
        If Server_Res_m30(TestServer_IO_m30(stp, url_opt, PostName, TestPost_m30_Buf), recv_size) Then
            InetErrFlag = False
            DbSyncBlockSize = TestSize
        End If
    End Sub

    '=====================================================================
    'サーバ応答確認
    '=====================================================================
    Sub TestStat_m30()
        Dim stp = 11
        Dim url_opt = ""
        Dim rs As Integer
        ' Step 11 is sent with no data field, so only the fixed identification fields reach the
        ' server.
        If Server_Res_m30(TestServer_IO_m30(stp, url_opt, "", ""), rs) Then
            InetErrFlag = False
        End If
    End Sub

    '=====================================================================
    'データ送受信・IO
    '  URL      : sync_uri_base & "_m30_stp.php"
    '  URL_POST : "ID=" + ID & "PW=" + PW & "SV" + SV & "DB" + DB & "PC" & PC & "IP" + IP & "&" + PostName + "=" + PostStr
    '=====================================================================
    Private Function Server_IO_m30(ByVal stp As Integer, ByVal url_opt As String, ByRef PostName As String, ByRef PostStr As String) As String
        ' NET_m13_code goes into the query string without encoding, while the password and the
        ' other fields travel in the POST body.
        Dim sync_uri = Replace(JboxV5R2_Lib.NET_syncUri, sync_uri_base & ".php", sync_uri_base & "_m30_" & stp.ToString & ".php") _
            & "?ID=" & NET_m13_code & url_opt

        ' Cl_NAME is URL-encoded already (JboxV5R2_ConfigIO).
        Dim p = "PW=" & System.Net.WebUtility.UrlEncode(NET_m13_password) _
            & "&SV=" & System.Net.WebUtility.UrlEncode(ConfigVar.dbServer) _
            & "&DB=" & System.Net.WebUtility.UrlEncode(ConfigVar.dbIdName) _
            & "&PC=" & ConfigVar.Cl_NAME _
            & "&IP=" & System.Net.WebUtility.UrlEncode(ConfigVar.Cl_IP)
        If PostName.Length > 0 Then
            ' The block is not URL-encoded. SqlStrConv1 turns "=", "&", ";", "<", ">" and the
            ' double quote into full-width forms, so a value cannot split the form fields.
            p += "&" & PostName & "=" & SqlStrConv1(PostStr)
        End If
        Return Server_IO_application(sync_uri, p)
    End Function

    '=====================================================================
    Private Function TestServer_IO_m30(ByVal stp As Integer, ByVal url_opt As String, ByRef PostName As String, ByRef PostStr As String) As String
        ' Unlike Server_IO_m30, the ID and password here are the fixed value 9999999999, and the
        ' identification fields are joined without UrlEncode.
        Dim sync_uri = Replace(JboxV5R2_Lib.NET_syncUri, sync_uri_base & ".php", sync_uri_base & "_m30_" & stp.ToString & ".php") _
            & "?ID=9999999999" & url_opt

        Dim p = "PW=9999999999&SV=" & ConfigVar.dbServer _
            & "&DB=" & ConfigVar.dbIdName _
            & "&PC=" & ConfigVar.Cl_NAME _
            & "&IP=" & ConfigVar.Cl_IP
        If PostName.Length > 0 Then
            p += "&" & PostName & "=" & SqlStrConv1(PostStr)
        End If
        Return Server_IO_application(sync_uri, p)
    End Function

    '==================================================================
    '資  料：データ受信要求の送信
    '           このコマンドは受診したデータはかならずかえさなければならない
    '			レスポンス処理で別途返信するため、ここで返す必要はない
    'サブルーチン名：private Sub DbSync_GetRRcv()
    '処理の解説：
    '（注）Module form_main 内で宣言されたグローバル変数を使用する
    '          Sync操作時の　サーバからのウエイト応答を考慮して設計されている
    '      Server_Res_mxx 内で実行され、rs が最終的に１になるまでLoop
    '==================================================================
    Public Function GetRRcv_m30(ByRef rs As Integer) As Boolean
        ' Uses step 1 with no data field; the result and rs come from Server_Res_mxx. Per the
        ' header, callers repeat this until rs reaches 1.
        Return Server_Res_m30(Server_IO_m30(1, "", "", ""), rs)
    End Function

    ''' <summary>
    ''' Passes through to Server_Res_mxx, so m30 replies follow the same "Sync" then "Auth"
    ''' precedence.
    ''' </summary>
    Private Function Server_Res_m30(ByVal RecvStr As String, ByRef rs As Integer) As Boolean
        Return Server_Res_mxx(RecvStr, rs)
    End Function

    '=====================================================================
    'input comment = " [ ]*[0-9]+ " from html source
    '=====================================================================
    Private Function code_max(ByRef in_str As String) As Long
        Dim Matche As Match
        ' Leading whitespace is skipped, and digits are taken up to the first non-digit, so "
        ' 00123 rows" yields 123; text without leading digits yields 0.
        Matche = Regex.Match(in_str, "^[\s]*([0-9][0-9]*)")     'remove spase
        If (Matche.Success) Then
            Return CType(Matche.Groups(1).ToString, Long)
        End If
        Return 0
    End Function

    Public Function SqlStrConv1(ByRef in_str As String) As String
        ' Each ASCII character is swapped for its full-width form. The replacements contain no
        ' ASCII, so the chain order cannot re-trigger an earlier replacement.
        Return in_str.Replace("=", "＝").Replace("<", "＜").Replace(">", "＞").Replace(";", "；").Replace("&", "＆").Replace(dq_1, dq_2)
    End Function

    Public Function SqlStrConv2(ByRef in_str As String) As String
        ' Same mapping as SqlStrConv1, plus the single quote becomes the full-width right quote.
        Return in_str.Replace("=", "＝").Replace("<", "＜").Replace(">", "＞").Replace(";", "；").Replace("&", "＆").Replace(dq_1, dq_2).Replace("'", "’")
    End Function

End Module
