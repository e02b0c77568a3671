' Runs the start-up database upgrade for the application while a wait cursor and a progress panel
' are shown. It prepares the AccessDB folder under the start-up path. It then runs two steps on
' one SQL Server connection, and a long fixed sequence of mod_ and check steps on a second
' connection. The second sequence goes in non-decreasing order of the numeric prefixes, and each
' step gets the open connection. After both connections are closed, it moves files and restores
' the screen state.
Imports System.Data.SqlClient
Imports JboxV5R2_Config

Partial Public Module JboxV5R2_Init
    ''' <summary>
    ''' pnlConvData is shown for the whole run and hidden at the end, and ststus_msg is handed to
    ''' the steps that take a caption. If any step throws, the Finally blocks still close the
    ''' connection. The exception then goes to the caller, and the lines after that End Try do not
    ''' run.
    ''' </summary>
    Sub JboxV5R2_InitSub(ByRef pnlConvData As Panel, ByRef ststus_msg As Label)
        Dim tmpCursor As System.Windows.Forms.Cursor
        ' The current cursor is saved here so it can be put back at the end.
        tmpCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        pnlConvData.Visible = True
        ' The test string is converted and the result is discarded. DoEvents then lets the newly
        ' visible panel paint before the long synchronous work begins.
        CvIMEv1.uConvKataKana("漢字テスト")
        Application.DoEvents()

        ' SkipFrm is set up before any database step, because later lines write to
        ' SkipFrm.dbg_label and send it skip messages.
        SkipFrm_Init()

        ' The trailing backslash lets folder names be appended directly. For example, a start-up
        ' path of C:\App becomes C:\App\ here and C:\App\AccessDB on the next lines.
        SystemVarStruct.ApplicationPath = Application.StartupPath & "\"
        mkdir_Jbox(SystemVarStruct.ApplicationPath, "AccessDB")
        SystemVarStruct.AccessDbPath = SystemVarStruct.ApplicationPath & "AccessDB"

        Dim con As SqlConnection

        '一旦セッション切断
        con = New SqlConnection(DB_Sql_Cons)
        ' These two steps run on their own connection, which is closed and disposed before the
        ' main sequence opens a new one.
        Try
        con.Open()

        mod_00801_s00_version(con)

        Call Start_j23_book6_remaker(con)

        Finally
        con.Close()
        con.Dispose()
        End Try

        ' A new connection object is built here, because the first one was disposed. Every step in
        ' the main sequence shares this single open connection.
        con = New SqlConnection(DB_Sql_Cons)
        Try
        con.Open()

        ' Steps that take ststus_msg also get a caption describing the work. Steps without one get
        ' only the connection.
        Call mod_00000_s00_version(con, ststus_msg, "データベースバージョン更新")
        ' After each step, the step name is written to the debug label. If a later step fails or
        ' stalls, the label still holds the text written after the last step that returned.
        SkipFrm.dbg_label.Text = "mod_00000_s00_version"
        Call mod_00001_m18_authoperate(con, ststus_msg, "操作権限マスタ更新")
        SkipFrm.dbg_label.Text = "mod_00001_m18_authoperate"
        Call mod_00100_m57_uri(con)
        Call mod_00110_d98_msglog(con)
        Call mod_00200_m41_menu(con)
        Call mod_00201_m41_menu(con)
        Call mod_00202_m42_opemenu(con)
        Call mod_00204_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00204_m41_menu"
        Call mod_00205_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00205_m41_menu"
        Call mod_00206_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00206_m41_menu"
        Call mod_00207_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00207_m41_menu"
        Call mod_00208_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00208_m41_menu"
        Call mod_00210_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00210_m41_menu"
        Call mod_00211_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00211_m41_menu"
        Call mod_00212_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00212_m41_menu"
        Call mod_00213_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00213_m41_menu"
        Call mod_00214_m41_menu(con)
        SkipFrm.dbg_label.Text = "mod_00214_m41_menu"

        ' Here the sequence runs in the 00290 and 00298 block, after the 002xx menu steps and
        ' before the 003xx j23 steps.
        Call mod_00290_m41_menu_to_B43(con)
        SkipFrm.dbg_label.Text = "mod_00299_m41_menu_to_B43"
        Call mod_00298_m41_menu_add_index_B52(con)
        SkipFrm.dbg_label.Text = "mod_00299_m41_menu_to_B52"

        Call mod_00301_j23_books(con, ststus_msg, "検索用著者フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00301_j23_books"
        Call mod_00302_j23_books_newbook(con, ststus_msg, "新着図書冊数フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00302_j23_books_newbook"
        Call mod_00303_j23_bk_ndate_1(con, ststus_msg, "新着図書フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00303_j23_bk_ndate_1"
        Call mod_00303_j23_book1(con, ststus_msg, "蔵書名確認中")
        SkipFrm.dbg_label.Text = "mod_00303_j23_book1"
        Call mod_00303_j23_bk_ndate_2(con, ststus_msg, "新着図書処理中")
        SkipFrm.dbg_label.Text = "mod_00303_j23_bk_ndate_2"
        Call mod_00304_j23_search_flg(con, ststus_msg, "蔵書数確認処理中")
        SkipFrm.dbg_label.Text = "mod_00304_j23_search_flg"
        Call mod_00305_j23_book1_keywordrealloc(con, ststus_msg, "キーワードダウンロードフィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00305_j23_book1_keywordrealloc"
        Call mod_00306_m36_writerdiv(con, ststus_msg, "著者区分フィールド確認中")
        SkipFrm.dbg_label.Text = "mod_00306_m36_writerdiv"


        ' Two steps share the prefix 00306 and run in the order written, m36 first and then
        ' j23_book6.
        Call mod_00306_j23_book6(con, ststus_msg, "検索用著者フィールド確認中")
        SkipFrm.dbg_label.Text = "mod_00306_j23_book6"
        Call mod_00307_j23_book5(con, ststus_msg, "貸出用蔵書確認中")
        SkipFrm.dbg_label.Text = "mod_00306_j23_book5"
        Call mod_00308_m38_label(con, ststus_msg, "ラベルパターンマスタフィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00308_m38_label"
        Call mod_00309_m13_library(con, ststus_msg, "点検日付用フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00309_m13_library"
        Call mod_00310_m38_label(con, ststus_msg, "ラベルパターンフィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00310_m38_label"
        Call mod_00311_m13_library(con, ststus_msg, "蔵書バーコード形式フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00311_m13_library"
        Call mod_00312_f01_OsusumeTitle(con, ststus_msg, "Ｗｅｂおすすめタイトル　テーブル追加中")
        SkipFrm.dbg_label.Text = "mod_00312_f01_OsusumeTitle"
        Call mod_00313_f02_OsusumeBooks(con, ststus_msg, "Ｗｅｂおすすめ本　テーブル追加中")
        SkipFrm.dbg_label.Text = "mod_00313_f02_OsusumeBooks"
        Call mod_00314_f11_RankingTitle(con, ststus_msg, "Ｗｅｂランキング　テーブル追加中")
        SkipFrm.dbg_label.Text = "mod_00314_f11_RankingTitle"
        Call mod_00315_m13_library(con, ststus_msg, "蔵書バーコード用紙フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00315_m13_library"
        Call mod_00316_m10_calendar(con, ststus_msg, "カレンダー更新フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00316_m10_calendar"
        Call mod_00317_d03_reserve(con, ststus_msg, "予約フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00317_d03_reserve"
        Call mod_00318_m57_uri(con, ststus_msg, "プロキシーフィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00318_m57_uri"

        ' Here begins the 004xx to 006xx block: collection, user, and code master checks, then the
        ' j23_book6 author data step.
        Call mod_00401_m30_collection(con)
        SkipFrm.dbg_label.Text = "mod_00401_m30_collection"
        Call mod_00501_m22_user(con, ststus_msg, "利用者フィールド確認中")
        SkipFrm.dbg_label.Text = "mod_00401_m30_collection"
        Call mod_00502_m22_user_key(con, ststus_msg, "利用者検索用フィールド追加中")
        SkipFrm.dbg_label.Text = "mod_00401_m30_collection"
        Call mod_00503_mod_m30_collection(con, ststus_msg, "蔵書メディアコード確認中")
        SkipFrm.dbg_label.Text = "mod_00503_mod_m30_collection"
        Call mod_00511_mod_m03_resource(con, ststus_msg, "財源コード確認中")
        SkipFrm.dbg_label.Text = "mod_00511_mod_m03_resource"
        Call mod_00512_mod_m04_receive(con, ststus_msg, "受入先コード確認中")
        SkipFrm.dbg_label.Text = "mod_00512_mod_m04_receive"
        Call mod_00513_mod_m05_location(con, ststus_msg, "場所コード確認中")
        SkipFrm.dbg_label.Text = "mod_00513_mod_m05_location"
        Call mod_00514_mod_m06_cause(con, ststus_msg, "事由コード確認中")
        SkipFrm.dbg_label.Text = "mod_00514_mod_m06_cause"
        Call mod_00515_mod_m15_media(con, ststus_msg, "メディアマスタ確認中")
        SkipFrm.dbg_label.Text = "mod_00515_mod_m15_media"
        Call mod_00516_mod_m31_bookshelf(con, ststus_msg, "排架場所マスタ確認中")
        SkipFrm.dbg_label.Text = "mod_00516_mod_m31_bookshelf"
        Call mod_00517_mod_m13_library_m13_m39_code(con, ststus_msg, "請求記号パターン確認中")
        SkipFrm.dbg_label.Text = "mod_00517_mod_m13_library_m13_m39_code"

        Call mod_00601_mod_j23_book6(con, ststus_msg, "著者データ確認中")
        SkipFrm.dbg_label.Text = "mod_00601_mod_j23_book6"

        Call mod_00701_m31_bookshelf(con)
        SkipFrm.dbg_label.Text = "mod_00701_m31_bookshelf"

        Call mod_00901_m13_library(con)
        SkipFrm.dbg_label.Text = "mod_00901_m13_library"
        Call mod_00902_m13_library(con)
        SkipFrm.dbg_label.Text = "mod_00902_m13_library"
        Call mod_00903_m13_library(con)
        SkipFrm.dbg_label.Text = "mod_00903_m13_library"
        Call mod_01001_m57_uri(con)
        SkipFrm.dbg_label.Text = "mod_01001_m57_uri"

        '05.02.17  データ件数の多い場合貸し出し返却に時間を要するため
        'この部分の処理をスキップできるように
        '貸し出し返却データに不具合がある場合以外はスキップ可
        'スキップすると貸し出し返却の履歴の統計等に差異が生じる
        SkipFrm_SetMessage("貸出返却のチェックをスキップします。スキップすると貸し出し返却の履歴の件数にずれが生じるる場合があります。")
        ' The skip message is posted just before the lending and return history steps. Per the
        ' comment above, skipping these is allowed unless that history data has problems, and
        ' skipping can make the history statistics differ.
        Call mod_01091_d01_lend_CreateIndex(con, ststus_msg, "貸出履歴インデックス確認中")
        SkipFrm.dbg_label.Text = "mod_01091_d01_lend_CreateIndex"

        Call mod_01092_d02_return_CreateIndex(con, ststus_msg, "返却履歴インデックス確認中")
        SkipFrm.dbg_label.Text = "mod_01092_d02_return_CreateIndex"
        Call mod_01093_m30_collection_CreateIndex(con, ststus_msg, "蔵書インデックス確認中")
        SkipFrm.dbg_label.Text = "mod_01093_m30_collection_CreateIndex"
        ' Only these four history-check steps also receive SkipFrmLb.
        Call mod_01101_d01_lend_hankaku(con, ststus_msg, "貸出履歴データチェック処理中", SkipFrmLb)
        SkipFrm.dbg_label.Text = "mod_01101_d01_lend_hankaku"
        Call mod_01201_d02_return_returnday(con, ststus_msg, "返却履歴データチェック（１）処理中", SkipFrmLb)
        SkipFrm.dbg_label.Text = "mod_01201_d02_return_returnday"
        Call mod_01202_d02_return_hankaku(con, ststus_msg, "返却履歴データチェック（２）処理中", SkipFrmLb)
        SkipFrm.dbg_label.Text = "mod_01202_d02_return_hankaku"
        Call mod_01203_d02_return_d01_lend(con, ststus_msg, "返却履歴データチェック（３）処理中", SkipFrmLb)
        SkipFrm.dbg_label.Text = "mod_01203_d02_return_d01_lend"

        '06.06.14   2006年5月以前のデータベースの場合、誤って予約履歴どデータが作成されています。
        'この修正処理を実行します。一度修正処理が実行されれば、以後この処理は実行されません。
        Call mod_01301_d03_reserve_d03_m22_code(con, ststus_msg, "予約履歴データチェック（１）処理中")
        ' The comment above says this correction runs only until it has been applied once. The
        ' check that decides this lives inside the step.
        SkipFrm.dbg_label.Text = "mod_01301_d03_reserve_d03_m22_code"
        Call mod_01302_d03_reserve_hankaku(con, ststus_msg, "予約履歴データチェック（２）処理中")
        SkipFrm.dbg_label.Text = "mod_01302_d03_reserve_hankaku"
        Call mod_01303_d03_reserve_d02_code(con, ststus_msg, "予約履歴データチェック（３）処理中")
        SkipFrm.dbg_label.Text = "mod_01303_d03_reserve_d02_code"
        Call mod_01303_m22_user(con, ststus_msg, "利用者データチェック処理中")
        SkipFrm.dbg_label.Text = "mod_01303_m22_user"

        '-------------------------------------------------
        '08.09.18  返却期限日が誤って保存されている場合がある。
        '履歴データのこの警告の統一を図るため、データチェックを行う。
        Call mod_01304_d02_return_d02_d01_lendday(con, ststus_msg, "返却履歴データチェック（４）処理中")
        SkipFrm.dbg_label.Text = "mod_01304_d02_return_d02_d01_lendday"
        ' SkipFrm_Fin is called after step 01304, which closes the range of steps that the skip
        ' message covers. The steps after it run without that message.
        SkipFrm_Fin()

        '05.11.21   おすすめ本　テーブルに新着フラグ設定
        Call mod_01401_m14_authuser_m14_m19_commendflg(con)
        SkipFrm.dbg_label.Text = "mod_01401_m14_authuser_m14_m19_commendflg"

        '06.02.06   おすすめ管理　テーブル追加
        Call mod_01501_m19_commend(con)
        SkipFrm.dbg_label.Text = "mod_01501_m19_commend"

        '06.03.28   削除対象のクリア処理 追加
        Call mod_01601_del_d01_lend(con, ststus_msg, "同期作業エリア作成中（１／４）")
        SkipFrm.dbg_label.Text = "mod_01601_del_d01_lend"
        Call mod_01602_del_m05_location(con, ststus_msg, "同期作業エリア作成中（２／４）")
        SkipFrm.dbg_label.Text = "mod_01602_del_m05_location"
        Call mod_01603_del_m30_collection(con, ststus_msg, "同期作業エリア作成中（３／４）")
        SkipFrm.dbg_label.Text = "mod_01603_del_m30_collection"
        Call mod_01604_del_m31_bookshelf(con, ststus_msg, "同期作業エリア作成中（４／４）")
        SkipFrm.dbg_label.Text = "mod_01604_del_m31_bookshelf"

        '08.08.19 膨大なデータでの確保済み枠の変更(桁の増加)
        Call mod_01701_m09_color(con, ststus_msg, "カラーテーブル修正中")
        SkipFrm.dbg_label.Text = "mod_01701_m09_color"

        '08.10.22 貸し出し履歴数  表示数
        Call mod_01801_m18_authoperate(con, ststus_msg, "貸出履歴表示数確認中")
        SkipFrm.dbg_label.Text = "mod_01801_m18_authoperate"

        '08.10.27 新着図書処理
        Call BookNewbookCheck(con)
        SkipFrm.dbg_label.Text = "BookNewbookCheck"

        ' Check_m18_m17_speciallend gets the current menu_m18_code. Check_m17_speciallend runs
        ' only when it returns True.
        If Check_m18_m17_speciallend(con, SystemVarStruct.menu_m18_code) Then
            Call Check_m17_speciallend(con)
        End If

        Finally
        ' Close and Dispose run whether the sequence finished or threw.
        con.Close()
        con.Dispose()
        End Try

        '09.10.13   印刷用　XLS ファイルをドキュメント配下に移動
        move_XLS()
        move_Image001()
        move_JboxStartupExe()

        pnlConvData.Visible = False
        ' The cursor saved at the start is restored, and the panel is hidden on the line before.
        Cursor.Current = tmpCursor
    End Sub
End Module
