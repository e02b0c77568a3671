Option Strict Off
Option Explicit On

Imports System
Imports System.Text
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Management
Imports System.Windows.Forms

Partial Public Module JboxV5R2_Net

    '-------------------------------------------------------------------------
    '   機能：Proxy設定は正しいか（確認用URIにアクセスできるか）
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_Libsearch_URI(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim objRequest As WebRequest
        Dim objHttp As HttpWebRequest
        Dim objResponse As WebResponse
        Dim objStream As Stream
        Dim objStreamReader As StreamReader
        Dim IsoCode As String
        Dim StrArray As Integer
        Dim buf2 As String
        Dim LineCount As Integer

        ' The result starts as True and only the Catch block sets it to False, so any exception
        ' from the request, the proxy setup or the read counts as a failed test.
        test_Libsearch_URI = True
        buf2 = ""

        Try
            ' Each appended message line grows the label by l_TestResult_height1, and DoEvents
            ' lets the form repaint while this method blocks the UI thread.
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　" & NET_libsearchUri & "のアクセスを開始しました。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
            'Requestを生成
            objRequest = WebRequest.Create(NET_libsearchUri)
            objHttp = CType(objRequest, HttpWebRequest)
            '********************* KeepAliveの設定
            objHttp.KeepAlive = False
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　プロトコルは HTTP " _
                                       & JboxV5R2_Lib.NET_Protocol & " です。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            ' Only the exact value "1.0" selects HTTP/1.0; any other setting, including empty,
            ' falls through to HTTP/1.1.
            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                objHttp.ProtocolVersion = HttpVersion.Version10
            Else
                objHttp.ProtocolVersion = HttpVersion.Version11
            End If


            ' A proxy port beginning with "-" (for example "-1") means no proxy is used; otherwise
            ' the port is converted with CInt, so a non-numeric port throws and is reported
            ' through the Catch block as an access failure.
            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                objHttp.Proxy = New WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
            Else
                ' Proxyの設定を無効にする
                objHttp.Proxy = GlobalProxySelection.GetEmptyWebProxy
            End If

            ' The timeout is in milliseconds, so GetResponse gives up after 10 seconds.
            objHttp.Timeout = 10000

            Thread.Sleep(500)
            'サーバーからの応答を取得
            objResponse = objHttp.GetResponse
            '応答ストリームを取得
            objStream = objResponse.GetResponseStream
            'Shift-JISで読み取る
            objStreamReader = New StreamReader(objStream, enc_SJIS)
            LineCount = 0
            ' The text and height are saved before the loop so each progress update replaces the
            ' last status line instead of adding a new one, and the label height stays at one
            ' extra line.
            buf2 = l_TestResult.Text
            StrArray = l_TestResult.Height
            l_TestResult.Text = buf2 & vbCrLf & "　応答を待っています。"
            l_TestResult.Height = StrArray + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
            Do
                '少し待機
                System.Threading.Thread.Sleep(10)
                'コンテンツを終端まで取得する
                '０(nothing)になると終端
                '１改行ごとに受け取れる
                IsoCode = objStreamReader.ReadLine

                ' ReadLine returns Nothing at end of stream, which ends the loop; the content
                ' itself is discarded and only the line count is shown.
                If IsoCode Is Nothing Then Exit Do
                LineCount = LineCount + 1
                l_TestResult.Text = buf2 & vbCrLf & "　" & LineCount.ToString & "行受信しました。"
                l_TestResult.Height = StrArray + l_TestResult_height1
                System.Windows.Forms.Application.DoEvents()
            Loop
            '終了処理
            objStreamReader.Close()
            objStream.Close()
            l_TestResult.Text = buf2 & vbCrLf & "　受信を完了しました。"
            l_TestResult.Height = StrArray + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　Ｗｅｂのアクセスに失敗しました。" _
                & vbCrLf & "　ブラウザで「" & JboxV5R2_Lib.NET_libsearchUri & "」が見えるか確認して下さい。" _
                & vbCrLf & "　開くと見えなかった場合はこのパソコンはインターネットにつながっていません。" _
                & vbCrLf & "　見えなかった場合はこのパソコンはインターネットにつながっていません。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf & "　見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" _
                & vbCrLf
            ' The failure text spans several lines, so the label is grown by six line heights at
            ' once.
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 6
            test_Libsearch_URI = False
        End Try
        ' This cleanup runs after both the success path and the Catch path.
        System.Threading.Thread.Sleep(250)
        objHttp.Abort()
        objRequest.Abort()
        'オブジェクトを閉じる
        objResponse = Nothing
        objStream = Nothing
        objStreamReader = Nothing
    End Function

    '-------------------------------------------------------------------------
    '   機能：DbSync2に有効にアクセスできるか
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_DbSync2(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim rtnValue As Boolean

        ' The method returns False only when every test post size below has failed.
        rtnValue = True
        '----------------------------------------------------
        ' URI の強制変更
        '----------------------------------------------------
        If NET_syncUri = "http://d.catalog-search.example/dbsync2/dbsync2.php" Then
            ' The four checks rewrite two older sync script paths on either host to the same
            ' replacement URI, and the change is written back to NET_syncUri, so it persists
            ' beyond this test.
            NET_syncUri = "http://d.catalog-search.example/dbsync4/dbsync4.php"
        End If

        If NET_syncUri = "http://d.catalog-search.example/dbsync3/dbsync3.php" Then
            NET_syncUri = "http://d.catalog-search.example/dbsync4/dbsync4.php"
        End If

        If NET_syncUri = "http://catalog-search.example/dbsync2/dbsync2.php" Then
            NET_syncUri = "http://d.catalog-search.example/dbsync4/dbsync4.php"
        End If

        If NET_syncUri = "http://catalog-search.example/dbsync3/dbsync3.php" Then
            NET_syncUri = "http://d.catalog-search.example/dbsync4/dbsync4.php"
        End If


        l_TestResult.Text = l_TestResult.Text & vbCrLf & "　同期サーバー（データ送信）「" & JboxV5R2_Lib.NET_syncUri & "」のアクセスを開始しました。"
        l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
        System.Windows.Forms.Application.DoEvents()
        '
        JboxV5R2_DbSync.InetErrFlag = True
        If JboxV5R2_DbSync.InetErrFlag = True Then
            ' The test posts run from largest to smallest size: 2^11 = 2048, then 1024, 512, 256
            ' and 128. The chain stops at the first call after which InetErrFlag is no longer
            ' True.
            Call JboxV5R2_DbSync.TestPost_m30(2 ^ 11)
        End If
        If JboxV5R2_DbSync.InetErrFlag = True Then
            Call JboxV5R2_DbSync.TestPost_m30(2 ^ 10)
        End If
        If JboxV5R2_DbSync.InetErrFlag = True Then
            Call JboxV5R2_DbSync.TestPost_m30(2 ^ 9)
        End If
        If JboxV5R2_DbSync.InetErrFlag = True Then
            Call JboxV5R2_DbSync.TestPost_m30(2 ^ 8)
        End If
        If JboxV5R2_DbSync.InetErrFlag = True Then
            Call JboxV5R2_DbSync.TestPost_m30(2 ^ 7)
        End If
        ' Reaching this branch with the flag still True means all five sizes were tried and none
        ' cleared the flag, which is reported as a possible POST or POST size restriction on the
        ' network.
        If JboxV5R2_DbSync.InetErrFlag = True Then
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　アクセスに失敗しました。" _
                & vbCrLf & "　ネットワークで「" & JboxV5R2_Lib.NET_syncUri & "」への" _
                & vbCrLf & "    ＰＯＳＴ制限、ＰＯＳＴサイズ制限が設定されている可能性があります。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf
            ' The failure message adds four lines, so the label is grown by four line heights.
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 4
            rtnValue = False
        Else
            ' The size shown is read from JboxV5R2_ConfigIO.DbSyncBlockSize, not from the sizes
            ' tried above.
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　同期バッファサイズは " & JboxV5R2_ConfigIO.DbSyncBlockSize.ToString & "ｋＢ です。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
        End If
        ' The Boolean result comes only from the flag check above; the label text is the
        ' user-facing detail.
        test_DbSync2 = rtnValue
    End Function
End Module
