' Copies rows table by table from the database opened with Sql_Cons_jboxv1 into the one opened
' with Sql_Cons_jboxv2, showing progress on ProgPnl and recording a numeric result code as the
' exit code and in a result file. The form's Load handler drives the run: ConvertV5R1 shows the
' panel and maps ConvGo's Boolean to 0, 3 or 9, and ConvGo opens both connections and passes them
' to a per-table ConvGo_ routine, which reads through the first and writes through the second.
' ProgPnl_Break, set by the cancel button, is polled between rows and after each table. ExecCode
' decides both whether Load converts and whether the form may close.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO

Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

    '--　変換実行 結果ファイル関連 --
    '--　プログレスバー関連 --

    Private Function ConvGo_m39(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ' Streams every row of m39_askmarc from SqlConR, ordered by m39_code, and inserts each one
        ' unchanged into m39_askmarc on SqlConW, one INSERT per row, so rows already written stay
        ' in place if a later row fails. The labels are set and DoEvents called first so the panel
        ' shows which table is running before the read loop holds the UI thread. This routine
        ' never updates the row counter or checks ProgPnl_Break, and returns True once the reader
        ' is exhausted.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Dim SqlComR As SqlCommand
        Dim DBANDCode As Integer                '・DBAND用請求記号コード
        Dim m39_instime As DateTime             '作成日
        Dim m39_updtime As DateTime             '最終更新日

        '前項回号
        Dim LastVolume As Integer
        Dim Version1 As Integer
        Dim Version2 As Integer
        Dim Version3 As Integer
        Dim Version4 As Integer

        '後項回号
        Dim LastVolume_v2 As Integer
        Dim Version1_v2 As Integer
        Dim Version2_v2 As Integer
        Dim Version3_v2 As Integer

        'SqlString
        Dim SqlComString As String
        Dim SqlComW As SqlCommand

        Dim SqlReader As SqlDataReader

        SqlComString = "SELECT m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3,m39_stop3,m39_factor4,m39_stop4,m39_factor5,m39_instime,m39_updtime FROM m39_askmarc ORDER BY m39_code"         'SqlString
        SqlComR = New SqlCommand(SqlComString, SqlConR)
        ' The open reader keeps SqlConR busy until it is closed, which is why every write in these
        ' routines goes through the second connection, SqlConW.
        SqlReader = SqlComR.ExecuteReader()                                                                                         'SqlReader作成

        While SqlReader.Read() = True

            ' Every column is read through GetSqlInt16(...).Value, so the source columns must be
            ' smallint-compatible and non-NULL; SqlInt16.Value throws on a NULL, ending the loop
            ' with the earlier rows already inserted.
            DBANDCode = SqlReader.GetSqlInt16(0).Value                                                                              '・DBAND用請求記号コード

            LastVolume = SqlReader.GetSqlInt16(1).Value                                                                             '前項回号（前号）
            LastVolume_v2 = SqlReader.GetSqlInt16(2).Value                                                                          '後項回号（後号）

            Version1 = SqlReader.GetSqlInt16(3).Value                                                                               '前項回号（初版）
            Version1_v2 = SqlReader.GetSqlInt16(4).Value                                                                            '後項回号（初版）

            Version2 = SqlReader.GetSqlInt16(5).Value                                                                               '前項回号（第２版）
            Version2_v2 = SqlReader.GetSqlInt16(6).Value                                                                            '後項回号（第２版）

            Version3 = SqlReader.GetSqlInt16(7).Value                                                                               '前項回号（第３版）
            Version3_v2 = SqlReader.GetSqlInt16(8).Value                                                                            '後項回号（第３版）

            Version4 = SqlReader.GetSqlInt16(9).Value                                                                               '前項回号（第４版）

            ' The timestamps are later rendered with ToString("yyyy/MM/dd HH:mm:ss"), so fractions
            ' of a second are dropped: a source value of 10:15:30.750 arrives as 10:15:30.
            m39_instime = SqlReader.GetSqlDateTime(10).Value                                                                        '作成日時
            m39_updtime = SqlReader.GetSqlDateTime(11).Value                                                                        '最終更新日時

            ' Numbers are inlined with ToString in the same order as the SELECT, so the twelve
            ' values must stay aligned with the twelve names in the column list whenever either
            ' list is edited.
            SqlComString = "INSERT INTO m39_askmarc " &
                           "(m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3,m39_stop3,m39_factor4,m39_stop4,m39_factor5,m39_instime,m39_updtime) " &
                           "VALUES(" & _
                           DBANDCode.ToString & _
                           "," & _
                           LastVolume.ToString & _
                           "," & _
                           LastVolume_v2.ToString & _
                           "," & _
                           Version1.ToString & _
                           "," & _
                           Version1_v2.ToString & _
                           "," & _
                           Version2.ToString & _
                           "," & _
                           Version2_v2.ToString & _
                           "," & _
                           Version3.ToString & _
                           "," & _
                           Version3_v2.ToString & _
                           "," & _
                           Version4.ToString & _
                           "," & _
                           "'" & _
                           m39_instime.ToString("yyyy/MM/dd HH:mm:ss") & _
                           "','" & _
                           m39_updtime.ToString("yyyy/MM/dd HH:mm:ss") & _
                           "')"

            SqlComW = New SqlCommand(SqlComString, SqlConW)

            '*****m39テーブルに書き込み*****
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        End While

        ' Closing the reader before disposing its command frees SqlConR for whatever the caller
        ' runs on it next.
        SqlReader.Close()
        SqlComR.Dispose()

        Return True

    End Function


    ''' <summary>
    ''' Copies m54_award row by row, writing the converted word into both m54_title and m54_word,
    ''' the converted sentence into m54_sentense, and the two timestamps unchanged. Like the m39
    ''' copy it has no progress counter or cancel check and returns True after the last row.
    ''' </summary>
    Private Function ConvGo_m54(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Dim SqlComR As SqlCommand                                                                         'SqlComR
        Dim wm54_sentense As String                                             '文章
        Dim m54_instime As DateTime                                             '作成日
        Dim m54_updtime As DateTime                                             '最終更新日

        'SqlString
        Dim SqlComString As String
        Dim SqlComW As SqlCommand

        Dim SqlReader As SqlDataReader

        Dim tmp_m54_word As String                                              '一意キー
        ' ISNULL turns NULL text into an empty string so GetSqlString(...).Value cannot throw on
        ' these two columns; the timestamps have no such guard and must be non-NULL. No ORDER BY
        ' is given, so rows are inserted in whatever order the server returns them.
        SqlComString = "SELECT ISNULL(m54_word,''),ISNULL(m54_sentense,''),m54_instime,m54_updtime FROM m54_award"       'SqlString
        SqlComR = New SqlCommand(SqlComString, SqlConR)
        SqlReader = SqlComR.ExecuteReader()                                                                               'SqlReader作成
        While SqlReader.Read() = True                                                                                     'SqlReaderデータ無くなるまで

            ' Both text values pass through StrToZenkakuL with a length argument, 38 for the word
            ' and 28 for the sentence, before being bound, so the stored text is that function's
            ' output rather than the source text.
            tmp_m54_word = StrToZenkakuL(SqlReader.GetSqlString(0).Value, 38) '一意キー

            wm54_sentense = StrToZenkakuL(SqlReader.GetSqlString(1).Value, 28) '文章

            m54_instime = SqlReader.GetSqlDateTime(2).Value '作成日時
            m54_updtime = SqlReader.GetSqlDateTime(3).Value '最終更新日時

            ' The one @word parameter is referenced twice, so m54_title and m54_word receive the
            ' same string; the timestamps are inlined as quoted literals rather than parameters.
            SqlComString = "INSERT INTO m54_award " & _
                           "(m54_title,m54_word,m54_sentense,m54_instime,m54_updtime) VALUES (" & _
                           "@word," & _
                           "@word," & _
                           "@sentense,'" & _
                           m54_instime.ToString("yyyy/MM/dd HH:mm:ss") & _
                           "','" & _
                           m54_updtime.ToString("yyyy/MM/dd HH:mm:ss") & _
                           "')"

            SqlComW = New SqlCommand(SqlComString, SqlConW)
            ' AddWithValue infers the type from the .NET String, so both values are sent as
            ' nvarchar.
            SqlComW.Parameters.AddWithValue("@word", tmp_m54_word)
            SqlComW.Parameters.AddWithValue("@sentense", wm54_sentense)

            SqlComW.ExecuteNonQuery()       '*****m54テーブルに書き込み*****
            SqlComW.Dispose()

        End While

        SqlReader.Close()
        SqlComR.Dispose()

        Return True

    End Function


    ''' <summary>
    ''' Reads the proxy address and port from the source m57_uri and writes them into the target
    ''' m57_uri with an UPDATE, cutting each to 490 characters, and returns True after the reader is
    ''' exhausted.
    ''' </summary>
    Private Function ConvGo_m57(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Dim SqlComR As SqlCommand
        Dim ProxyAddr As String                                                       'プロキシサーバアドレス
        Dim ProxyPort As String                                                       'プロキシサーバポート番号

        'SqlString
        Dim SqlComString As String
        Dim SqlComW As SqlCommand

        Dim SqlReader As SqlDataReader


        ' ISNULL guarantees non-NULL strings, so a missing address or port is stored as an empty
        ' string rather than NULL.
        SqlComString = "SELECT ISNULL(m57_proxy_addr,''),ISNULL(m57_proxy_port,'') FROM m57_uri"                        'SqlString作成：プロキシサーバアドレス,ポート 
        SqlComR = New SqlCommand(SqlComString, SqlConR)
        SqlReader = SqlComR.ExecuteReader()                                                                             'sqlReader作成

        While SqlReader.Read() = True

            ' Mid(s, 1, 490) keeps at most the first 490 characters: a 600-character address is
            ' cut to 490, while shorter values pass through unchanged.
            ProxyAddr = Mid(SqlReader.GetSqlString(0).Value, 1, 490)                                                      'プロキシサーバアドレス
            ProxyPort = Mid(SqlReader.GetSqlString(1).Value, 1, 490)                                                      'プロキシサーバポート

            ' The UPDATE has no WHERE clause, so each execution sets these columns on every row of
            ' the target m57_uri; with several source rows, the values from the last row read are
            ' the ones that remain.
            SqlComString = "UPDATE m57_uri SET " & _
                           "m57_proxy_addr=@addr," & _
                           "m57_proxy_port=@port"                                'SqlString

            SqlComW = New SqlCommand(SqlComString, SqlConW)
            SqlComW.Parameters.AddWithValue("@addr", ProxyAddr)
            SqlComW.Parameters.AddWithValue("@port", ProxyPort)
            SqlComW.ExecuteNonQuery()       '*****m57テーブルに書き込み*****
            SqlComW.Dispose()

        End While

        SqlReader.Close()
        SqlComR.Dispose()

        Return True

    End Function

    ''' <summary>
    ''' Copies lend records from the source d01_lend into the target d01_lend, adding collection
    ''' fields from m30_collection and user-group fields from m14_authuser. Both lookups run on
    ''' SqlConW and so read the target database, which must already hold those rows. A lend is
    ''' inserted only when its collection resolves to a positive m30_j23_code. Returns False when
    ''' the user cancels and True otherwise; exceptions are not caught here and reach the caller.
    ''' </summary>
    Private Function ConvGo_d01(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlComR As SqlCommand
        Dim SqlComW As SqlCommand

        Dim d01_code As Long                                                                                'コード
        Dim Lend_UserCode As String                                                                         '・利用者コード
        Dim Lend_CollectionCode As String                                                                   '・コレクションコード
        Dim Lend_Date As DateTime                                                                           '貸出開始時間
        Dim Plan_Date As DateTime                                                                           '貸出予定時間
        Dim Res_Date As DateTime                                                                            '返却時間
        Dim Lend_Flg As String                                                                              '貸出フラグ
        Dim Lend_ResFlg As Long                                                                             '後返却ID
        Dim Res_Flg As Long                                                                                 '返却フラグ
        Dim Z_Num_Day As Integer                                                                            '延長回数
        Dim Lend_MainClass As Integer                                                                       '図書分類
        Dim Lend_SubClass As Integer                                                                        '図書分野
        Dim Lend_Sex As String                                                                              '性別
        Dim d01_instime As DateTime                                                                         '作成日
        Dim d01_updtime As DateTime                                                                         '最終更新日

        Dim SqlReader As SqlDataReader

        Dim m30_j23_ksno_code As String                                                                     'KS
        Dim m30_j23_code As Integer                                                                         'MS
        Dim m30_m15_code As Integer                                                                         '表示
        Dim m30_stopflg As Integer                                                                          '＊
        Dim m30_ndc1 As String                                                                              'NDC1
        Dim m30_m05_code As Integer                                                                         '言語コード

        Dim lend_SumFlg As Integer
        Dim lend_M14Code As Integer

        Dim sr As SqlDataReader
        Dim d01_count As Integer            '表示回数
        Dim SqlString As String             'SQL文字列
        Dim SqlComString As String

        ' CntFlg becomes the return value: it starts True and turns False only when the cancel
        ' flag is seen, which also ends the loop.
        Dim CntFlg As Boolean = True        '---- 情報表示制御フラグ '08/5/14

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The row count is fetched first, in its own reader, only as the denominator of the
        ' progress text; it is closed before the main SELECT so two readers are never open on
        ' SqlConR at once.
        SqlComR = New SqlCommand("SELECT COUNT(*) FROM d01_lend", SqlConR)
        sr = SqlComR.ExecuteReader()
        sr.Read()
        d01_count = sr.GetSqlInt32(0).Value
        sr.Close()
        SqlComR.Dispose()


        ' ISNULL supplies an empty string for a missing user code and 0 for missing d03/d02
        ' references; every other column is read through .Value and must be non-NULL, or the read
        ' throws.
        SqlComString = "SELECT d01_code," & _
                            "ISNULL(d01_m22_code,''),d01_m30_code,d01_lendday,d01_planday,d01_delayday,d01_lendflg," & _
                            "ISNULL(d01_d03_code,0),ISNULL(d01_d02_code,0),d01_extension,d01_m01_code,d01_m02_code,d01_sex,d01_instime,d01_updtime " & _
                            "FROM d01_lend"                                    'SqlString


        SqlComR = New SqlCommand(SqlComString, SqlConR)
        SqlReader = SqlComR.ExecuteReader()                                'SqlReader作成


        Dim Count As Integer = 0
        While SqlReader.Read() = True
            Count += 1
            ' Progress and cancellation are checked only on rows 1, 101, 201 and so on, keeping
            ' DoEvents calls rare. Worked case: a cancel click while row 150 is processed is seen
            ' when Count reaches 201, and the loop exits before handling that row, so rows 1 to
            ' 200 have been handled.
            If Count Mod 100 = 1 Then               '8/5/14
                ProgPnl_lb_ProgData.Text = Count.ToString & "/" & d01_count.ToString
                Application.DoEvents()              'イベント処理
                If ProgPnl_Break = True Then        '中断
                    CntFlg = False
                    ' Leaving the loop skips the remaining rows, but rows already inserted are
                    ' kept, since neither this routine nor ConvGo starts a transaction.
                    Exit While
                End If

            End If

            d01_code = SqlReader.GetSqlInt64(0).Value                                                       'コード
            Lend_UserCode = SqlReader.GetSqlString(1).Value                                                 '利用者コード
            Lend_CollectionCode = SqlReader.GetSqlString(2).Value                                           'コレクションコード
            Lend_Date = SqlReader.GetSqlDateTime(3).Value                                                   '貸出開始時間
            Plan_Date = SqlReader.GetSqlDateTime(4).Value                                                   '貸出予定時間
            Res_Date = SqlReader.GetSqlDateTime(5).Value                                                    '返却時間
            Lend_Flg = SqlReader.GetSqlString(6).Value                                                      '貸出フラグ   
            Lend_ResFlg = SqlReader.GetSqlInt64(7).Value                                                    '後返却ID
            Res_Flg = SqlReader.GetSqlInt64(8).Value                                                        '返却フラグ
            Z_Num_Day = SqlReader.GetSqlInt16(9).Value                                                      '延長回数
            Lend_MainClass = SqlReader.GetSqlInt16(10).Value                                                '図書分類
            Lend_SubClass = SqlReader.GetSqlInt16(11).Value                                                 '分野
            Lend_Sex = SqlReader.GetSqlString(12).Value                                                     '性別
            d01_instime = SqlReader.GetSqlDateTime(13).Value                                                '作成日時
            d01_updtime = SqlReader.GetSqlDateTime(14).Value                                                '最終更新日時

            '----- コレクションの情報をSELECT
            SqlString = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code," & _
                        "m30_stopflg,m30_ndc1,m30_m05_code " & _
                        "FROM m30_collection WHERE m30_code=@coll"                         'SQL文字列　2008/5/14追加

            ' The lookup runs on SqlConW because SqlConR is held by the open SqlReader, so it
            ' reads the target m30_collection, which must therefore be converted before this
            ' table.
            SqlComW = New SqlCommand(SqlString, SqlConW)
            SqlComW.Parameters.AddWithValue("@coll", Lend_CollectionCode)
            sr = SqlComW.ExecuteReader()                                                             'SqlReader作成

            ' Only the first matching row is used. When none matches, all six fields fall back to
            ' zero or empty, and the zero m30_j23_code later keeps the row from being inserted.
            If sr.Read() = True Then                                'Read()？

                m30_j23_ksno_code = sr.GetSqlString(0).Value        'KS
                m30_j23_code = sr.GetSqlInt32(1).Value              'MS
                m30_m15_code = sr.GetSqlInt16(2).Value              '表示
                m30_stopflg = sr.GetSqlInt16(3).Value               '＊
                m30_ndc1 = sr.GetSqlString(4).Value                 'NDC1
                m30_m05_code = sr.GetSqlInt16(5).Value              '言語

            Else

                m30_j23_ksno_code = ""
                m30_j23_code = 0
                m30_m15_code = 0
                m30_stopflg = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            ' sr must be closed before the next command runs on SqlConW, since a connection
            ' without multiple active result sets allows only one open reader.
            sr.Close()
            SqlComW.Dispose()


            ' The user's group is found in one query: the subquery maps the user code to
            ' m22_m14_code, and the outer query returns that group's code and sum flag. A missing
            ' user or group yields no row, and both values fall back to 0, but unlike the
            ' collection lookup this does not stop the insert.
            SqlString = "SELECT m14_code," & _
                        "m14_sumflg " & _
                        "FROM m14_authuser WHERE m14_code = " & _
                        "(SELECT m22_m14_code FROM m22_user WHERE m22_code=@user)"                 'SQL文字列　2008/5/14追加

            SqlComW = New SqlCommand(SqlString, SqlConW)
            SqlComW.Parameters.AddWithValue("@user", Lend_UserCode)
            sr = SqlComW.ExecuteReader()                                                             'SqlReader作成

            If sr.Read() = True Then                                                                 'Read()？

                lend_M14Code = sr.GetSqlInt16(0).Value
                lend_SumFlg = sr.GetSqlInt16(1).Value
            Else

                lend_M14Code = 0
                lend_SumFlg = 0
            End If
            sr.Close()
            SqlComW.Dispose()


            ' Worked case: a lend whose collection has m30_j23_code 0, or whose collection code
            ' matches nothing, is not copied at all, while one with m30_j23_code 5 is inserted
            ' with d01_j23_code 5.
            If m30_j23_code > 0 Then                                                                        '１号も出ていない場合、統計対象外
                ' Lend_Date fills both d01_lenddaytime and d01_lendday, d01_delayday receives
                ' Res_Date read from the source d01_delayday, and d01_m23_code receives the
                ' collection's ksno code. Text goes through parameters, while numbers and dates
                ' are inlined, each date to the second. The column list has 24 names, and the
                ' VALUES list must keep the same order.
                SqlComString = _
                    "INSERT INTO d01_lend " & _
                    "(d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m30_stopflg,d01_NDC1,d01_m05_code,d01_m14_code,d01_sumflg," & _
                    "d01_lenddaytime,d01_lendday,d01_planday,d01_delayday,d01_lendflg,d01_d03_code,d01_d02_code," & _
                    "d01_extension,d01_m01_code,d01_m02_code,d01_sex,d01_instime,d01_updtime) " & _
                    "VALUES (" & _
                        d01_code.ToString & "," & _
                        "@user," & _
                        "@coll," & _
                        "@ksno," & _
                        m30_j23_code.ToString & "," & _
                        m30_m15_code.ToString & "," & _
                        m30_stopflg.ToString & "," & _
                        "@ndc1," & _
                        m30_m05_code.ToString & "," & _
                        lend_M14Code.ToString & "," & _
                        lend_SumFlg.ToString & ",'" & _
                        Lend_Date.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                        Lend_Date.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                    ",'" & _
                        Plan_Date.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                        Res_Date.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                    "," & _
                        "@lendflg," & _
                        Lend_ResFlg.ToString & "," & _
                        Res_Flg.ToString & "," & _
                        Z_Num_Day.ToString & "," & _
                        Lend_MainClass.ToString & "," & _
                        Lend_SubClass.ToString & "," & _
                        "@sex,'" & _
                        d01_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                        d01_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                    ")"                                                    'SqlString

                ' @user and @coll repeat the source codes, @ksno and @ndc1 come from the
                ' collection lookup, and @lendflg and @sex from the source row; each name must
                ' match a placeholder in the string, or the command fails.
                SqlComW = New SqlCommand(SqlComString, SqlConW)          'SqlComW作成
                SqlComW.Parameters.AddWithValue("@user", Lend_UserCode)
                SqlComW.Parameters.AddWithValue("@coll", Lend_CollectionCode)
                SqlComW.Parameters.AddWithValue("@ksno", m30_j23_ksno_code)
                SqlComW.Parameters.AddWithValue("@ndc1", m30_ndc1)
                SqlComW.Parameters.AddWithValue("@lendflg", Lend_Flg)
                SqlComW.Parameters.AddWithValue("@sex", Lend_Sex)

                SqlComW.ExecuteNonQuery()
                SqlComW.Dispose()

            End If
        End While

        SqlReader.Close()
        SqlComR.Dispose()


        Return CntFlg

    End Function

    ''' <summary>
    ''' Copies return records from the source d02_return into the target d02_return, taking
    ''' collection fields from the target m30_collection and dropping any return whose collection
    ''' has no positive m30_j23_code. After a full, uncancelled pass it runs one set-based UPDATE
    ''' that copies class, field, sex and lend date from the target d01_lend, so d01 must be
    ''' converted first for those columns to be filled.
    ''' </summary>
    Private Function ConvGo_d02(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCmdR As SqlCommand
        Dim SqlCmdW As SqlCommand

        Dim d02_Code As Long
        Dim Return_UserCode As String                                   '利用者コード
        Dim Return_CollectionCode As String                             'コレクションコード
        Dim Return_Date As DateTime                                     '返却日
        Dim Return_Flg As String                                        '返却フラグ
        Dim Return_RezCode As Long                                      '予約ID
        Dim Return_LendCode As Long                                     '貸出ID
        Dim d02_instime As DateTime                                     '作成日
        Dim d02_updtime As DateTime                                     '最終更新日

        Dim SqlReader As SqlDataReader
        Dim SqlReader2 As SqlDataReader
        Dim M30Code As Integer
        Dim M30_Number As Integer
        Dim M30_Sect As Integer
        Dim m30_ndc1 As String
        Dim m30_m05_code As Integer
        Dim M30_Ksno As String
        Dim d02_count As Integer            '表示件数
        Dim SqlString As String             'SQL文字列
        Dim CntFlg As Boolean = True        '---- 情報表示制御フラグ '08/5/14

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        SqlCmdR = New SqlCommand("SELECT COUNT(*) FROM d02_return", SqlConR)
        SqlReader = SqlCmdR.ExecuteReader()
        SqlReader.Read()
        d02_count = SqlReader.GetSqlInt32(0).Value
        SqlReader.Close()
        SqlCmdR.Dispose()


        ' ISNULL gives an empty string for a missing user and 0 for missing d01/d03 references;
        ' the remaining columns go through .Value and must be non-NULL.
        SqlString = "SELECT d02_code,ISNULL(d02_m22_code,''),d02_m30_code,d02_returnday,d02_returnflg,ISNULL(d02_d01_code,0),ISNULL(d02_d03_code,0),d02_instime,d02_updtime FROM d02_return"           'SqlString

        SqlCmdR = New SqlCommand(SqlString, SqlConR)            'SqlCommand作成
        SqlReader = SqlCmdR.ExecuteReader()                     'SqlReader作成

        Dim Count As Integer = 0

        While SqlReader.Read() = True
            Count += 1
            If Count Mod 100 = 1 Then               '8/5/14
                ProgPnl_lb_ProgData.Text = Count.ToString & "/" & d02_count.ToString
                Application.DoEvents()              'イベント処理
                If ProgPnl_Break = True Then        '中断
                    CntFlg = False
                    Exit While
                End If

            End If

            d02_Code = SqlReader.GetSqlInt64(0).Value
            Return_UserCode = SqlReader.GetSqlString(1).Value
            Return_CollectionCode = SqlReader.GetSqlString(2).Value
            Return_Date = SqlReader.GetSqlDateTime(3).Value
            Return_Flg = SqlReader.GetSqlString(4).Value
            ' Column 5 is the d01 reference and column 6 the d03 reference, following the SELECT
            ' order; only Return_LendCode is written out, as d02_d01_code.
            Return_LendCode = SqlReader.GetSqlInt64(5).Value
            Return_RezCode = SqlReader.GetSqlInt64(6).Value
            d02_instime = SqlReader.GetSqlDateTime(7).Value  '作成日
            d02_updtime = SqlReader.GetSqlDateTime(8).Value  '最終更新日

            SqlString = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code," & _
                        "m30_stopflg,m30_ndc1,m30_m05_code " & _
                        "FROM m30_collection WHERE m30_code=@coll"                    'SQL文字列　2008/5/14追加

            ' As in the d01 copy, the lookup uses SqlConW because SqlConR is occupied by
            ' SqlReader, and SqlReader2 is closed before the insert reuses that connection.
            SqlCmdW = New SqlCommand(SqlString, SqlConW)
            SqlCmdW.Parameters.AddWithValue("@coll", Return_CollectionCode)
            SqlReader2 = SqlCmdW.ExecuteReader()                                                             'SqlReader作成

            If SqlReader2.Read() = True Then                                'Read()？

                M30_Ksno = SqlReader2.GetSqlString(0).Value                'KS
                M30Code = SqlReader2.GetSqlInt32(1).Value                  'MS
                M30_Number = SqlReader2.GetSqlInt16(2).Value               '表示
                M30_Sect = SqlReader2.GetSqlInt16(3).Value                 '＊
                m30_ndc1 = SqlReader2.GetSqlString(4).Value                 'NDC1
                m30_m05_code = SqlReader2.GetSqlInt16(5).Value          '言語

            Else

                M30_Ksno = ""
                M30Code = 0
                M30_Number = 0
                M30_Sect = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            SqlReader2.Close()
            SqlCmdW.Dispose()

            ' A return whose collection is unknown or has m30_j23_code 0 is not copied. The insert
            ' stores the ksno code as d02_m23_code, m30_j23_code as d02_j23_code, m30_m15_code as
            ' d02_m15_code and the language code as d02_m05_code, alongside the source dates, lend
            ' reference and flag.
            If M30Code > 0 Then
                SqlString = "INSERT INTO d02_return " & _
                            "(d02_code,d02_m22_code,d02_m30_code," & _
                            "d02_m23_code,d02_j23_code,d02_m15_code,d02_m05_code,d02_returnday,d02_d01_code,d02_returnflg," & _
                            "d02_instime,d02_updtime) " & _
                            "VALUES(" & _
                            d02_Code.ToString & _
                            "," & _
                            "@user" & _
                            "," & _
                            "@coll" & _
                            "," & _
                            "@ksno" & _
                            "," & _
                            M30Code.ToString & _
                            "," & _
                            M30_Number.ToString & _
                            "," & _
                            m30_m05_code.ToString & _
                            ",'" & _
                            Return_Date.ToString("yyyy/MM/dd HH:mm:ss") & _
                            "'" & _
                            "," & _
                            Return_LendCode.ToString & _
                            "," & _
                            "@retflg" & _
                            ",'" & _
                            d02_instime.ToString("yyyy/MM/dd HH:mm:ss") & _
                            "','" & _
                            d02_updtime.ToString("yyyy/MM/dd HH:mm:ss") & _
                            "')"                                           'SqlString


                SqlCmdW = New SqlCommand(SqlString, SqlConW)              'SqlCommandオブジェクト
                SqlCmdW.Parameters.AddWithValue("@user", Return_UserCode)
                SqlCmdW.Parameters.AddWithValue("@coll", Return_CollectionCode)
                SqlCmdW.Parameters.AddWithValue("@ksno", M30_Ksno)
                SqlCmdW.Parameters.AddWithValue("@retflg", Return_Flg)

                SqlCmdW.ExecuteNonQuery()
                SqlCmdW.Dispose()

            End If
        End While
        SqlReader.Close()
        SqlCmdR.Dispose()

        ' The back-fill runs only when the loop was not cancelled, so a cancelled run leaves
        ' d02_m01_code, d02_m02_code, d02_sex and d02_d01_lendday as the inserts left them.
        If CntFlg = True Then                                                                               '情報表示
            'd01_m01_code    ＭＳ分類
            'd01_m02_code    分野
            'd01_sex         性別

            ProgPnl_lb_ProgData.Text = "学年・クラス処理中"
            Application.DoEvents()                                                                          'イベント処理

            ' Each column uses a correlated subquery keyed on d02_d01_code, and there is no outer
            ' WHERE, so every row of the target d02_return is updated. The inner ISNULL covers a
            ' NULL inside a matching lend and the outer one covers no matching lend. Worked case:
            ' a return with d02_d01_code 0, the read default, gets 0, 0, 0 and 1799/01/01 unless a
            ' lend with d01_code 0 exists.
            SqlString = "UPDATE d02_return SET " & _
                                        "d02_m01_code   =ISNULL((SELECT ISNULL(d01_m01_code,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " & _
                                        "d02_m02_code   =ISNULL((SELECT ISNULL(d01_m02_code,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " & _
                                        "d02_sex        =ISNULL((SELECT ISNULL(d01_sex     ,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " & _
                                        "d02_d01_lendday=ISNULL((SELECT ISNULL(d01_lendday ,'1799/01/01') FROM d01_lend WHERE d01_code=d02_d01_code),'1799/01/01')"
            SqlCmdW = New SqlCommand(SqlString, SqlConW)
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()
        End If

        Return CntFlg

    End Function

    ''' <summary>
    ''' Copies reservations from the source d03_reserve into the target d03_reserve, resolving each
    ''' one's d03_m23_code against m30_j23_ksno_code in the target m30_collection and skipping those
    ''' that do not resolve to a positive m30_j23_code. Progress and cancellation follow the same
    ''' every-100-rows pattern as the lend and return copies, and the result is False only on
    ''' cancel.
    ''' </summary>
    Private Function ConvGo_d03(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCmdR As SqlCommand
        Dim SqlCmdW As SqlCommand

        Dim d03_CODE As Long                                    '予約ID
        Dim Res_UserCode As String                              ' 利用者コード
        Dim Res_CollectionCode As String                        ' コレクションコード
        Dim Res_Date As DateTime                                ' 予約日
        Dim Res_RetDate As DateTime                             ' 返却日
        Dim Res_ValidDate As DateTime                           '  有効期間
        Dim Res_Col_INT As String                               ' 結果コレクションコード 
        Dim Res_Sub_INT As Long                                 'サブコードとID
        Dim Res_Num_INT As Long                                 'データベースコードID
        Dim Res_Sort As Integer                                 '順序
        Dim d03_instime As DateTime                             '作成日
        Dim d03_updtime As DateTime                             '最終更新日


        Dim SqlReader As SqlDataReader
        Dim SqlReader2 As SqlDataReader
        Dim M30Code As Integer
        Dim M30_Number As Integer
        Dim M30_Sect As Integer
        Dim m30_ndc1 As String
        Dim m30_m05_code As Integer
        Dim M30_Ksno As String
        Dim d03_count As Integer            '表示件数
        Dim SqlString As String             'SQL文字列
        Dim CntFlg As Boolean = True        '---- 情報表示制御フラグ '08/5/14

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        SqlCmdR = New SqlCommand("SELECT COUNT(*) FROM d03_reserve", SqlConR)
        SqlReader = SqlCmdR.ExecuteReader()
        SqlReader.Read()
        d03_count = SqlReader.GetSqlInt32(0).Value
        SqlReader.Close()
        SqlCmdR.Dispose()

        ' ISNULL defaults: an empty string for the user and m30 code, 1799/01/01 for a missing
        ' return day, 0 for the d02 and d01 references and 1 for the order; reserveday, validday
        ' and the timestamps have no default and must be non-NULL.
        SqlString = "SELECT d03_code,ISNULL(d03_m22_code,''),d03_m23_code,d03_reserveday,ISNULL(d03_returnday,'1799/01/01'),d03_validday,ISNULL(d03_m30_code,''),ISNULL(d03_d02_code,0),ISNULL(d03_d01_code,0),ISNULL(d03_order,1),d03_instime,d03_updtime FROM d03_reserve"
        SqlCmdR = New SqlCommand(SqlString, SqlConR)                            'SqlCommand作成
        SqlReader = SqlCmdR.ExecuteReader()                                     'SqlReader作成

        Dim Count As Integer = 0

        While SqlReader.Read() = True

            Count += 1
            If Count Mod 100 = 1 Then               '8/5/14
                ProgPnl_lb_ProgData.Text = Count.ToString & "/" & d03_count.ToString
                Application.DoEvents()              'イベント処理
                If ProgPnl_Break = True Then        '中断
                    CntFlg = False
                    Exit While
                End If
            End If


            d03_CODE = SqlReader.GetSqlInt64(0).Value                           ' 予約ID
            Res_UserCode = SqlReader.GetSqlString(1).Value                      ' 利用者コード
            ' This value comes from column 2, d03_m23_code, and is the key matched against
            ' m30_j23_ksno_code in the lookup below.
            Res_CollectionCode = SqlReader.GetSqlString(2).Value                ' コレクションコード
            Res_Date = SqlReader.GetSqlDateTime(3).Value                        ' 予約日
            Res_RetDate = SqlReader.GetSqlDateTime(4).Value                     ' 返却日
            Res_ValidDate = SqlReader.GetSqlDateTime(5).Value                   '  有効期間
            Res_Col_INT = SqlReader.GetSqlString(6).Value                       ' 結果コレクションコード
            Res_Sub_INT = SqlReader.GetSqlInt64(7).Value                        'サブコードとID
            Res_Num_INT = SqlReader.GetSqlInt64(8).Value                        'データベースコードID
            Res_Sort = SqlReader.GetSqlInt32(9).Value                           ' 順序    '8/5/11
            d03_instime = SqlReader.GetSqlDateTime(10).Value                    '作成日
            d03_updtime = SqlReader.GetSqlDateTime(11).Value                    '最終更新日

            ' Unlike the d01 and d02 lookups, this one matches on m30_j23_ksno_code rather than
            ' m30_code; if several collections share that code, only the first row the reader
            ' returns is used.
            SqlString = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code," & _
                        "m30_stopflg,m30_ndc1,m30_m05_code " & _
                        "FROM m30_collection WHERE m30_j23_ksno_code=@coll"

            SqlCmdW = New SqlCommand(SqlString, SqlConW)
            SqlCmdW.Parameters.AddWithValue("@coll", Res_CollectionCode)
            SqlReader2 = SqlCmdW.ExecuteReader()                                                             'SqlReader作成

            If SqlReader2.Read() = True Then                                'Read()？

                M30_Ksno = SqlReader2.GetSqlString(0).Value                'KS
                M30Code = SqlReader2.GetSqlInt32(1).Value                  'MS
                M30_Number = SqlReader2.GetSqlInt16(2).Value               '表示
                M30_Sect = SqlReader2.GetSqlInt16(3).Value                 '＊
                m30_ndc1 = SqlReader2.GetSqlString(4).Value                 'NDC1
                m30_m05_code = SqlReader2.GetSqlInt16(5).Value          '言語

            Else

                M30_Ksno = ""
                M30Code = 0
                M30_Number = 0
                M30_Sect = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            SqlReader2.Close()
            SqlCmdW.Dispose()
            ' The insert writes M30_Ksno as d03_m23_code, the source m30 code (@col) as
            ' d03_m30_code, and the source d02 and d01 references as d03_d02_code and
            ' d03_d01_code, with the reserve and valid dates inlined to the second.
            If M30Code > 0 Then
                SqlString = "INSERT INTO d03_reserve " & _
                                "(d03_code,d03_m22_code,d03_m23_code,d03_j23_code,d03_m15_code,d03_m05_code,d03_reserveday,d03_validday,d03_m30_code,d03_d02_code,d03_d01_code," & _
                                "d03_order,d03_instime,d03_updtime) " & _
                            "VALUES(" & _
                                d03_CODE.ToString & _
                                "," & _
                                "@user" & _
                                "," & _
                                "@ksno" & _
                                "," & _
                                M30Code & _
                                "," & _
                                M30_Number & _
                                "," & _
                                m30_m05_code & _
                                ",'" & _
                                Res_Date.ToString("yyyy/MM/dd HH:mm:ss") & _
                                "','" & _
                                Res_ValidDate.ToString("yyyy/MM/dd HH:mm:ss") & _
                                "'," & _
                                "@col" & _
                                "," & _
                                Res_Sub_INT.ToString & _
                                "," & _
                                Res_Num_INT.ToString & _
                                "," & _
                                Res_Sort.ToString & _
                                ",'" & _
                                d03_instime.ToString("yyyy/MM/dd HH:mm:ss") & _
                                "','" & _
                                d03_updtime.ToString("yyyy/MM/dd HH:mm:ss") & _
                                "')"

                SqlCmdW = New SqlCommand(SqlString, SqlConW)
                SqlCmdW.Parameters.AddWithValue("@user", Res_UserCode)
                SqlCmdW.Parameters.AddWithValue("@ksno", M30_Ksno)
                SqlCmdW.Parameters.AddWithValue("@col", Res_Col_INT)
                SqlCmdW.ExecuteNonQuery()
                SqlCmdW.Dispose()

            End If
        End While

        SqlReader.Close()
        SqlCmdR.Dispose()

        If CntFlg = True Then
        End If

        Return CntFlg

    End Function

    Private Function ConvGo2m17(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Return True
    End Function


    '
    ' 変換処理
    '
    Private Function ConvGo() As Boolean

        '######################################################################
        '#　データベース関連処理　　
        '######################################################################

        Dim sr1 As SqlDataReader
        Dim sr2 As SqlDataReader
        ' Both connections start as Nothing so the Finally block can tell which ones were created
        ' before a failure.
        Dim SqlCon1 As SqlConnection = Nothing
        sr1 = Nothing
        Dim SqlCon2 As SqlConnection = Nothing
        sr2 = Nothing
        Dim ConvGoF As Boolean = False
        Dim Ret As Boolean = False

        ' v15.2 DBオープン

        Try
        ' SqlCon1 is the source, passed as SqlConR, and SqlCon2 the destination, passed as
        ' SqlConW; if either Open throws, the Catch sets Ret to False and Finally still closes
        ' whatever exists.
        SqlCon1 = New SqlConnection(Sql_Cons_jboxv1)                                    'v15.2 SQLデータベースへの接続
        SqlCon1.Open()
        SqlCon2 = New SqlConnection(Sql_Cons_jboxv2)                                    'v15.2 SQLデータベースへの接続
        SqlCon2.Open()

        ConvGoF = True

        '
        '   テーブル毎にデータの移送処理を行う
        '

        Ret = ConvGoF

        'm24 著者マスタ
        If Ret = True Then
            ' The cancel flag is checked again after the call, so a cancel noticed when the table
            ' ends turns an otherwise True result into False.
            Ret = ConvGo_m24(SqlCon1, SqlCon2, "著者マスタ             28/36")
            If ProgPnl_Break = True Then                                                'キャンセル処理
                Ret = False
            End If
        End If


        Catch ex As Exception
            ' Any exception, from opening a connection or from a table routine, is reduced to
            ' False with no message; ConvertV5R1 then reports code 3 unless the cancel flag is
            ' also set.
            Ret = False
        Finally
        ' v15.2　DBクローズ
        If IsNothing(SqlCon2) = False Then
            SqlCon2.Close()
            SqlCon2.Dispose()
        End If
        If IsNothing(SqlCon1) = False Then
            SqlCon1.Close()
            SqlCon1.Dispose()
        End If
        End Try


        Return Ret

    End Function


    '
    ' V11.4 データベース変換
    '
    Private Function ConvertV5R1() As Integer
        ' Result codes: 0 when ConvGo succeeds, 9 when it fails with ProgPnl_Break set, and 3 when
        ' it fails for any other reason; Load stores the value in ExecCode and passes it on as the
        ' exit code and result file.
        Dim Ret As Integer

        Ret = 0

        ProgPnl_lb_ProgFile.Text = "変換準備中"
        ProgPnl_lb_ProgData.Text = "-"

        ' The panel is shown and DoEvents called before the long run so it is painted; the table
        ' routines then refresh its labels themselves.
        ProgPnl.Visible = True
        Application.DoEvents()

        If ConvGo() = False Then                                                            'キャンセルを示すコード?
            If ProgPnl_Break = True Then
                Ret = 9
            Else
                ' v15.2 一般メッセージへの変更
                Ret = 3
            End If
        End If

        Application.DoEvents()

        ProgPnl.Visible = False

        Return Ret

    End Function


    '
    '   画面制御イベント
    '

    '
    ' フォーム閉
    '
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' While ExecCode is 0 the close is cancelled with a message; otherwise ExecCode is
        ' overwritten with 3 and written to the result file, replacing whatever an earlier
        ' WriteResFile put there.
        If ExecCode = 0 Then
            MsgBox("データベース読込中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")        'エラーメッセージ
            e.Cancel = True
        Else
            ExecCode = 3
            WriteResFile()
        End If
    End Sub
    Private Sub WriteResFile()

        ' Append is False, so each call replaces the file at RsPath\RsFileCv with a single line
        ' holding ExecCode, for example 9 after a cancel.
        Dim objWriter As New System.IO.StreamWriter(RsPath & "\" & RsFileCv, False)
        objWriter.WriteLine(ExecCode.ToString)                                      '実行結果出力
        objWriter.Close()

    End Sub

    '
    ' 変換開始
    '
    Private Sub JboxV5DbConvR1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = True                        '常にプログラムを最前面に


        ' Load runs before the window first appears, so the form is shown and painted here to make
        ' the progress panel visible during the conversion.
        Me.Show()                               '以降の処理効果を示すため、画面を表示する
        Application.DoEvents()                  'イベント処理

        ' Conversion runs only when ExecCode is 0 on entry; a nonzero code set before Load is
        ' passed through unchanged to the exit code and the result file.
        If ExecCode = 0 Then
            ExecCode = ConvertV5R1()            'データ変換 実行
        End If
        Environment.ExitCode = ExecCode
        WriteResFile()

        Me.TopMost = False                      '常にプログラムを最前面に解除
        ' The form is disposed only after the exit code and result file hold the final code.
        Me.Dispose()
    End Sub

    '
    ' 中断確認
    '
    Private Sub ProgPnl_bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgPnl_bt_can.Click
        ' Setting the flag only requests a stop: the table loops see it at their next progress
        ' check, and ConvGo checks it after each table. Hiding the button prevents a second click,
        ' and the label confirms the request.
        ProgPnl_Break = True
        ProgPnl_lb_cancel.Visible = True
        ProgPnl_bt_can.Visible = False
    End Sub

End Class
