' Runs the network checks of a settings screen and keeps the proxy and endpoint settings they use.
' read_ProxyData loads the m57_uri and m13_library rows into shared NET_ fields of JboxV5R2_Lib,
' and Write_ProxyData saves them back. The three HTTP tests build a request from those same fields
' (protocol version, proxy, optional proxy credentials) and read the reply line by line. They
' report progress into the caller's Label, which grows by l_TestResult_height1 pixels per added
' line, so set_TestResult_height1 and read_ProxyData are expected to run first. test_DbSync1 talks
' to another process only through marker files in the application folder: it polls for them and
' parses a status line from the finish file.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System
Imports System.Xml.XPath
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Imports System.Text.Encoding
Imports System.Threading
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports Interop.Scripting
Imports JboxV5R2_FW2
Imports JboxV5R2_Win
Imports JboxV5R2_Lib
Imports JboxV5R2_Config

Partial Public Module JboxV5R2_Net

    ''' <summary>
    ''' Decoder shared by every HTTP test's StreamReader; the replies are only counted line by line
    ''' and never parsed.
    ''' </summary>
    Private enc_SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' Pixels added to the result label's height for each progress line; it stays 0 until
    ''' set_TestResult_height1 is called, and in that case the label never grows.
    ''' </summary>
    Public l_TestResult_height1 As Integer


    ''' <summary>
    ''' Stores the per-line height that every test adds to the label, so call it before running a
    ''' test.
    ''' </summary>
    Public Sub set_TestResult_height1(Height1 As Integer)

        l_TestResult_height1 = Height1
    End Sub


    ''' <summary>
    ''' Copies the first row of m57_uri and the first row of m13_library into JboxV5R2_Lib's shared
    ''' NET_ fields. If a table has no rows, the matching fields keep whatever values they already
    ''' held.
    ''' </summary>
    Public Sub read_ProxyData()

        Dim con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SQL As String
        Dim scom As SqlClient.SqlCommand
        Dim sread As SqlClient.SqlDataReader

        ' The connection is opened before the Try, so a failure to open propagates without running
        ' the Finally cleanup.
        con.Open()
        Try

        ' The ordinals 0 to 7 read below follow this select list. m57_sync3_flag is read with
        ' GetSqlInt16, so that column must be a smallint.
        SQL = "SELECT m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_proxy_id,m57_proxy_pw,m57_Protocol FROM m57_uri"
        scom = New SqlClient.SqlCommand(SQL, con)
        sread = scom.ExecuteReader()
        If sread.Read() Then
            ' SqlString.Value throws on a database NULL, so a NULL in any of these columns aborts
            ' the load; the Finally still releases the connection.
            JboxV5R2_Lib.NET_marcUri = sread.GetSqlString(0).Value
            JboxV5R2_Lib.NET_syncUri = sread.GetSqlString(1).Value
            ' This endpoint does not come from the query. It is set to a fixed value, and only
            ' when m57_uri returned a row.
            JboxV5R2_Lib.NET_evratraUri = "http://www.catalog-check.example/check.html"
            JboxV5R2_Lib.NET_syncFlg = sread.GetSqlInt16(2).Value
            JboxV5R2_Lib.NET_proxyAddr = sread.GetSqlString(3).Value
            ' The port is kept as text. The tests treat a leading "-" as "no proxy" and otherwise
            ' convert it with CInt.
            JboxV5R2_Lib.NET_proxyPort = sread.GetSqlString(4).Value
            JboxV5R2_Lib.NET_proxyId = sread.GetSqlString(5).Value
            JboxV5R2_Lib.NET_proxyPw = sread.GetSqlString(6).Value
            JboxV5R2_Lib.NET_Protocol = sread.GetSqlString(7).Value
        End If
        sread.Close()
        scom.Dispose()

        ' The second query reuses the same connection, which is why the first reader is closed
        ' before it runs.
        SQL = "SELECT m13_code,m13_password FROM m13_library"
        scom = New SqlClient.SqlCommand(SQL, con)
        sread = scom.ExecuteReader()
        If sread.Read() Then
            JboxV5R2_Lib.NET_m13_code = sread.GetSqlString(0).Value
            JboxV5R2_Lib.NET_m13_password = sread.GetSqlString(1).Value
        End If
        sread.Close()
        scom.Dispose()

        Finally
            ' The Finally also runs after success, so the reader and command may be closed a
            ' second time; the connection is released here in every case.
            If sread IsNot Nothing Then sread.Close()
            If scom IsNot Nothing Then scom.Dispose()
            con.Close()
            con.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Saves the shared NET_ fields back to m57_uri and increments m57_syncflg on every save. The
    ''' UPDATE has no WHERE clause, so every row of the table receives the same values.
    ''' </summary>
    Public Sub Write_ProxyData()

        Dim con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SQL As String
        Dim scom As SqlClient.SqlCommand

        con.Open()

        SQL = "UPDATE m57_uri SET m57_syncflg=m57_syncflg+1," & _
              "m57_marc_uri=@marc_uri," & _
              "m57_sync3_uri=@sync3_uri," & _
              "m57_sync3_flag=@sync3_flag," & _
              "m57_proxy_addr=@proxy_addr," & _
              "m57_proxy_port=@proxy_port," & _
              "m57_proxy_id=@proxy_id," & _
              "m57_proxy_pw=@proxy_pw," & _
              "m57_Protocol=@Protocol"
        scom = New SqlClient.SqlCommand(SQL, con)
        ' AddWithValue infers each parameter's SQL type from the runtime type of the shared field
        ' passed in.
        scom.Parameters.AddWithValue("@marc_uri", NET_marcUri)
        scom.Parameters.AddWithValue("@sync3_uri", NET_syncUri)
        scom.Parameters.AddWithValue("@sync3_flag", NET_syncFlg)
        scom.Parameters.AddWithValue("@proxy_addr", NET_proxyAddr)
        scom.Parameters.AddWithValue("@proxy_port", NET_proxyPort)
        scom.Parameters.AddWithValue("@proxy_id", NET_proxyId)
        scom.Parameters.AddWithValue("@proxy_pw", NET_proxyPw)
        scom.Parameters.AddWithValue("@Protocol", NET_Protocol)
        scom.ExecuteNonQuery()
        scom.Dispose()

        con.Close()
        con.Dispose()

    End Sub


    ''' <summary>
    ''' Fetches a fixed web page to check general internet access. It returns True unless some step
    ''' throws; the reply content is never checked, and completing the line read counts as success.
    ''' </summary>
    Public Function test_internet(ByRef l_TestResult As Label) As Boolean

        Dim Responser As String = ""

        test_internet = True
        Responser = ""


        Dim request As System.Net.WebRequest = Nothing
        Dim hRequest As System.Net.HttpWebRequest = Nothing
        Dim response As System.Net.WebResponse = Nothing
        Dim resStream As Stream
        Dim resReader As StreamReader

        Try

            l_TestResult.Text &= vbNewLine & "　" & "http://www.portal-site.exampleのアクセスを開始しました。"
            l_TestResult.Height += l_TestResult_height1
            ' The test runs on the UI thread with blocking calls, so DoEvents is what lets the
            ' label repaint between steps.
            System.Windows.Forms.Application.DoEvents()
            request = System.Net.WebRequest.Create("http://www.portal-site.example")
            hRequest = CType(request, HttpWebRequest)
            hRequest.KeepAlive = False

            l_TestResult.Text &= vbNewLine & "　" & "プロトコルは HTTP " & JboxV5R2_Lib.NET_Protocol & " です。"
            l_TestResult.Height += l_TestResult_height1
            ' Only the exact text "1.0" selects HTTP/1.0; any other value, including an empty
            ' string, selects HTTP/1.1.
            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version11
            End If

            ' A port beginning with "-" (for example "-1") means a direct connection through an
            ' empty proxy, while "8080" gives WebProxy(address, 8080). An empty port makes Mid
            ' return "", which is not "-", so CInt("") throws and the test reports a failure.
            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                hRequest.Proxy = New System.Net.WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
                ' Proxy credentials are attached only when a proxy id is set; with an empty id the
                ' proxy is used unauthenticated.
                If JboxV5R2_Lib.NET_proxyId.Length > 0 Then
                    hRequest.Proxy.Credentials = New System.Net.NetworkCredential(JboxV5R2_Lib.NET_proxyId, JboxV5R2_Lib.NET_proxyPw)
                End If
            Else
                hRequest.Proxy = JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy()
            End If

            ' The 10-second limit applies to GetResponse; an expiry throws and lands in the Catch.
            hRequest.Timeout = 10000
            Thread.Sleep(500)

            response = hRequest.GetResponse()
            resStream = response.GetResponseStream
            resReader = New StreamReader(resStream, enc_SJIS)


            ' レスポンス読み込み
            Dim Cnt As Integer = 0
            ' Snapshots the text and height so that each progress update replaces the previous
            ' progress line instead of appending another. The label stays exactly one line taller
            ' than the snapshot.
            Dim oldMsg As String = l_TestResult.Text
            Dim oldHeight As Integer = l_TestResult.Height
            l_TestResult.Text = oldMsg & vbNewLine & "　" & "応答を待っています。"
            l_TestResult.Height = oldHeight + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

            ' Reads until ReadLine returns Nothing at the end of the stream. The 10 ms sleep per
            ' line means a 300-line page takes at least 3 seconds.
            Do
                System.Threading.Thread.Sleep(10)
                Responser = resReader.ReadLine()
                If Responser Is Nothing Then
                    Exit Do
                End If

                Cnt += 1

                l_TestResult.Text = oldMsg & vbNewLine & "　" & Cnt.ToString & "行受信しました。"
                l_TestResult.Height = oldHeight + l_TestResult_height1
                System.Windows.Forms.Application.DoEvents()

            Loop

            resReader.Close()
            resStream.Close()

            l_TestResult.Text = oldMsg & vbNewLine & "　" & "受信を完了しました。"
            l_TestResult.Height = oldHeight + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            ' Any exception lands here, including DNS, proxy, timeout, or an HTTP error status,
            ' because GetResponse throws a WebException for 4xx and 5xx replies. The guidance text
            ' adds six line breaks, which matches the six line heights added below.
            l_TestResult.Text &= vbNewLine & "　" & "Ｗｅｂのアクセスに失敗しました。" & vbNewLine & _
                                "　" & "ブラウザで「http://www.portal-site.example」が見えるか確認して下さい。" & vbNewLine & _
                                "　" & "見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbNewLine & _
                                "　" & "ネットワーク管理者にご相談下さい。" & vbNewLine & _
                                "　" & "見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" & vbNewLine
            l_TestResult.Height += l_TestResult_height1 * 6
            test_internet = False

        End Try

        ' This runs after both success and failure. Abort cancels the request so its connection is
        ' not kept open.
        Thread.Sleep(250)

        hRequest.Abort()
        request.Abort()
        response = Nothing
        resStream = Nothing
        resReader = Nothing

    End Function


    ''' <summary>
    ''' POSTs a form body built by SearchIMarcData_ISBN_PostData, from a fixed pair of arguments, to
    ''' NET_marcUri. Success means a reply was received and read to the end; its content is not
    ''' inspected.
    ''' </summary>
    Public Function test_MARC_URI(ByRef l_TestResult As Label) As Boolean

        Dim Responser As String
        Dim PostData As String

        test_MARC_URI = True
        PostData = JboxV5R2_Lib.SearchIMarcData_ISBN_PostData("4915512576", "4915512576")
        Dim hRequest As System.Net.HttpWebRequest = Nothing
        Dim response As System.Net.WebResponse = Nothing
        Try

            ' With String operands, += is plain concatenation here.
            l_TestResult.Text += vbNewLine & "　" & "MARC URI「" & JboxV5R2_Lib.NET_marcUri & "」のアクセスを開始しました。"
            l_TestResult.Height += l_TestResult_height1
            Dim result As String = l_TestResult.Text
            Dim h As Integer = l_TestResult.Height
            System.Windows.Forms.Application.DoEvents()

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(JboxV5R2_Lib.NET_marcUri)
            hRequest = CType(request, HttpWebRequest)
            hRequest.KeepAlive = False

            l_TestResult.Text += vbNewLine & "　" & "プロトコルは HTTP " & JboxV5R2_Lib.NET_Protocol & " です。"
            l_TestResult.Height += l_TestResult_height1

            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version11
            End If

            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                hRequest.Proxy = New System.Net.WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
                If JboxV5R2_Lib.NET_proxyId.Length > 0 Then
                    hRequest.Proxy.Credentials = New System.Net.NetworkCredential(JboxV5R2_Lib.NET_proxyId, JboxV5R2_Lib.NET_proxyPw)
                End If
            Else
                hRequest.Proxy = JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy()
            End If

            ' The body is sent as URL-encoded form data. It is encoded as ASCII, so any non-ASCII
            ' character in PostData would be sent as '?'.
            hRequest.Method = "POST"
            hRequest.ContentType = "application/x-www-form-urlencoded;"
            hRequest.Timeout = 10000
            ' GetRequestStream opens the connection, so proxy or DNS failures can already throw at
            ' this point.
            Dim requestStream As Stream = hRequest.GetRequestStream()

            ' リクエスト送信
            Dim postdatabyte As Byte() = System.Text.Encoding.ASCII.GetBytes(PostData)
            requestStream.Write(postdatabyte, 0, postdatabyte.Length)
            Thread.Sleep(100)
            requestStream.Close()
            Thread.Sleep(100)
            response = hRequest.GetResponse()
            Dim resStream As Stream = response.GetResponseStream
            Dim resReader As StreamReader = New StreamReader(resStream, enc_SJIS)

            ' レスポンス読み込み
            Dim Cnt As Integer = 0

            ' The snapshot is retaken after the waiting line is added, so the line count appears
            ' beneath the waiting line. In test_internet, by contrast, the count replaces the
            ' waiting line.
            result = l_TestResult.Text
            h = l_TestResult.Height
            l_TestResult.Text = result & vbNewLine & "　" & "応答を待っています。"
            l_TestResult.Height = h + l_TestResult_height1
            result = l_TestResult.Text
            h = l_TestResult.Height
            System.Windows.Forms.Application.DoEvents()

            Do
                ' Waits 20 ms per line, twice the delay used by the other two tests.
                System.Threading.Thread.Sleep(20)
                Responser = resReader.ReadLine()
                If Responser Is Nothing Then
                    Exit Do
                End If

                Cnt += 1

                l_TestResult.Text = result & vbNewLine & "　" & Cnt.ToString & "行受信しました。"
                l_TestResult.Height = h + l_TestResult_height1
                System.Windows.Forms.Application.DoEvents()

            Loop

            resReader.Close()
            resStream.Close()

            l_TestResult.Text = result & vbNewLine & "　" & "受信を完了しました。"
            l_TestResult.Height = h + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            ' The message adds four line breaks, so the label grows by four line heights.
            l_TestResult.Text &= vbNewLine & "　" & "アクセスに失敗しました。" & vbNewLine & _
                                "　" & "ネットワークで「" & JboxV5R2_Lib.NET_marcUri & "」へのアクセス制限が設定されている可能性があります。" & vbNewLine & _
                                "　" & "ネットワーク管理者にご相談下さい。" & vbNewLine
            l_TestResult.Height += l_TestResult_height1 * 4
            test_MARC_URI = False
            ' Cleanup happens only on failure here; on success, closing the reader and stream ends
            ' the exchange.
            If response IsNot Nothing Then response.Close()
            If hRequest IsNot Nothing Then hRequest.Abort()

        End Try

    End Function


    ''' <summary>
    ''' Follows the same steps as test_internet but targets NET_evratraUri. That value is set only
    ''' by read_ProxyData, so this test depends on read_ProxyData having found a row.
    ''' </summary>
    Public Function test_Evratra_URI(ByRef l_TestResult As Label) As Boolean

        Dim Responser As String = ""

        test_Evratra_URI = True
        Responser = ""


        Dim request As System.Net.WebRequest = Nothing
        Dim hRequest As System.Net.HttpWebRequest = Nothing
        Dim response As System.Net.WebResponse = Nothing
        Dim resStream As Stream
        Dim resReader As StreamReader

        Try

            l_TestResult.Text &= vbNewLine & "　" & JboxV5R2_Lib.NET_evratraUri & "のアクセスを開始しました。"
            l_TestResult.Height += l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
            request = System.Net.WebRequest.Create(JboxV5R2_Lib.NET_evratraUri)
            hRequest = CType(request, HttpWebRequest)
            hRequest.KeepAlive = False

            l_TestResult.Text &= vbNewLine & "　" & "プロトコルは HTTP " & JboxV5R2_Lib.NET_Protocol & " です。"
            l_TestResult.Height += l_TestResult_height1
            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                hRequest.ProtocolVersion = System.Net.HttpVersion.Version11
            End If

            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                hRequest.Proxy = New System.Net.WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
                If JboxV5R2_Lib.NET_proxyId.Length > 0 Then
                    hRequest.Proxy.Credentials = New System.Net.NetworkCredential(JboxV5R2_Lib.NET_proxyId, JboxV5R2_Lib.NET_proxyPw)
                End If
            Else
                hRequest.Proxy = JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy()
            End If

            hRequest.Timeout = 10000
            Thread.Sleep(500)

            response = hRequest.GetResponse()
            resStream = response.GetResponseStream
            resReader = New StreamReader(resStream, enc_SJIS)


            ' レスポンス読み込み
            Dim Cnt As Integer = 0
            Dim oldMsg As String = l_TestResult.Text
            Dim oldHeight As Integer = l_TestResult.Height
            l_TestResult.Text = oldMsg & vbNewLine & "　" & "応答を待っています。"
            l_TestResult.Height = oldHeight + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

            Do
                System.Threading.Thread.Sleep(10)
                Responser = resReader.ReadLine()
                If Responser Is Nothing Then
                    Exit Do
                End If

                Cnt += 1

                l_TestResult.Text = oldMsg & vbNewLine & "　" & Cnt.ToString & "行受信しました。"
                l_TestResult.Height = oldHeight + l_TestResult_height1
                System.Windows.Forms.Application.DoEvents()

            Loop

            resReader.Close()
            resStream.Close()

            l_TestResult.Text = oldMsg & vbNewLine & "　" & "受信を完了しました。"
            l_TestResult.Height = oldHeight + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            ' Same failure handling as test_internet, with the target URI shown in the guidance
            ' text.
            l_TestResult.Text &= vbNewLine & "　" & "Ｗｅｂのアクセスに失敗しました。" & vbNewLine & _
                                "　" & "ブラウザで「" & JboxV5R2_Lib.NET_evratraUri & "」が見えるか確認して下さい。" & vbNewLine & _
                                "　" & "開くと見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbNewLine & _
                                "　" & "見えなかった場合はこのパソコンはインターネットにつながっていません。" & vbNewLine & _
                                "　" & "ネットワーク管理者にご相談下さい。" & vbNewLine & _
                                "　" & "見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" & vbNewLine
            l_TestResult.Height += l_TestResult_height1 * 6
            test_Evratra_URI = False

        End Try

        Thread.Sleep(250)

        hRequest.Abort()
        request.Abort()
        response = Nothing
        resStream = Nothing
        resReader = Nothing

    End Function


    ''' <summary>
    ''' Modal message shown when the sync step times out or reports code 11. It blocks the test
    ''' until the user dismisses it and names the startup folder for a permission check.
    ''' </summary>
    Private Sub test_SyncMiss1()
        MsgBox("通信テストに失敗しました。" & vbNewLine & _
               "情報ＢＯＸを一度終了し、コンピュータを再起動した上で「通信テスト」をお願いします。" & vbNewLine & _
               "再起動しても同じメッセージが出る場合はディレクトリ「" & Application.StartupPath & "」に書き込み権限があるかを確認してください。" & vbNewLine & _
               "書き込み権限がある場合は、" & vbNewLine & _
               "　・情報BOXV5が正常にインストールされていない。" & vbNewLine & _
               "　・Windowsのログイン権限の設定に問題がある。" & vbNewLine & _
               "が考えられます。インストールの方法が正しかったか確認をお願いします。" & vbNewLine & _
               "チェックのポイントは、" & vbNewLine & _
               "　・Windowsの管理者権限でインストールする事" & vbNewLine & _
               "　・インストールしたディレクトリに対して「情報BOXを利用視するWindowsログインユーザー」でファイルの読込／作成／削除／修正ができること" & vbNewLine & _
               "　・Windowsの復元ソフトなどの復元対象から外していること" & vbNewLine & _
               "　・ウィルス対策ソフトなどで情報BOXのファイル作成などに制限をかけていないこと" & vbNewLine & _
               "等です。Windowsで制限を使っている場合は管理者にご相談の上でインストールをお願いします。" _
               , , "インストール失敗の可能性があります")
    End Sub


    ''' <summary>
    ''' Modal message shown when the finish file cannot be parsed or reports code 10 or 12.
    ''' </summary>
    Private Sub test_SyncMiss2()
        MsgBox("通信テストに失敗しました。" & vbNewLine & _
               "情報ＢＯＸを一度終了し、コンピュータを再起動した上で再度「通信テスト」をお願いします。" & vbNewLine & _
               "再起動しても同じメッセージが出る場合はネットワークの設定に問題があります。" & vbNewLine & _
               "インターネットエクスプローラで以下のURLにアクセスしてください。" & vbNewLine & _
               "　http://d.catalog-check.example/dbsync4/" & vbNewLine & _
               "表示されなかった場合はネットワークに問題があります。" & vbNewLine & _
               "ネットワーク管理者に相談して正しく表示できるようにした後に情報BOXの設定を確認して同期テストをお願いします。" & vbNewLine & _
               "インターネットエクスプローラで表示できない場合はネットワークに問題があり情報BOXの設定以前の問題です。" & vbNewLine & _
               "ネットワーク管理者の方に http://d.catalog-check.example/dbsync4/JboxV5R3Dbsync.pdf をお渡しの上、設定をお願いしてください。" & vbNewLine _
               , , "同期テスト失敗")
    End Sub


    ''' <summary>
    ''' Modal message shown when the start marker is still absent after the startup wait, or when
    ''' the finish file is missing at the status check. It points at write permission on the startup
    ''' folder.
    ''' </summary>
    Private Sub test_InstallMiss()
        MsgBox("情報ＢＯＸランチャが正常に動作していません。" & vbNewLine & _
               "ディレクトリ「" & Application.StartupPath & "」に書き込み権限があるかを確認してください。" & vbNewLine & _
               "書き込み権限がある場合は、" & vbNewLine & _
               "　・情報BOXV5が正常にインストールされていない。" & vbNewLine & _
               "　・Windowsのログイン権限の設定に問題がある。" & vbNewLine & _
               "が考えられます。インストールの方法が正しかったか確認をお願いします。" & vbNewLine & _
               "チェックのポイントは、" & vbNewLine & _
               "　・Windowsの管理者権限でインストールする事" & vbNewLine & _
               "　・インストールしたディレクトリに対して「情報BOXを利用視するWindowsログインユーザー」でファイルの読込／作成／削除／修正ができること" & vbNewLine & _
               "　・Windowsの復元ソフトなどの復元対象から外していること" & vbNewLine & _
               "　・ウィルス対策ソフトなどで情報BOXのファイル作成などに制限をかけていないこと" & vbNewLine & _
               "等です。Windowsで制限を行っている場合は管理者にご相談の上でインストールをお願いします。" _
               , , "インストール失敗の可能性があります")
    End Sub


    ''' <summary>
    ''' The loop bounds are inclusive, so 15 allows up to 16 one-second polls and 300 allows up to
    ''' 301.
    ''' </summary>
    Private TimeOutSecSt As Integer = 15
    Private TimeOutSecGo As Integer = 300
    ''' <summary>
    ''' Paths of the marker files, rebuilt under Application.StartupPath at the start of each
    ''' test_DbSync1 run.
    ''' </summary>
    Private fn_strt1 As String = ""
    Private fn_step1 As String = ""
    Private fn_step2 As String = ""
    Private fn_fnsh1 As String = ""
    ''' <summary>
    ''' Runs a sync test as a chain of stages: clear the markers, write the start marker, wait for
    ''' it, wait for the finish marker, then parse its status. Each stage runs only while DbSyncMiss
    ''' is False, so the first failure shows exactly one message box and skips the rest. The return
    ''' value is Not DbSyncMiss.
    ''' </summary>
    Public Function test_DbSync1(ByRef l_TestResult As Label) As Boolean

        Dim tmp_l_SyncResult As Boolean = False
        Dim ResultCode As Integer = 0
        Dim ResultText As String = ""
        ' A wait window whose l_Step and l_Time labels show the current stage and the elapsed
        ' seconds. It is shown modeless and disposed at the end.
        Dim w_NetWaiting As New JboxV5R2_NetWaiting
        test_DbSync1 = False

        Dim Cnt As Integer = 0

        Dim DbSyncMiss As Boolean = False

        fn_strt1 = Application.StartupPath & "\" & "DbSync4_test_strt1.txt"
        fn_step1 = Application.StartupPath & "\" & "DbSync4_test_step1.txt"
        fn_step2 = Application.StartupPath & "\" & "DbSync4_test_step2.txt"
        fn_fnsh1 = Application.StartupPath & "\" & "DbSync4_test_fnsh1.txt"

        l_TestResult.Text &= vbNewLine & "　" & "同期サーバー（データ送信）のテストを開始しました。"
        l_TestResult.Height += l_TestResult_height1
        System.Windows.Forms.Application.DoEvents()

        '0:通信テストスタート時の前処理
        If Not DbSyncMiss Then
            ' Stale markers are deleted first so that a finish file left by an earlier run cannot
            ' be read as this run's result.
            DeleteFile(fn_strt1)
            DeleteFile(fn_step1)
            DeleteFile(fn_step2)
            DeleteFile(fn_fnsh1)
        End If

        '1:通信テスト起動
        If Not DbSyncMiss Then
            ' MakeFile2 writes only if the file is absent, which holds after the deletes above. A
            ' write error is swallowed here and only surfaces as the timeout in the next stage.
            MakeFile2(fn_strt1, "Start")
        End If

        '2:通信テスト起動完了待ち...
        If Not DbSyncMiss Then
            With w_NetWaiting
                .l_Step.Text = "同期サーバー接続テスト【準備中】"
                .l_Time.Text = ""
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
                Dim i As Integer
                ' If the loop ends by Exit For, i is at most TimeOutSecSt. If it runs to
                ' completion, VB leaves i at TimeOutSecSt + 1 (16), which is what the timeout
                ' check below detects.
                For i = 0 To TimeOutSecSt
                    If File.Exists(fn_strt1) Then
                        Exit For
                    Else
                        .l_Time.Text = "経過時間 " & i.ToString & "秒"
                        System.Windows.Forms.Application.DoEvents()
                        ' Four 250 ms sleeps, each followed by DoEvents, keep the window
                        ' responsive and make each iteration roughly one second.
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                    End If
                Next
                If i > TimeOutSecSt Then
                    .Visible = False
                    test_InstallMiss()
                    DbSyncMiss = True
                End If
            End With
        End If

        '3:通信テスト起動後処理完了へ
        If Not DbSyncMiss Then
            With w_NetWaiting
                .l_Step.Text = "同期サーバー接続テスト【送受信テスト中】"
                .l_Time.Text = ""
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
                Dim i As Integer
                ' Nothing in this module writes fn_fnsh1; the loop only waits for it to appear,
                ' for up to 301 iterations.
                For i = 0 To TimeOutSecGo
                    If File.Exists(fn_fnsh1) Then
                        Exit For
                    Else
                        .l_Time.Text = "経過時間 " & i.ToString & "秒"
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250) : System.Windows.Forms.Application.DoEvents()
                    End If
                Next
                ' After the full 0-to-300 loop, i is 301, which marks the timeout.
                If i > TimeOutSecGo Then
                    .Visible = False
                    test_SyncMiss1()
                    DbSyncMiss = True
                End If
                ' Hides the wait window on both the success and the timeout paths.
                .Visible = False
            End With
        End If

        If Not DbSyncMiss Then
            ' Checks again because the finish file may have disappeared since the wait loop saw
            ' it.
            If File.Exists(fn_fnsh1) Then
                If Not ReadDbSyncStatus(fn_fnsh1, tmp_l_SyncResult, ResultCode, ResultText) Then
                    test_SyncMiss2()
                    DbSyncMiss = True
                Else
                    ' ReadDbSyncStatus returns True only with codes 0, 10, 11 or 12, so these
                    ' cases cover every parsed result; code 20 arrives through the False branch
                    ' above.
                    Select Case ResultCode
                        Case 0
                            Exit Select
                        Case 10
                            test_SyncMiss2()
                            DbSyncMiss = True
                        Case 11
                            test_SyncMiss1()
                            DbSyncMiss = True
                        Case 12
                            test_SyncMiss2()
                            DbSyncMiss = True
                    End Select
                End If
            Else
                test_InstallMiss()
                DbSyncMiss = True
            End If
        End If

        ' The start, step1 and finish markers are removed whatever the outcome.
        DeleteFile(fn_strt1)
        DeleteFile(fn_step1)
        DeleteFile(fn_fnsh1)

        w_NetWaiting.Close()
        w_NetWaiting.Dispose()
        test_DbSync1 = Not DbSyncMiss
        Exit Function
    End Function


    ''' <summary>
    ''' Overwrites fn with msg plus CRLF and stamps its creation time as now. Any exception makes it
    ''' return False, and the callers here ignore that result.
    ''' </summary>
    Private Function MakeFile(fn As String, msg As String) As Boolean

        Try
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fn, False)
            sw.Write(msg & vbCrLf)
            sw.Close()
            File.SetCreationTime(fn, Now)
        Catch ex As Exception

            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Creates the file only when it is absent; an existing file is left untouched even if its
    ''' content differs.
    ''' </summary>
    Private Sub MakeFile2(fn As String, msg As String)
        If Not File.Exists(fn) Then
            MakeFile(fn, msg)
        End If
    End Sub


    ''' <summary>
    ''' Swallows every error, so a locked or protected file simply stays in place.
    ''' </summary>
    Private Sub DeleteFile(fn As String)
        Try
            If File.Exists(fn) Then
                File.Delete(fn)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Parses the first line of the finish file. "Sync Ok" gives code 0, while "Error 10", "Error
    ''' 11" or "Error 12" in the first eight characters give that code plus the remainder as Msg.
    ''' For example, "Error 11 disk full" yields Cd 11 and Msg " disk full", with the leading space.
    ''' ResFlg and the return value mean the line was recognised, not that the sync succeeded. Any
    ''' other line, or a read failure, gives False and code 20.
    ''' </summary>
    Private Function ReadDbSyncStatus(fn_fnsh As String, ByRef ResFlg As Boolean, ByRef Cd As Integer, ByRef Msg As String) As Boolean

        Dim sdata As String = ""
        Try

            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fn_fnsh)
            sdata = sr.ReadLine
            sr.Close()
            If sdata = "Sync Ok" Then
                ResFlg = True
                Cd = 0
                Msg = "正常"
                Return True
            Else
                Dim sfull As String = sdata
                sdata = Mid(sdata, 1, 8)
                If sdata = "Error 10" Then
                    ResFlg = True
                    Cd = 10
                    Msg = Mid(sfull, 9)
                    Return True
                ElseIf sdata = "Error 11" Then
                    ResFlg = True
                    Cd = 11
                    Msg = Mid(sfull, 9)
                    Return True
                ElseIf sdata = "Error 12" Then
                    ResFlg = True
                    Cd = 12
                    Msg = Mid(sfull, 9)
                    Return True
                Else
                    ResFlg = False
                    Cd = 20
                    Msg = ""
                    Return False
                End If
            End If
        Catch ex As Exception
            ResFlg = False
            Cd = 20
            Msg = ""
            Return False
        End Try
    End Function

End Module
