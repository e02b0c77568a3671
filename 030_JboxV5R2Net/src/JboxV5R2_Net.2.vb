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

Public Module JboxV5R2_Net


    ' Initialize an instance of the System.Encoding.Encoding object...
    Private enc_SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' This is the pixel height added to the label for each appended text line. It stays 0 until
    ''' set_TestResult_height1 is called, and until then the label does not grow.
    ''' </summary>
    Public l_TestResult_height1 As Integer


    ''' <summary>
    ''' Call this before running any test so that the label height follows the added text.
    ''' </summary>
    Public Sub set_TestResult_height1(ByVal Height1 As Integer)
        l_TestResult_height1 = Height1
    End Sub

    ''' <summary>
    ''' Only the first row of m57_uri and the first row of m13_library are read. If a table has no
    ''' rows, the NET_ values for it are left unchanged. A NULL in any read column makes .Value
    ''' throw.
    ''' </summary>
    Public Sub read_ProxyData()
        '---- データベースより、Proxyデータを読み込む

        Dim sqlConnection1 As SqlConnection
        Dim sqlCommand1 As SqlCommand
        Dim SQLstr As String
        Dim SQLreader As SqlDataReader

        'Connectionオブジェクトのインスタンス作成
        sqlConnection1 = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        sqlConnection1.Open()

        ' The column order here fixes the indexes 0 to 5 used by the Get calls below.
        SQLstr = "SELECT m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol FROM m57_uri"

        sqlCommand1 = New System.Data.SqlClient.SqlCommand(SQLstr, sqlConnection1)
        SQLreader = sqlCommand1.ExecuteReader()

        If SQLreader.Read Then

            NET_marcUri = SQLreader.GetSqlString(0).Value
            NET_syncUri = SQLreader.GetSqlString(1).Value
            ' The search-site address is fixed in code. It is not read from the database, and
            ' Write_ProxyData does not store it.
            NET_libsearchUri = "http://catalog-search.example/check.html"
            ' m57_sync3_flag must be a smallint column, because GetSqlInt16 does not convert other
            ' types.
            Dim int16 As System.Data.SqlTypes.SqlInt16 = SQLreader.GetSqlInt16(2)
            NET_syncFlg = int16.Value
            NET_proxyAddr = SQLreader.GetSqlString(3).Value
            NET_proxyPort = SQLreader.GetSqlString(4).Value
            NET_Protocol = SQLreader.GetSqlString(5).Value

        End If
        SQLreader.Close()
        sqlCommand1.Dispose()

        SQLstr = "SELECT m13_code,m13_password FROM m13_library"

        sqlCommand1 = New System.Data.SqlClient.SqlCommand(SQLstr, sqlConnection1)
        SQLreader = sqlCommand1.ExecuteReader()

        If SQLreader.Read Then
            NET_m13_code = SQLreader.GetSqlString(0).Value
            NET_m13_password = SQLreader.GetSqlString(1).Value
        End If
        SQLreader.Close()
        sqlCommand1.Dispose()
        sqlConnection1.Close()
        sqlConnection1.Dispose()

    End Sub

    Public Sub Write_ProxyData()
        '---- データベースに、Proxyデータを書き込む

        Dim sqlConnection1 As SqlConnection
        Dim sqlCommand1 As SqlCommand
        Dim SQLstr As String
        Dim SQLreader As SqlDataReader

        'Connectionオブジェクトのインスタンス作成
        sqlConnection1 = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        sqlConnection1.Open()

        ' There is no WHERE clause, so every row of m57_uri is updated. This matches
        ' read_ProxyData, which reads only the first row. m57_syncflg goes up by one on each save.
        SQLstr = "UPDATE m57_uri SET " _
                & "m57_syncflg=m57_syncflg+1," _
                & "m57_marc_uri=@marc_uri," _
                & "m57_sync3_uri=@sync3_uri," _
                & "m57_sync3_flag=@sync3_flag," _
                & "m57_proxy_addr=@proxy_addr," _
                & "m57_proxy_port=@proxy_port," _
                & "m57_Protocol=@Protocol"

        sqlCommand1 = New System.Data.SqlClient.SqlCommand(SQLstr, sqlConnection1)
        ' Nothing is stored as an empty string, so these columns are never written as NULL.
        ' read_ProxyData calls .Value on them, and that throws on a NULL.
        sqlCommand1.Parameters.AddWithValue("@marc_uri", If(NET_marcUri, ""))
        sqlCommand1.Parameters.AddWithValue("@sync3_uri", If(NET_syncUri, ""))
        sqlCommand1.Parameters.AddWithValue("@sync3_flag", NET_syncFlg)
        sqlCommand1.Parameters.AddWithValue("@proxy_addr", If(NET_proxyAddr, ""))
        sqlCommand1.Parameters.AddWithValue("@proxy_port", If(NET_proxyPort, ""))
        sqlCommand1.Parameters.AddWithValue("@Protocol", If(NET_Protocol, ""))
        sqlCommand1.ExecuteNonQuery()
        sqlCommand1.Dispose()
        sqlConnection1.Close()
        sqlConnection1.Dispose()

    End Sub


    '-------------------------------------------------------------------------
    '   機能：Proxy設定は正しいか（インターネットへアクセスできるか）
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_internet(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim objRequest As WebRequest
        Dim objHttp As HttpWebRequest
        Dim objResponse As WebResponse
        Dim objStream As Stream
        Dim objStreamReader As StreamReader
        Dim IsoCode As String
        Dim StrArray As Integer
        Dim buf2 As String
        Dim LineCount As Integer

        ' The result starts as True. Only the Catch sets it to False, so any exception, including
        ' one thrown in the read loop, counts as a failed access.
        test_internet = True
        buf2 = ""

        Try
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　http://www.school-portal.exampleのアクセスを開始しました。"
            ' Every appended line adds one line height to the label. DoEvents lets the label
            ' repaint while the calls that follow block.
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
            'Requestを生成
            objRequest = WebRequest.Create("http://www.school-portal.example")
            objHttp = CType(objRequest, HttpWebRequest)
            '********************* KeepAliveの設定
            objHttp.KeepAlive = False
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　プロトコルは HTTP " & NET_Protocol & " です。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            ' Only the exact string "1.0" selects HTTP/1.0. Any other value, including an empty
            ' one, uses HTTP/1.1.
            If NET_Protocol = "1.0" Then
                objHttp.ProtocolVersion = HttpVersion.Version10
            Else
                objHttp.ProtocolVersion = HttpVersion.Version11
            End If


            ' A port value that starts with "-" means no proxy. Any other value, including an
            ' empty port, goes to WebProxy together with NET_proxyAddr.
            If Mid(NET_proxyPort, 1, 1) <> "-" Then
                objHttp.Proxy = New WebProxy(NET_proxyAddr, NET_proxyPort)
            Else
                ' Proxyの設定を無効にする
                objHttp.Proxy = GlobalProxySelection.GetEmptyWebProxy
            End If

            ' This 10 s limit covers GetResponse (and GetRequestStream). Reading the response
            ' stream is governed by ReadWriteTimeout instead.
            objHttp.Timeout = 10000

            Thread.Sleep(500)
            'サーバーからの応答を取得
            objResponse = objHttp.GetResponse
            '応答ストリームを取得
            objStream = objResponse.GetResponseStream
            'Shift-JISで読み取る
            objStreamReader = New StreamReader(objStream, enc_SJIS)
            LineCount = 0
            ' The text and height are saved so that each progress update rewrites one line on top
            ' of this base instead of adding a new line per received line. The label therefore
            ' stays at the base height plus one line.
            buf2 = l_TestResult.Text
            StrArray = l_TestResult.Height
            l_TestResult.Text = buf2 & vbCrLf & "　応答を待っています。"
            l_TestResult.Height = StrArray + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
            ' The body is read only to count lines; its content is thrown away. With the 10 ms
            ' pause per line, a 1000-line page takes at least 10 s.
            Do
                '少し待機
                System.Threading.Thread.Sleep(10)
                'コンテンツを終端まで取得する
                '０(nothing)になると終端
                '１改行ごとに受け取れる
                IsoCode = objStreamReader.ReadLine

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
                & vbCrLf & "　ブラウザで「http://www.school-portal.example」が見えるか確認して下さい。" _
                & vbCrLf & "　見えなかった場合はこのパソコンはインターネットにつながっていません。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf & "　見えた場合は、「Ｐｒｏｘｙの設定」が違っています。ブラウザの設定と同じものを設定して下さい。" _
                & vbCrLf
            ' The error text adds six line breaks, so the height grows by six line heights. Keep
            ' the two in step when the message changes.
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 6
            test_internet = False
        End Try
        System.Threading.Thread.Sleep(250)
        objHttp.Abort()
        objRequest.Abort()
        'オブジェクトを閉じる
        objResponse = Nothing
        objStream = Nothing
        objStreamReader = Nothing
    End Function


    '-------------------------------------------------------------------------
    '   機能：Proxy設定は正しいか（MARC URIにアクセスできるか）
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_MARC_URI(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim objRequest As WebRequest
        Dim objHttp As HttpWebRequest
        Dim objResponse As WebResponse
        Dim objStream As Stream
        Dim objStreamReader As StreamReader
        Dim objPostStream As Stream

        Dim post_data As String
        Dim strData As String
        Dim requestBody As Byte()
        Dim LineCount As Integer
        Dim buf2 As String
        Dim bufHeight As Integer

        test_MARC_URI = True

        'テスト用のデータ
        post_data = JboxV5R2_Lib.SearchIMarcData_ISBN_PostData("4915512576", "4915512576")

        Try
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　MARC URI「" & JboxV5R2_Lib.NET_marcUri & "」のアクセスを開始しました。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            buf2 = l_TestResult.Text
            bufHeight = l_TestResult.Height
            System.Windows.Forms.Application.DoEvents()

            'Requestを生成
            objRequest = WebRequest.Create(JboxV5R2_Lib.NET_marcUri)
            objHttp = CType(objRequest, HttpWebRequest)

            '********************* KeepAliveの設定
            objHttp.KeepAlive = False
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　プロトコルは HTTP " _
                                       & JboxV5R2_Lib.NET_Protocol & " です。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                objHttp.ProtocolVersion = HttpVersion.Version10
            Else
                objHttp.ProtocolVersion = HttpVersion.Version11
            End If


            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                objHttp.Proxy = New WebProxy(JboxV5R2_Lib.NET_proxyAddr, JboxV5R2_Lib.NET_proxyPort)
            Else
                ' Proxyの設定を無効にする
                objHttp.Proxy = GlobalProxySelection.GetEmptyWebProxy
            End If

            'メソッドにPOSTを指定
            objHttp.Method = "POST"
            objHttp.ContentType = "application/x-www-form-urlencoded;"
            objHttp.Timeout = 10000
            'リクエストストリームを取得
            objPostStream = objHttp.GetRequestStream

            '送信データの書き込み
            requestBody = System.Text.Encoding.ASCII.GetBytes(post_data)
            'データを送信
            objPostStream.Write(requestBody, 0, requestBody.Length)
            System.Threading.Thread.Sleep(100)

            '閉じる
            objPostStream.Close()
            System.Threading.Thread.Sleep(100)
            'サーバーからの応答を取得
            objResponse = objHttp.GetResponse
            '応答ストリームを取得
            objStream = objResponse.GetResponseStream
            'Shift-JISで読み取る

            objStreamReader = New StreamReader(objStream, enc_SJIS)
            LineCount = 0
            buf2 = l_TestResult.Text
            bufHeight = l_TestResult.Height
            l_TestResult.Text = buf2 & vbCrLf & "　応答を待っています。"
            l_TestResult.Height = bufHeight + l_TestResult_height1
            ' The snapshot is taken after the "waiting" line, so the line-count message appears
            ' below it. In test_internet the snapshot is taken before that line, so the count
            ' replaces it.
            buf2 = l_TestResult.Text
            bufHeight = l_TestResult.Height
            System.Windows.Forms.Application.DoEvents()
            Do
                '少し待機
                System.Threading.Thread.Sleep(20)
                'コンテンツを終端まで取得する
                '０(nothing)になると終端
                '１改行ごとに受け取れる

                strData = objStreamReader.ReadLine

                If strData Is Nothing Then Exit Do
                LineCount = LineCount + 1
                l_TestResult.Text = buf2 & vbCrLf & "　" & LineCount.ToString & "行受信しました。"
                l_TestResult.Height = bufHeight + l_TestResult_height1
                System.Windows.Forms.Application.DoEvents()
            Loop

            '終了処理
            objStreamReader.Close()
            objStream.Close()

            l_TestResult.Text = buf2 & vbCrLf & "　受信を完了しました。"
            l_TestResult.Height = bufHeight + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　アクセスに失敗しました。" _
                & vbCrLf & "　ネットワークで「" & JboxV5R2_Lib.NET_marcUri & "」へのアクセス制限が設定されている可能性があります。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf
            ' The error text adds four line breaks, matching the four line heights added here.
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 4
            test_MARC_URI = False
        End Try
    End Function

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

        test_Libsearch_URI = True
        buf2 = ""

        Try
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
            If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                objHttp.ProtocolVersion = HttpVersion.Version10
            Else
                objHttp.ProtocolVersion = HttpVersion.Version11
            End If


            If Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                objHttp.Proxy = New WebProxy(JboxV5R2_Lib.NET_proxyAddr, JboxV5R2_Lib.NET_proxyPort)
            Else
                ' Proxyの設定を無効にする
                objHttp.Proxy = GlobalProxySelection.GetEmptyWebProxy
            End If

            objHttp.Timeout = 10000

            Thread.Sleep(500)
            'サーバーからの応答を取得
            objResponse = objHttp.GetResponse
            '応答ストリームを取得
            objStream = objResponse.GetResponseStream
            'Shift-JISで読み取る
            objStreamReader = New StreamReader(objStream, enc_SJIS)
            LineCount = 0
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
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 6
            test_Libsearch_URI = False
        End Try
        System.Threading.Thread.Sleep(250)
        objHttp.Abort()
        objRequest.Abort()
        'オブジェクトを閉じる
        objResponse = Nothing
        objStream = Nothing
        objStreamReader = Nothing
    End Function

    '-------------------------------------------------------------------------
    '   機能：DbSync1 に有効にアクセスできるか
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_DbSync1(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim rtnValue As Boolean
        rtnValue = True
        '----------------------------------------------------
        ' URI の強制変更
        '----------------------------------------------------
        If NET_syncUri = "http://d.catalog-search.example/dbsync2/dbsync2.php" Then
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

        ' The address shown is the one after the mapping above.
        l_TestResult.Text = l_TestResult.Text & vbCrLf & "　同期サーバー（ステータス）「" & JboxV5R2_Lib.NET_syncUri & "」のアクセスを開始しました。"
        l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
        System.Windows.Forms.Application.DoEvents()
        '
        JboxV5R2_DbSync.InetErrFlag = False
        Call JboxV5R2_DbSync.TestStat_m30()
        If JboxV5R2_DbSync.InetErrFlag = True Then
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　アクセスに失敗しました。" _
                & vbCrLf & "　ネットワークで「" & JboxV5R2_Lib.NET_syncUri & "」へのアクセス制限が設定されている可能性があります。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 4
            rtnValue = False
        Else
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　同期情報の受信を完了しました。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
        End If
        test_DbSync1 = rtnValue
    End Function

    '-------------------------------------------------------------------------
    '   機能：DbSync2に有効にアクセスできるか
    '   戻値：True -> 良好
    '   機能説明：
    '-------------------------------------------------------------------------
    Public Function test_DbSync2(ByRef l_TestResult As Windows.Forms.Label) As Boolean
        Dim rtnValue As Boolean

        rtnValue = True
        '----------------------------------------------------
        ' URI の強制変更
        '----------------------------------------------------
        If NET_syncUri = "http://d.catalog-search.example/dbsync2/dbsync2.php" Then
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
        If JboxV5R2_DbSync.InetErrFlag = True Then
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　アクセスに失敗しました。" _
                & vbCrLf & "　ネットワークで「" & JboxV5R2_Lib.NET_syncUri & "」への" _
                & vbCrLf & "    ＰＯＳＴ制限、ＰＯＳＴサイズ制限が設定されている可能性があります。" _
                & vbCrLf & "　ネットワーク管理者にご相談下さい。" _
                & vbCrLf
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1 * 4
            rtnValue = False
        Else
            ' The size shown is read from JboxV5R2_ConfigIO.DbSyncBlockSize, not from the sizes
            ' tried above.
            l_TestResult.Text = l_TestResult.Text & vbCrLf & "　同期バッファサイズは " & JboxV5R2_ConfigIO.DbSyncBlockSize.ToString & "ｋＢ です。"
            l_TestResult.Height = l_TestResult.Height + l_TestResult_height1
            System.Windows.Forms.Application.DoEvents()
        End If
        test_DbSync2 = rtnValue
    End Function
End Module
