' Runs a timed keyword re-download for book records whose KSNO code starts with NN, and it keeps
' running only while this form is open. On each timer tick, one record flagged j23_keywordrealloc
' = 1 is taken. Its keywords are fetched through the library search routines, and any missing ones
' are inserted into m20_keyword. On success, the flag is cleared and the time is stamped. The
' button queues records by setting the flag back to 1. RedrowCount rebuilds the status labels from
' the same flag and timestamp columns after startup, after each tick and after each queueing.
Imports System.Data.SqlClient
Imports Sys300_01_lib1

Public Class Sys300_08

    '---------------------------------------------------------------------------

    Private timer As New Timer
    Private RdTick As Integer = 3

    '---------------------------------------------------------------------------
    Private Read1Keyword_active As Boolean = False
    ''' <summary>
    ''' Number of ticks that ran a job, shown in lb_try. It grows even when no record is waiting.
    ''' </summary>
    Private tryN As Integer = 0
    Private n_NotApply As Integer
    Private n_WaitApply As Integer
    Private n_FinApply As Integer
    Private n_NewApply As Integer
    Private n_notNN As Integer
    Private n_allNN As Integer
    Private n_allKSNO As Integer

    '---------------------------------------------------------------------------
    Private Function GetNfromSQL(ByRef SQL_Con As SqlConnection, ByVal sql As String) As Integer
        ' Returns column 0 of the first row as Int32, or 0 when the query returns no row. Callers
        ' pass single COUNT queries.
        GetNfromSQL = 0
        Dim com As New SqlCommand(sql, SQL_Con)
        Dim dr As SqlDataReader = com.ExecuteReader()
        If dr.Read() Then
            GetNfromSQL = dr.GetSqlInt32(0).Value
        End If
        dr.Close()
        com.Dispose()
    End Function

    Private Sub RedrowCount(ByRef SQL_Con As SqlConnection)
        ' Timestamps below '1800/01/01' mark records never processed. The counts can overlap: a
        ' queued record with an old timestamp falls in both NotApply and WaitApply, and NewApply
        ' takes any record stamped within the last 7 days, whatever its flag.
        n_NotApply = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordreallocd < '1800/01/01'")
        n_WaitApply = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordrealloc = 1")
        n_FinApply = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordrealloc = 0 AND  j23_keywordreallocd > '1800/01/01'")
        n_NewApply = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordreallocd > DATEADD( day ,-7 , getDate())")
        n_allNN = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%'")
        n_allKSNO = GetNfromSQL(SQL_Con, "SELECT COUNT(j23_code) FROM j23_book1")

        lb_NotApply.Text = n_NotApply.ToString & "冊"
        lb_WaitApply.Text = n_WaitApply.ToString & "冊"
        lb_FinApply.Text = n_FinApply.ToString & "冊"
        lb_NewApply.Text = n_NewApply.ToString & "冊"
        ' Records without an NN code are derived, not queried. For example, 500 records with 120
        ' NN codes show 380.
        lb_notNN.Text = (n_allKSNO - n_allNN).ToString & "冊"

        ' The execution panel replaces the idle panel whenever at least one record is waiting.
        If n_WaitApply = 0 Then
            pnl_left0.Visible = True
            pnl_execKSNO.Visible = False
        Else
            pnl_left0.Visible = False
            pnl_execKSNO.Visible = True
        End If
    End Sub

    '---------------------------------------------------------------------------

    Private Sub init2()

        '説明の標示
        lb_guide.Text _
            = "KSNO(MARC)によるキーワードの再ダウンロード（追加登録）を行います。" + vbCrLf _
            + "ダウンロードはこの画面を開いている間のみ行われます。メニューから抜け出た時は「中断」され、再びメニューに戻った時に続きから継続されます。" + vbCrLf _
            + "また、同一書誌のダウンロード間隔は２週間以上必要になります。２週間よりも短い間隔で行った場合はダウンロードは行われません。ご注意ください。"

        ' This connection lives only for the first count and the system value read. Each tick
        ' opens its own connection.
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' ステータスの表示
        RedrowCount(SQL_Con)

        'Ｍａ_System の読み込み
        JboxV5R2_Lib.Read_SystemValue(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

        ' タイマーインターバルの設定
        AddHandler timer.Tick, AddressOf Me.Read1Keyword
        timer.Interval = RdTick * 1000          ' 3秒

        ' キーワードダウンロードのスタート
        timer.Start()


    End Sub
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        init2()

    End Sub

    Private Sub Sys308Menu08_Click( _
        ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys308Menu08.Click

        ' The timer is stopped before the form is disposed, so no further tick runs against
        ' disposed controls.
        timer.Stop()
        timer.Dispose()
        Me.Dispose()

    End Sub
    Public Sub Read1Keyword(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Skips a tick that arrives while a job is still inside the call, for example one
        ' delivered during DoEvents. The flag is reset in Finally, so an exception cannot leave it
        ' stuck.
        If Read1Keyword_active = False Then

            Read1Keyword_active = True
            Try
                Call getKeywordMarc()
            Finally
                Read1Keyword_active = False
            End Try
        End If
    End Sub

    Private Sub getKeywordMarc()
        Dim ksnoString As String

        ' The timer is stopped for the whole job and restarted in Finally. The interval is
        ' therefore measured from the end of each job, and ticks never pile up during a slow
        ' download.
        timer.Stop()

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            SQL_Con.Open()

            ' カウンタを+1
            tryN += 1
            lb_try.Text = tryN.ToString
            ' DoEvents repaints the counter, but it also runs pending events, including the menu
            ' click that disposes the form. The return that follows still runs Finally, which
            ' closes the connection and leaves the timer stopped.
            Windows.Forms.Application.DoEvents()
            If Me.IsDisposed Then Return

            ' KSNOを１つ取得する
            ksnoString = GetNetKSNO(SQL_Con)
            lb_ksno.Text = ksnoString

            ' あればキーワードをＸＭＬから読み込んで登録
            If ksnoString.Length > 0 Then
                ' Only a successful download stamps the time, and that stamp feeds the finished,
                ' new and 6-day checks.
                If downloadKeyword(SQL_Con, ksnoString) = True Then
                    downloadKeywordOk(SQL_Con, ksnoString)
                Else
                    ' A record that cannot be fetched leaves the queue with its time unchanged, so it
                    ' is not counted as finished and the next waiting record is taken on the next tick.
                    Dim sqlcom As New SqlCommand("UPDATE j23_book1 SET j23_keywordrealloc = 0 WHERE j23_ksno_code=@ksno", SQL_Con)
                    sqlcom.Parameters.AddWithValue("@ksno", ksnoString)
                    sqlcom.ExecuteNonQuery()
                    sqlcom.Dispose()
                End If
            End If

            ' ステータスの表示
            RedrowCount(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()

            If Not Me.IsDisposed Then timer.Start()
        End Try

    End Sub
    Private Function GetNetKSNO(ByRef SQL_Con As SqlConnection) As String
        GetNetKSNO = ""
        ' There is no ORDER BY, so the query does not fix which waiting record is chosen. Each
        ' processed record leaves the queue by having its flag cleared.
        Dim sql As String = "SELECT TOP 1 j23_ksno_code FROM j23_book1 " & _
            "WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordrealloc = 1"
        Dim com As New SqlCommand(sql, SQL_Con)
        Dim dr As SqlDataReader = com.ExecuteReader()
        If dr.Read() Then
            GetNetKSNO = dr.GetSqlString(0).Value
        End If
        dr.Close()
        com.Dispose()
    End Function

    Private Function downloadKeyword(ByRef SQL_Con As SqlConnection, ByVal Ksno As String) As Boolean

        ' An empty Ksno skips the search and counts as success. The caller only passes non-empty
        ' codes.
        If Ksno.Length > 0 Then

            SearchData.Clear()
            If SearchIMarcData_KSNO(Ksno) = True Then
                ' SearchData is cleared first, so the values written afterwards come from this
                ' search only.
                SearchIMarcData_ConvKeyword(Sys300_Work.MARC_Dataset.Tables("m20_keyword"))

                downloadKeyword_SetToVar(SQL_Con, Ksno, SearchData)
            Else
                Return False    ' サーチ不能な書誌があればエラー
            End If

        End If
        Return True
    End Function

    Private Function downloadKeyword_SetToVar(ByRef SQL_Con As SqlConnection, ByVal Ksno As String, ByVal SrchDt As SearchDataClass) As Boolean
        Dim j23_code As Integer
        Dim exist As Integer

        Dim sql As String
        Dim sqlcom As SqlCommand
        Dim datareader As SqlDataReader = Nothing

        ' Slots 0 to 128 inclusive are read, 129 in all. Both the keyword and its reading are
        ' converted with StrToZenkakuL at length 90 before they are tested.
        For i As Integer = 0 To 128
            Dim buf As String = CvIMEv1.StrToZenkakuL(SrchDt.j_m20_name(i), 90)
            Dim bufY As String = CvIMEv1.StrToZenkakuL(SrchDt.j_m20_namey(i), 90)

            ' A slot is used only when both the keyword and its reading are non-empty.
            If buf.Length > 0 And bufY.Length > 0 Then
                'キーワード
                Dim buf2 As String = CvIMEv1.CnvSrchKeyL(buf, 95)
                'キーワードヨミ
                Dim buf3 As String = CvIMEv1.CnvSrchKeyL(bufY, 95)

                ' j23_codeの取得
                sql = "SELECT j23_code FROM j23_book1 " & _
                "WHERE j23_ksno_code=@ksno"
                ' The book code is looked up again for every usable slot. A code of 0 (no matching
                ' row) skips the slot.
                sqlcom = New SqlCommand(sql, SQL_Con)
                sqlcom.Parameters.AddWithValue("@ksno", Ksno)
                datareader = sqlcom.ExecuteReader()
                j23_code = 0
                If datareader.Read() Then
                    j23_code = datareader.GetSqlInt32(0).Value
                End If
                datareader.Close()
                sqlcom.Dispose()

                If j23_code > 0 Then

                    ' The integer code is concatenated into the SQL, while the texts are passed as
                    ' parameters.
                    sql = "SELECT COUNT(m20_j23_code) FROM m20_keyword " & _
                    "WHERE m20_name=@name AND m20_namey=@namey" + _
                    " AND m20_j23_code=" + j23_code.ToString

                    sqlcom = New SqlCommand(sql, SQL_Con)
                    sqlcom.Parameters.AddWithValue("@name", buf)
                    sqlcom.Parameters.AddWithValue("@namey", bufY)
                    datareader = sqlcom.ExecuteReader()
                    datareader.Read()
                    exist = datareader.GetSqlInt32(0).Value
                    datareader.Close()
                    sqlcom.Dispose()

                    ' Inserting only when no row has the same name, reading and book code keeps
                    ' repeated downloads from duplicating keywords.
                    If exist = 0 Then

                        ' The stored name and reading are the converted buf values. The search
                        ' keys come from CnvSrchKeyL at length 95, and m20_syncflg is set to 1.
                        sql = "INSERT INTO m20_keyword" + _
                            " (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_syncflg)" + _
                            " VALUES (" + j23_code.ToString + "," + _
                            "@name,@namey,@namekey,@nameykey,1)"
                        sqlcom = New SqlCommand(sql, SQL_Con)
                        sqlcom.Parameters.AddWithValue("@name", buf)
                        sqlcom.Parameters.AddWithValue("@namey", bufY)
                        sqlcom.Parameters.AddWithValue("@namekey", buf2)
                        sqlcom.Parameters.AddWithValue("@nameykey", buf3)
                        sqlcom.ExecuteNonQuery()
                        sqlcom.Dispose()

                    End If
                End If
            End If
        Next
    End Function

    Private Sub downloadKeywordOk(ByRef SQL_Con As SqlConnection, ByVal Ksno As String)
        Dim sql As String
        Dim sqlcom As SqlCommand

        ' Clearing the flag removes the record from the queue. getDate() records the server time
        ' that RedrowCount and the 6-day rule compare against.
        sql = "UPDATE j23_book1" + _
            " SET j23_keywordrealloc = 0,j23_keywordreallocd=getDate()" + _
            " WHERE j23_ksno_code=@ksno"
        sqlcom = New SqlCommand(sql, SQL_Con)
        sqlcom.Parameters.AddWithValue("@ksno", Ksno)
        sqlcom.ExecuteNonQuery()
        sqlcom.Dispose()

    End Sub

    Private Sub bt_KeywordDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_KeywordDownload.Click
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        Dim sql As String
        ' Only finished or passed-over records (flag 0) are queued again. Records already waiting
        ' are left as they are.
        If Me.cb_forceDownload.Checked = True Then
            ' The forced variant queues every NN record with flag 0, however recently it was
            ' processed.
            sql = "UPDATE j23_book1 " & _
                "SET j23_keywordrealloc=1 WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordrealloc = 0"
        Else
            ' Without forcing, a record stamped 3 days ago stays unqueued, while one stamped 10
            ' days ago, or never stamped, is queued.
            sql = "UPDATE j23_book1 " & _
                "SET j23_keywordrealloc=1 WHERE j23_ksno_code LIKE 'NN%' AND j23_keywordrealloc = 0 " & _
                "AND j23_keywordreallocd < DATEADD( day ,-6 , getDate())"
        End If

        Dim sqlcom As New SqlCommand(sql, SQL_Con)
        sqlcom.ExecuteNonQuery()
        sqlcom.Dispose()

        ' Refreshing the counts shows the execution panel at once. The running timer picks up the
        ' newly queued records on its next tick.
        RedrowCount(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub
End Class
