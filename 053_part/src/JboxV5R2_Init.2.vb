' Brings a library database up to date in numbered steps, each run over a caller-supplied
' SqlConnection. One step recomputes per-title copy, loan, reservation and lending-stop counts on
' j23_book5 from m30_collection and d03_reserve. The other steps add a missing column or create a
' missing table, and silently skip the work when it is already done or the DDL fails. Each step
' puts the caller's text on a status Label and pumps the Windows message loop with DoEvents so the
' form repaints during long statements. Most steps end by setting the label to "更新中".
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Partial Public Module JboxV5R2_Init

    ''' <summary>
    ''' Recomputes ten count columns on j23_book5 with correlated subqueries keyed on
    ''' m30_j23_code/d03_j23_code = j23_code. The first five use m30_search_flg1 and the last five
    ''' use m30_search_flg2. Every UPDATE writes only rows whose stored count differs from the fresh
    ''' count, so already-correct rows are not rewritten. Nothing is caught here, so an SQL error
    ''' stops the sequence and propagates to the caller, leaving earlier columns updated and later
    ''' ones not.
    ''' </summary>
    Private Sub mod_00307_j23_book5(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        ' The label text is set and DoEvents is called first so the message is drawn before the
        ' first long UPDATE blocks the UI thread.
        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成
        Dim SQL As String = "UPDATE j23_book5 SET j23_bk_n_forlend1   =  " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_forlend1   <> " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        'コマンド作成
        Dim com As New SqlCommand(SQL, SQL_Con)
        ' Lendable count: copies with search_flg1=1, valid=0, lendflg=0, lossflg=0 and remove<0.
        ' For example, three such copies of one title store 3 in j23_bk_n_forlend1, and the row is
        ' skipped if it already holds 3.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 現在貸出中数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend1      =  " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend1      <> " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        ' Same filter as the lendable count plus m30_lendingflg=1, so this value is a subset of
        ' j23_bk_n_forlend1. With three lendable copies of which one has lendingflg=1, this stores
        ' 1.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 予約数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_reserve1   =  " & _
        "( SELECT count(d03_code) FROM d03_reserve    " & _
        "WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
        "WHERE j23_bk_n_reserve1   <> " & _
        "( SELECT count(d03_code) FROM d03_reserve    " & _
        "WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        ' The reservation count reads only d03_reserve (valid=0, validflg=0, d03_d01_code<=0) and
        ' ignores the search flags, so the block under flag 2 repeats this query and stores the
        ' same number in j23_bk_n_reserve2.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 帯出中止数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_stop1      =  " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_stop1      <> " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        ' The lending-stop count swaps lendflg=0 for m30_stopflg=1 and keeps the validity, loss
        ' and removal filters. A copy can therefore count here without counting as lendable.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 現在帯出中止貸出中数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop1 =  " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend_stop1 <> " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        ' Lending-stop copies that are also out on loan (m30_lendingflg=1), a subset of
        ' j23_bk_n_stop1.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'しばり２

        'SQL文字作成
        SQL = "UPDATE j23_book5 SET j23_bk_n_forlend2   =  " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_forlend2   <> " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        ' From here the five statements repeat the ones above with m30_search_flg2=1 and write the
        ' columns ending in 2.
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 現在貸出中数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend2      =  " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend2      <> " & _
        "( SELECT count(m30_code) FROM m30_collection " & _
        "WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 予約数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_reserve2   =  " & _
        "( SELECT count(d03_code) FROM d03_reserve    " & _
        "WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
        "WHERE j23_bk_n_reserve2   <> " & _
        "( SELECT count(d03_code) FROM d03_reserve    " & _
        "WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 帯出中止数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_stop2      =  " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_stop2      <> " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

        'SQL文字作成（ 現在帯出中止貸出中数量）
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop2 =  " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend_stop2 <> " & _
        "( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Adds m38_NDC_marc1 to m38_label if the column is absent. A row with m38_code=-1 is inserted
    ''' first so the column-name scan has a row to read even when the table is empty. That row is
    ''' deleted again at the end.
    ''' </summary>
    Private Sub mod_00308_m38_label(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数

        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'ダミーレコード作成（テーブルのフィールド名一覧取得用）
        SQL = "DELETE FROM m38_label WHERE m38_code=-1"
        ' Any leftover -1 row is cleared first so the INSERT below does not collide with it.
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()
        Try
            ' If this INSERT fails, for example because another column needs a value, the error is
            ' swallowed. With an empty table the scan then reads no row, fg stays False and the
            ' ALTER is attempted anyway.
            SQL = "INSERT INTO m38_label (m38_code) VALUES (-1)"
            'SQLコマンド発行
            com = New SqlCommand(SQL, SQL_Con)
            com.ExecuteNonQuery()
        Catch se As Exception
            'do nothing
        Finally
            ' Finally disposes the insert command whether or not the INSERT succeeded.
            com.Dispose()
        End Try

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m38_label"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                ' Both names go through the same CvStrConv call with vbUpperCase before comparing,
                ' so the match is made on the converted form rather than the stored spelling. The
                ' loop does not exit early, and once fg is True it stays True.
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m38_NDC_marc1", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        ' fg is False both when the column is missing and when no row was read. In the second
        ' case, if the column already exists, the ALTER fails and the catch below ignores it.
        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' NOT NULL needs DEFAULT 0 so that existing rows receive a value when the column
                ' is added.
                SQL = "ALTER TABLE m38_label ADD m38_NDC_marc1       SMALLINT        NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try

        End If

        'ダミーレコード削除
        SQL = "DELETE FROM m38_label WHERE m38_code=-1"
        'SQLコマンド発行
        com = New SqlCommand(SQL, SQL_Con)
        ' Removes the -1 row inserted above. This runs even if the ALTER failed, and an error here
        ' is not caught.
        com.ExecuteNonQuery()
        com.Dispose()

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub


    ''' <summary>
    ''' Adds m13_checkstart and m13_checkend to m13_library when m13_checkstart is absent. No dummy
    ''' row is inserted, so detection depends on m13_library already holding a row. On an empty
    ''' table the ALTER is tried and any failure is ignored.
    ''' </summary>
    Private Sub mod_00309_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数
        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m13_library"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                ' Only m13_checkstart is checked. If it exists, m13_checkend is not checked or
                ' added.
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m13_checkstart", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' Both date columns default to '1799/01/01' so existing rows satisfy NOT NULL.
                SQL = "ALTER TABLE m13_library ADD m13_checkstart DATETIME NOT NULL DEFAULT '1799/01/01'"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                '件数カウント終了ポインタ作成
                SQL = "ALTER TABLE m13_library ADD m13_checkend   DATETIME NOT NULL DEFAULT '1799/01/01'"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                ' If the first ALTER throws, control jumps to the catch and this second column is
                ' not added in this call.
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try

        End If

        'ダミーレコード削除
        SQL = "DELETE FROM m38_label WHERE m38_code=-1"
        'SQLコマンド発行
        com = New SqlCommand(SQL, SQL_Con)
        ' Deletes any m38_label row with code -1. This runs outside the Try, so an error here
        ' reaches the caller.
        com.ExecuteNonQuery()
        com.Dispose()

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds m38_Type to m38_label when a scan of the first row's column names does not find it. No
    ''' dummy row is inserted here. If m38_label is empty, the ALTER is attempted and a failure
    ''' because the column exists is swallowed.
    ''' </summary>
    Private Sub mod_00310_m38_label(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数
        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m38_label"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                ' The name compared is "m38_Type". As in the other steps, fg is set when any
                ' column name matches after both sides pass through CvStrConv.
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m38_Type", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                SQL = "ALTER TABLE m38_label ADD m38_Type SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try

        End If

        'ダミーレコード削除
        SQL = "DELETE FROM m38_label WHERE m38_code=-1"
        'SQLコマンド発行
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub


    ''' <summary>
    ''' Adds m13_equipflg24 to m13_library when the column-name scan does not find it. Same pattern
    ''' and same empty-table behaviour as the other single-column steps, with no dummy-row cleanup
    ''' afterwards.
    ''' </summary>
    Private Sub mod_00311_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数
        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m13_library"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m13_equipflg24", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' SMALLINT NOT NULL DEFAULT 0, so existing library rows start with 0 in the new
                ' column.
                SQL = "ALTER TABLE m13_library ADD m13_equipflg24 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try
        End If

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub


    ''' <summary>
    ''' Creates f01_OsusumeTitle when a query against it fails, then adds a primary key on (ii, jj).
    ''' Any exception from the probe counts as the table being absent, not only a missing table.
    ''' </summary>
    Private Sub mod_00312_f01_OsusumeTitle(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim myReader As SqlDataReader   '検索レコードセット
        Dim SQL As String               'SQL文字
        Dim mff As Boolean      'フィールド重複変数

        'f01_OsusumeTitle 更新
        mff = False
        ' The status text is set inside the Try, before the probe, so it is shown whether or not
        ' creation is needed.
        Try
            'ステータスに出力
            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            'SQL文字作成
            SQL = "SELECT COUNT(*) FROM f01_OsusumeTitle"
            'コマンド作成
            com = New SqlCommand(SQL, SQL_Con)
            'レコード取得
            myReader = com.ExecuteReader()
            ' The reader is closed without being read. Only whether ExecuteReader throws matters,
            ' and closing frees the connection for the DDL that follows.
            myReader.Close()
            'コマンドを解放
            com.Dispose()
        Catch ex As Exception
            ' When the probe throws, its command is not disposed here.
            mff = True
        End Try

        If mff Then
            ' CREATE and the primary key run in one Try. If CREATE succeeds but the key fails, the
            ' table stays without a key and the error is ignored. If CREATE fails, for example
            ' because the table does exist, both steps are skipped.
            Try
                'テーブルの作成
                SQL = "CREATE TABLE f01_OsusumeTitle" & _
                    "(ii SMALLINT NOT NULL DEFAULT 0 , " & _
                    "jj SMALLINT NOT NULL DEFAULT 0 ," & _
                    "xx SMALLINT NOT NULL DEFAULT 0 , " & _
                    "msg VARCHAR(512) NOT NULL DEFAULT '',f01_updtime DATETIME " & " NOT NULL DEFAULT getDate(), f01_syncflg SMALLINT NOT NULL DEFAULT 1) "

                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()

                'コマンドを解放
                com.Dispose()

                'プライマリーキー作成
                SQL = "ALTER " & " TABLE f01_OsusumeTitle ADD CONSTRAINT I_f01_OsusumeTitle_P PRIMARY KEY (ii,jj)"
                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                ' The key on (ii, jj) means a title row is unique per ii/jj pair. Inserting the
                ' same pair twice will fail.
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch ex As Exception
                '作成済み
            End Try
        End If

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub


    ''' <summary>
    ''' Creates f02_OsusumeBooks with the same probe-then-create pattern as f01_OsusumeTitle. Any
    ''' probe exception counts as absence, and creation errors are ignored.
    ''' </summary>
    Private Sub mod_00313_f02_OsusumeBooks(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim myReader As SqlDataReader   '検索レコードセット
        Dim SQL As String               'SQL文字
        Dim mff As Boolean      'フィールド重複変数

        'f02_OsusumeBooks 
        mff = False
        Try
            'ステータスに出力
            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            'SQL文字作成
            SQL = "SELECT COUNT(*) FROM f02_OsusumeBooks"
            'コマンド作成
            com = New SqlCommand(SQL, SQL_Con)
            'レコード取得
            myReader = com.ExecuteReader()
            myReader.Close()
            'コマンドを解放
            com.Dispose()
        Catch ex As Exception
            mff = True
        End Try

        If mff Then
            Try
                ' Same columns as f01 plus nn (the third key part) and ksno VARCHAR(64), and msg
                ' widened to 1024. f02_updtime defaults to getDate() and f02_syncflg to 1.
                SQL = "CREATE TABLE f02_OsusumeBooks" & _
                    "(ii SMALLINT NOT NULL DEFAULT 0 , " & _
                    "jj SMALLINT NOT NULL DEFAULT 0 ," & _
                    "nn SMALLINT NOT NULL DEFAULT 0 , " & _
                    "xx SMALLINT NOT NULL DEFAULT 0 , " & _
                    "ksno VARCHAR(64) NOT NULL DEFAULT '', " & _
                    "msg VARCHAR(1024) NOT NULL DEFAULT '',f02_updtime DATETIME " & " NOT NULL DEFAULT getDate(), f02_syncflg SMALLINT NOT NULL DEFAULT 1) "

                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()

                'コマンドを解放
                com.Dispose()

                'プライマリーキー作成
                SQL = "ALTER " & " TABLE f02_OsusumeBooks ADD CONSTRAINT I_f02_OsusumeBooks_P PRIMARY KEY (ii,jj,nn)"
                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                ' The key (ii, jj, nn) allows several rows under one ii/jj pair, distinguished by
                ' nn.
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()
            Catch ex As Exception
                '作成済み
            End Try
        End If

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Creates f11_RankingTitle with the same probe-then-create pattern. Any probe exception counts
    ''' as absence, and a failed CREATE or key is ignored.
    ''' </summary>
    Private Sub mod_00314_f11_RankingTitle(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim myReader As SqlDataReader   '検索レコードセット
        Dim SQL As String               'SQL文字
        Dim mff As Boolean      'フィールド重複変数

        'f11_RankingTitle 
        mff = False
        Try
            'ステータスに出力
            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            'SQL文字作成
            SQL = "SELECT COUNT(*) FROM f11_RankingTitle"
            'コマンド作成
            com = New SqlCommand(SQL, SQL_Con)
            'レコード取得
            myReader = com.ExecuteReader()
            myReader.Close()
            'コマンドを解放
            com.Dispose()
        Catch ex As Exception
            mff = True
        End Try

        If mff Then
            Try
                ' Key columns ii, jj, kk plus xx, ksno, msg and Qtype, all with defaults. The
                ' update time defaults to getDate() and the sync flag to 1.
                SQL = "CREATE TABLE f11_RankingTitle" & _
                    "(ii SMALLINT NOT NULL DEFAULT 0 , " & _
                    "jj SMALLINT NOT NULL DEFAULT 0 , " & _
                    "kk SMALLINT NOT NULL DEFAULT 0 ," & _
                    "xx SMALLINT NOT NULL DEFAULT 0 ," & _
                    "ksno VARCHAR(64) NOT NULL DEFAULT '', " & _
                    "msg VARCHAR(512) NOT NULL DEFAULT '', " & _
                    "Qtype SMALLINT NOT NULL DEFAULT 0 ,f11_updtime DATETIME " & " NOT NULL DEFAULT getDate(), f11_syncflg SMALLINT NOT NULL DEFAULT 1) "

                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()

                'コマンドを解放
                com.Dispose()

                'プライマリーキー作成
                SQL = "ALTER " & " TABLE f11_RankingTitle ADD CONSTRAINT I_f11_RankingTitle_P PRIMARY KEY (ii,jj,kk)"
                'コマンドの作成
                com = New SqlCommand(SQL, SQL_Con)
                ' The key (ii, jj, kk) makes each ii/jj/kk triple unique.
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()
            Catch ex As Exception
                '作成済み
            End Try
        End If

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds m13_equipflg25 through m13_equipflg30 when m13_equipflg25 is not found. Only
    ''' m13_equipflg25 is checked, so when it exists none of the six ALTERs run.
    ''' </summary>
    Private Sub mod_00315_m13_library(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数
        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m13_library"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                ' The presence of m13_equipflg25 alone decides whether the six-column block runs.
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m13_equipflg25", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg25 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                ' The six ALTERs run in order inside one Try. If one throws, for example at
                ' m13_equipflg26 because it already exists, the catch ends the block and
                ' equipflg27 to 30 are not added in this call.
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg26 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg27 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg28 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg29 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

                SQL = "ALTER TABLE m13_library ADD m13_equipflg30 SMALLINT NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try

        End If

        'ダミーレコード削除
        SQL = "DELETE FROM m38_label WHERE m38_code=-1"
        'SQLコマンド発行
        com = New SqlCommand(SQL, SQL_Con)
        com.ExecuteNonQuery()
        com.Dispose()

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub

    ''' <summary>
    ''' Adds m10_maked to m10_calendar when the first-row column scan does not find it. An empty
    ''' calendar table leads to an ALTER attempt whose failure is ignored.
    ''' </summary>
    Private Sub mod_00316_m10_calendar(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As System.Windows.Forms.Label, ByVal msg As String)

        Dim SQL As String               'SQL文格納変数
        Dim com As SqlClient.SqlCommand 'SQLコマンド
        Dim i As Integer                'レコード位置
        Dim reccnt As Integer           'レコード数
        Dim fg As Boolean = False        'フィールド項目重複用フラグ
        Dim myReader As SqlDataReader

        'テーブルのフィールド名一覧取得
        SQL = "SELECT TOP 1 * FROM m10_calendar"
        'コマンド作成
        com = New SqlCommand(SQL, SQL_Con)
        'レコード取得
        myReader = com.ExecuteReader()

        ' レコード内容有り？
        If myReader.Read() Then

            'レコード数セット
            reccnt = myReader.FieldCount

            'フィールド名重複チェック
            For i = 0 To reccnt - 1
                ' The name compared is "m10_maked". It is compared after both sides pass through
                ' the same CvStrConv call.
                If CvIMEv1.CvStrConv(myReader.GetName(i), vbUpperCase) = CvIMEv1.CvStrConv("m10_maked", vbUpperCase) Then
                    fg = True
                End If
            Next i
        End If
        'レコードを解放
        myReader.Close()
        com.Dispose()

        If fg = False Then
            '未登録のフィールド名ならば

            Try
                'ステータスに出力
                ststus_msg.Text = msg
                System.Windows.Forms.Application.DoEvents()

                ' DEFAULT 0 fills existing calendar rows so the NOT NULL column can be added.
                SQL = "ALTER TABLE m10_calendar ADD m10_maked           SMALLINT        NOT NULL DEFAULT 0"
                'コマンド作成
                com = New SqlCommand(SQL, SQL_Con)
                com.ExecuteNonQuery()
                'コマンドを解放
                com.Dispose()

            Catch se As Exception
                'エラーならば、処理を継続
            End Try
        End If

        'ステータスに出力
        ststus_msg.Text = "更新中"

    End Sub
End Module
