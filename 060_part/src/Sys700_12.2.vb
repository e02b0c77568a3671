''' <summary>
''' Shows a read-only change history in one label, l_rireki, and lets the user pick which block of
''' release notes it shows with three radio buttons. Each button's CheckedChanged handler replaces
''' the label's whole text with a fixed, newest-first block, but only when that button becomes
''' checked. The constructor creates the designer controls and then calls init2, which checks
''' rb_2009_7 so the form opens on the most recent block without any user action. The only state is
''' the label text and the buttons' Checked values, and no handler reads another's output, so the
''' label always shows whatever the last checked-transition handler wrote. The Sys712Menu08 menu
''' item closes the screen by disposing the form.
''' </summary>
Public Class Sys700_12

    ''' <summary>
    ''' Builds the form in a fixed order: base construction, designer control creation, then init2.
    ''' The order matters because init2 sets rb_2009_7.Checked, and that control exists only after
    ''' InitializeComponent has run. If init2 were called first, it would use a control that is
    ''' still Nothing and throw a NullReferenceException during construction, so the form would
    ''' never be created.
    ''' </summary>
    Public Sub New()
        ' Runs the base form constructor first, so the form's own setup is finished before the
        ' designer code adds controls to it and before any handler here can run.
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Picks the default history block only after every designer control exists. Because this
        ' happens inside the constructor, the label already holds text when the form is first
        ' shown, and the user never sees it empty.
        init2()

    End Sub

    ''' <summary>
    ''' Menu handler that closes the screen. Dispose releases the form and every control it owns, so
    ''' this instance cannot be shown again. A caller that wants the history again has to construct
    ''' a new Sys700_12, which runs init2 again and resets the selection to rb_2009_7, whatever
    ''' button was checked before.
    ''' </summary>
    Private Sub Sys712Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys712Menu08.Click
        ' Disposing rather than just hiding means the label's long text and the buttons go with
        ' the form, and any later use of this instance's controls would fail as the object is
        ' already disposed.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Fills l_rireki with the most recent history block. CheckedChanged is raised on both
    ''' transitions, when the button becomes checked and when it becomes unchecked. Together with
    ''' the guard below, this handler writes only on the checked transition, so the handler of the
    ''' newly selected button stays the only writer of the label.
    ''' </summary>
    Private Sub rb_2009_7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_2009_7.CheckedChanged
        ' Only the checked transition writes. Without this test, the handler for the button losing
        ' its check could also write its own block and, depending on which event is raised last,
        ' replace the text the newly checked button just put in the label.
        If rb_2009_7.Checked = True Then
            ' Assigns the whole text in one statement, replacing rather than appending, so
            ' switching back and forth between buttons never adds up blocks. Each release starts
            ' with a header line, the changed screens follow as lines indented by three spaces,
            ' and single changes start with '・'. Every line ends with vbCrLf, so the label shows
            ' one item per line. For example, a release with one screen and one change adds three
            ' lines: header, screen line, change line. To add a newer release, put its lines at
            ' the top of this expression to keep the newest-first order.
            l_rireki.Text = "2009/08/03  ----- JboxV036.cab ----" & vbCrLf & _
                "   一部のクライアントでＤＮＳの内部エラーが発生する不具合に対応した。" & vbCrLf & _
                "   ログイン時に「マスタ登録：場所設定」で「同一名の場所」がある場合の不具合に対応した。" & vbCrLf & _
                "   ログイン時にデータベースとのバージョンチェック機能を追加した、問題がある場合はメッセージが出ます。" & vbCrLf & _
                "   貸出返却：貸出" & vbCrLf & _
                "   ・延滞者の先出しを「貸出」「貸出禁止」を設定できるようにした。" & vbCrLf & _
                "     設定は「システム管理：操作権限マスタ」の貸出・返却設定「延滞者読み取り時の貸出を禁止する」で行ってください。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・所蔵情報で「内税」の項目があったが、現時点で使用していない項目のため表示を消した。" & vbCrLf & _
                "   装備処理：蔵書テキスト取込" & vbCrLf & _
                "   ・読み込みデータの表示で「個人件名標目」「個人件名標目ヨミ」の項目の表示が違う項目を表示していたのを修正した。" & vbCrLf & _
                "   ・読み込みデータの予備（１）にデータがある場合に備考に読み込む事が出来るようにした。" & vbCrLf & _
                "   マスタ登録：財源マスタ" & vbCrLf & _
                "   ・無効の財源を削除できるようにした。" & vbCrLf & _
                "   マスタ登録：背ラベルパターン設定" & vbCrLf & _
                "   ・背ラベルの「３段目要素１」が正しく処理されないのを修正した。" & vbCrLf & _
                "   装備処理：蔵書一括変更" & vbCrLf & _
                "   ・範囲検索で「日付の終わり指定」が１日ずれていたのを修正した。" & vbCrLf & _
                "   蔵書管理：貸出返却一覧" & vbCrLf & _
                "   ・貸出返却履歴の表示に「貸出処理」に日付が正しく表示されるようにしたした。" & vbCrLf & _
                "   ・貸出・返却処理情報帳票の印刷位置を修正した。" & vbCrLf & _
                "   ・貸出・返却処理情報帳票で貸出日が入った帳票を追加した。" & vbCrLf & _
                "   利用者管理：進級処理（テキスト取込）" & vbCrLf & _
                "   ・出席番号が無いとエラーが出る不具合を修正した。" & vbCrLf & _
                "   システム管理：データバックアップ／データリストア" & vbCrLf & _
                "   ・バックアップファイルにデータベースのバージョンを書き込むようにした。" & vbCrLf & _
                "2009/07/27  ----- JboxV035.cab ----" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・入力設定欄の「寄贈者を受継ぐ」と「受入先を受継ぐ」の表示が逆になっていた。" & vbCrLf & _
                "   ・入力設定欄の「寄贈者選択サブウインドウ」が最大１０件でスクロールが出来なくなっていた不具合を修正した。" & vbCrLf & _
                "   装備処理：蔵書バーコード印刷" & vbCrLf & _
                "   ・印刷用紙に「キハラ６０６９０－６」を追加した。" & vbCrLf & _
                "   蔵書管理：台帳印刷" & vbCrLf & _
                "   ・紛失台帳が印刷できない不具合を修正した。" & vbCrLf & _
                "   マスタ登録：寄贈者マスタ" & vbCrLf & _
                "   ・寄贈者名称の制限が４０字となっていたが２０字が正しかった。" & vbCrLf & _
                "   マスタ登録：ＮＤＣ大分類設定" & vbCrLf & _
                "   ・蔵書数のカウントで「不明」「書誌なし」の冊数が０になっていたのを正しく表示するようにした。" & vbCrLf & _
                "   システム管理：操作権限マスタ" & vbCrLf & _
                "   ・操作権限で「新規追加」時の不具合を修正した。" & vbCrLf & _
                "2009/07/21  ----- JboxV034.cab ----" & vbCrLf & _
                "   クライアント版でサーバーの選択が出来なくなる不具合を修正した。" & vbCrLf & _
                "   環境により自動アップデートが動作しなくなる不具合を修正した。" & vbCrLf & _
                "   ランチャに「アップデータが動作しなくなる不具合を修正した。" & vbCrLf & _
                "2009/07/18  ----- JboxV033.cab (リリース非配布)----" & vbCrLf & _
                "   社内むけテストリリースのため欠番。" & vbCrLf & _
                "2009/07/16  ----- JboxV032.cab ----" & vbCrLf & _
                "   メニュ処理で自動ログイン時にメニューが全く表示されなくなる不具合を修正した。" & vbCrLf & _
                "2009/07/16  ----- JboxV031.cab リリース 練習モードが追加されました ----" & vbCrLf & _
                "   システム管理：動作モード変更" & vbCrLf & _
                "   ・「練習」「講習」「デモ」などに使う「練習モード」を設定できるようにした。" & vbCrLf & _
                "   システム管理：データバックアップ" & vbCrLf & _
                "   ・「練習モード」に対応した。" & vbCrLf & _
                "   システム管理：データリストア" & vbCrLf & _
                "   ・「練習モード」に対応した。" & vbCrLf & _
                "   システム管理：ライブラリサーチ同期" & vbCrLf & _
                "   ・「練習モード」では動作しないように修正した。" & vbCrLf & _
                "   ランチャー（常駐の情報ＢＯＸ起動管理プログラム）" & vbCrLf & _
                "   ・最新バージョンをチェックするボタンを追加した。インターネットに接続できない場合はダウンロードできませんのでご注意ください。" & vbCrLf & _
                "   ・最新バージョンがダウンロードされている場合に最新バージョンの文字色が変化するようにした。" & vbCrLf & _
                "   蔵書管理：蔵書一括変更" & vbCrLf & _
                "   ・蔵書一括変更に「著者記号再計算」「図書記号再計算」を追加した。" & vbCrLf & _
                "   貸出・返却：貸出" & vbCrLf & _
                "   ・長期延滞日数を貸出日基準から返却予定日基準に変更した。" & vbCrLf & _
                "   貸出・返却：返却" & vbCrLf & _
                "   ・返却リストの表示を「システム管理：操作権限マスタ」の操作権限者選択後の「貸出・返却 設定」のタブ内で" & vbCrLf & _
                "   　「履歴表示／最終返却者以外も表示／履歴を一週間表示」を選択できるようにした。" & vbCrLf & _
                "   ・「返却貸出シート」で完了を読み込ませた時に必ず返却リストを消すようにした。利用者が決まると過去も表示する機能は同じままです。" & vbCrLf & _
                "   システム管理：インターネット設定" & vbCrLf & _
                "   ・通信テストの項目を追加した。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・ＩＳＢＮの削除が出来るように修正した。" & vbCrLf & _
                "   ・ＮＤＣ変換設定の表示で「ＮＤＣから作成する」の表示が逆になっているのを正しくした。" & vbCrLf & _
                "   ・蔵書の出版年の表示を消した（システム内部処理作業用のため）。" & vbCrLf & _
                "    ・基本書誌の出版年の入力方法を変更した。" & vbCrLf & _
                "   ・寄贈者と受入先のコードの取り扱いを修正した。" & vbCrLf & _
                "   装備処理：蔵書バーコード印刷" & vbCrLf & _
                "   ・バラ印刷の「開始蔵書番号」でチェックデジット付の入力に対応した。これで、蔵書バーコードを直接読み取り出来ます。" & vbCrLf & _
                "   装備処理：装備品印刷" & vbCrLf & _
                "   ・「蔵書番号入力」でチェックデジット付の入力に対応した。これで、蔵書バーコードを直接読み取り出来ます。" & vbCrLf & _
                "   ・用紙の選択を「印刷」「余白記憶」ボタンで記憶できるようにした。" & vbCrLf & _
                "   ・背ラベル印刷の時、マーク付でない物が印刷できない不具合を修正した。" & vbCrLf & _
                "   蔵書管理：台帳印刷" & vbCrLf & _
                "   ・著者名に不要な「，」や「【】」が印刷される不具合を修正した。" & vbCrLf & _
                "   蔵書検索" & vbCrLf & _
                "   ・蔵書検索結果の「貸出中本」で貸出者が正しく表示されない場合があるのを修正した。" & vbCrLf & _
                "   蔵書検索：くわしい検索" & vbCrLf & _
                "   ・検索の「前方一致」「AND合成」のが正しく動作するように修正した。" & vbCrLf & _
                "   システム管理：情報ＢＯＸＶ４.５データ変換" & vbCrLf & _
                "   ・情報ＢＯＸＶ４.５のmdbファイル変換時に「貸出返却履歴」変換しない指定が出来るようにした。" & vbCrLf & _
                "   書誌／蔵書修正" & vbCrLf & _
                "   ・メディア区分単独の変更ができないのを修正した。" & vbCrLf & _
                "   装備処理：蔵書バーコード印刷" & vbCrLf & _
                "   ・弊社他システムの蔵書バーコード（類似）印刷機能を追加した。" & vbCrLf & _
                "   利用者管理：利用者登録" & vbCrLf & _
                "   ・印刷の関係で利用者名の最大を２０文字にした。" & vbCrLf & _
                "   利用者管理：利用者バーコード印刷" & vbCrLf & _
                "   ・利用者をシートで管理し易くするため「シート」印刷を追加した。" & vbCrLf & _
                "   利用者管理：利用者取込（一括）" & vbCrLf & _
                "   ・備考欄の取り扱いがある場合に登録できないのを修正した。" & vbCrLf & _
                "   ・利用者重複チェックボックスの操作関係を修正した。" & vbCrLf & _
                "   ・読込項目の変更時にエラーチェックを即時行うようにした。" & vbCrLf & _
                "   ・読込項目の重複チェックを付けた。" & vbCrLf & _
                "   ・学年設定で無効になっている学年をエラーにした。" & vbCrLf & _
                "   ・エラーが有るデータの登録を禁止した。" & vbCrLf & _
                "   マスタ登録：背ラベルパターン設定" & vbCrLf & _
                "   ・司書ツール／本屋ツール互換の背ラベルを印刷できるようにした。" & vbCrLf & _
                "   マスタ登録：メディア設定" & vbCrLf & _
                "   ・情報ＢＯＸ旧バージョンからの移行に対応するために「１：図書」以外の名称を変更できるようにした。" & vbCrLf & _
                "   ・情報ＢＯＸ旧バージョンからの移行時にデータ変換でメディア設定に問題があった場合に強制的に「１：図書」に変換するようにした。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・ＭＡＲＣ検索［Ｆ９］で検索結果の「著者名」の表示がずれるのを修正した。" & vbCrLf & _
                "   装備処理：蔵書テキスト取込" & vbCrLf & _
                "   ・一般公開していない機能です。（履歴データの取込時の利用者在籍チェックをしない指定が追加された）" & vbCrLf & _
                "   蔵書管理：台帳印刷" & vbCrLf & _
                "   ・一部のファイル出力でエラーが発生する不具合を修正。" & vbCrLf

        End If
    End Sub

    ''' <summary>
    ''' Shows the second history block, holding releases older than those in rb_2009_7's block and
    ''' newer than those in rb_2008's. It follows the same pattern as the other two handlers: it
    ''' acts only when its button becomes checked and then replaces the label text as a whole, so
    ''' the three blocks never mix in the label.
    ''' </summary>
    Private Sub rb_2009_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_2009_1.CheckedChanged
        ' Same guard as the other handlers: the call raised when this button loses its check
        ' returns without touching the label.
        If rb_2009_1.Checked = True Then
            ' A bare vbCrLf between two releases adds an empty line, so in this block some
            ' releases are set apart by a blank line and others are not. Copy the spacing of the
            ' neighbouring releases when adding one. The '&' operators with the '_' line
            ' continuations join every piece into one string at run time. An entry moved between
            ' handlers must keep its trailing vbCrLf, or its last line and the next header will
            ' run together on one line.
            l_rireki.Text = "2009/04/21  ----- JboxV030.cab リリース ----" & vbCrLf & _
                "   利用者管理：利用者登録" & vbCrLf & _
                "   ・利用者の検索の修正（マニュアルと空白の扱いが違うのを修正した）で発生した新しい利用者が登録できないのを修正した。" & vbCrLf & _
                "2009/04/21  ----- JboxV029.cab リリース ----" & vbCrLf & _
                "   利用者管理：進級処理(テキスト取込)" & vbCrLf & _
                "   ・テキストデータによる進級処理でマニュアルと空白の扱いが違うのを修正した。" & vbCrLf & _
                "   マスタ登録：ＮＤＣ大分類設定" & vbCrLf & _
                "   ・データ変換でＮＤＣ大分類が変更になった時に基本の分類が名称空欄で登録されるようにした。" & vbCrLf & _
                "   マスタ登録：カレンダー設定" & vbCrLf & _
                "   ・特別期間の名称が変更できないのを修正した。" & vbCrLf & _
                "   マスタ登録：請求記号パターン設定" & vbCrLf & _
                "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf & _
                "   マスタ登録：背ラベルパターン設定" & vbCrLf & _
                "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf & _
                "   マスタ登録：貸出表彰メッセージ設定" & vbCrLf & _
                "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf & _
                "2009/03/26  ----- JboxV028.cab リリース ----" & vbCrLf & _
                "   蔵書管理：蔵書点検" & vbCrLf & _
                "   ・印刷時にページを印刷するようにした。" & vbCrLf & _
                "   蔵書管理：延滞催促処理" & vbCrLf & _
                "   ・印刷時にページを印刷するようにした。" & vbCrLf & _
                "   蔵書管理：貸出返却一覧" & vbCrLf & _
                "   ・印刷時にページを印刷するようにした。" & vbCrLf & _
                "   蔵書管理：蔵書一括変更" & vbCrLf & _
                "   ・項目で前の値が編集できない不具合を修正した。" & vbCrLf & _
                "   ・検索項目指定の画面で項目を切り替えても前の値が残るようにした。" & vbCrLf & _
                "   蔵書管理：蔵書貸出履歴／除籍処理" & vbCrLf & _
                "   ・項目で前の値が編集できない不具合を修正した。" & vbCrLf & _
                "   ・検索項目指定の画面で項目を切り替えても前の値が残るようにした。" & vbCrLf & _
                "   利用者管理：利用者バーコード印刷" & vbCrLf & _
                "   ・利用者バーコード印刷で「年・組・番号」な無い時に上につめて印刷できるようにした。" & vbCrLf & _
                "2009/03/11  ----- JboxV027.cab リリース ----" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・司書ツールの引当用ＤＢ（access）を使って引当が出来るようになった。" & vbCrLf & _
                "   　当面はデータのＤＢの更新が出来ないので司書ツールを持っている人に限られます。" & vbCrLf & _
                "   　ご利用には「司書ツール」の正式ライセンスが必要です。" & vbCrLf & _
                "   蔵書管理：蔵書一括変更" & vbCrLf & _
                "   ・検索できない項目があったのを不具合を修正した。" & vbCrLf & _
                "   ・検索で選択できない蔵書があったのを修正した。" & vbCrLf & _
                "   マスタ登録：受入先設定" & vbCrLf & _
                "   ・受入先の指定がない蔵書があった場合の不具合を修正した。" & vbCrLf & _
                "   マスタ登録：寄贈者設定" & vbCrLf & _
                "   ・寄贈者の指定がない蔵書があった場合の不具合を修正した。" & vbCrLf & _
                "2009/03/05  ----- JboxV026.cab リリース ----" & vbCrLf & _
                "   全体共通" & vbCrLf & _
                "   ・ヘルプシステムの機能の搭載を開始しました。現在は一部しかありませんが順次追加の予定です。" & vbCrLf & _
                "   利用者管理：利用者登録" & vbCrLf & _
                "   ・ファイルに現在の利用者を出力する機能の不具合を修正した。" & vbCrLf & _
                "   蔵書管理：貸出返却一覧" & vbCrLf & _
                "   ・「年組番」が出力されないのを出力されるようにした。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・著者が無い時にエラーが発生する不具合を修正。" & vbCrLf & _
                "   装備処理：装備品印刷" & vbCrLf & _
                "   ・空欄の背ラベルを印刷できる機能を追加した。" & vbCrLf & _
                "   蔵書管理：蔵書点検" & vbCrLf & _
                "   ・点検リストの表示を点検期間中の物だけに修正した。" & vbCrLf & _
                "   ・点検期間をシステムに保存できるようにした、保存期間は次回に自動的に読み込みます。" & vbCrLf & _
                "   蔵書管理：蔵書貸出履歴／除籍処理" & vbCrLf & _
                "   ・キーワードで検索できない不具合を修正した。" & vbCrLf & _
                "   蔵書管理：蔵書一括変更" & vbCrLf & _
                "   ・キーワードで検索できない不具合を修正した。" & vbCrLf & _
                "   ・ＫＳＮＯで検索できない不具合を修正した。" & vbCrLf & _
                "   蔵書管理：各種統計印刷" & vbCrLf & _
                "   ・利用者の「グループ設定」が「集計しない」に設定されている人を除外して処理するように修正した。" & vbCrLf & _
                "   ・「学内順位」「組内順位」が正しく処理されるように修正した。" & vbCrLf & _
                "   システム管理：操作権限マスタ" & vbCrLf & _
                "   ・「貸出・返却　設定」で未仕様の項目を削除した。" & vbCrLf & _
                "   ・ログイン中の操作権限を修正した場合に自動的にログアウトするようにした。" & vbCrLf & _
                "   システム管理：データリストア" & vbCrLf & _
                "   ・実行前に確認番号を入力するように修正した。" & vbCrLf & _
                "   ・ファイル名の表示エリアを広くした。" & vbCrLf & _
                "   ・読み込み処理の手順を見直し、速度を向上させた。" & vbCrLf & _
                "   システム管理：バックアップ" & vbCrLf & _
                "   ・ファイル名の表示エリアを広くした。" & vbCrLf & _
                "2009/02/22  ----- JboxV025.cab リリース (JboxV024は欠番)----" & vbCrLf & _
                "   マスタ登録：背ラベルパターン設定" & vbCrLf & _
                "   ・ラベルのマーク付印刷でＮＤＣ先頭文字を印刷する時に残り文字のみ印刷できるようにした。" & vbCrLf & _
                "   ・装備処理から呼び出された時に「標準に設定」ボタンでも戻るようにした。" & vbCrLf & _
                "   システムにログイン時の処理" & vbCrLf & _
                "   ・データの確認で矛盾が発見された時の処理を改善した。" & vbCrLf & _
                "   システム管理：更新履歴" & vbCrLf & _
                "   ・標準を新しい順にした。" & vbCrLf & _
                "   蔵書管理：読書記録" & vbCrLf & _
                "   ・利用者の読書履歴を印刷する機能を追加した。" & vbCrLf & _
                "   ・利用者の読書履歴を簡易ファイル出力する機能を追加した。" & vbCrLf & _
                "   蔵書管理：予約管理" & vbCrLf & _
                "   ・詳細表示の不具合を修正。" & vbCrLf & _
                "   蔵書管理：台帳印刷" & vbCrLf & _
                "   ・一部の蔵書で著者名が出力されない不具合を修正。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・蔵書から複本登録を行った時に一部のデータが複製されない不具合を修正。" & vbCrLf & _
                "   装備処理：蔵書バーコード印刷" & vbCrLf & _
                "   ・余白が記憶できない不具合を修正。" & vbCrLf & _
                "   マスタ登録：配架場所設定" & vbCrLf & _
                "   ・画像の表示がすぐに反映されない不具合を修正。" & vbCrLf & _
                "   蔵書管理：蔵書点検" & vbCrLf & _
                "   ・蔵書番号に全角文字を入れるとエラーが発生する不具合を修正。" & vbCrLf & _
                "   ・蔵書点検で不明本にした場合に「不明日」が入らない不具合を修正。" & vbCrLf & _
                "   利用者管理：利用者登録" & vbCrLf & _
                "   ・ファイルに現在の利用者を出力できるようにした。" & vbCrLf & _
                "   利用者管理：利用者取込(一括)" & vbCrLf & _
                "   ・利用者グループのデフォルトを「子供」にした。" & vbCrLf & _
                "   ・ファイルデータの先頭文字が「#」のときにコメント行として処理するようにした。" & vbCrLf & _
                "   ・ファイルデータの先頭行が「#」で始まる時にファイルコメントとして処理するようにした。" & vbCrLf & _
                "   ・ファイルデータの区切りが「,」以外に「タブ」も可能にした。" & vbCrLf & _
                "   ・「削除」「復帰」ボタンの造作を見直した。" & vbCrLf & _
                "   利用者管理：進級処理(テキスト取込)" & vbCrLf & _
                "   ・テキストデータによる進級処理を追加した。" & vbCrLf & _
                "   ・進級処理（バーコード読取）で作った保存ファイルを読み込み出来るようにした。" & vbCrLf & _
                "   利用者管理：進級処理(バーコード読取)" & vbCrLf & _
                "   ・バーコードによる進級処理を追加した。" & vbCrLf & _
                "   利用者管理：進級処理の確認" & vbCrLf & _
                "   ・進級処理の確認を追加した。" & vbCrLf & _
                "   システム管理：ＣＤ等からのアップデート" & vbCrLf & _
                "   ・情報ＢＯＸＶ５Ｒ２のアップデートがＣＤ等から出来るようにした。" & vbCrLf & _
                "   システム管理：情報ＢＯＸＶ５Ｒ１データ変換" & vbCrLf & _
                "   ・情報ＢＯＸＶ５Ｒ１のバックアップファイルを読み込み出来るようにした。" & vbCrLf & _
                "   システム管理：情報ＢＯＸＶ４.５データ変換" & vbCrLf & _
                "   ・情報ＢＯＸＶ４.５のmdbファイルを読み込み出来るようにした。" & vbCrLf & _
                "   システムに起動時の処理" & vbCrLf & _
                "   ・システム起動時のデータベース接続で１０回までのリトライ機能を付けた。" & vbCrLf & _
                "   蔵書検索" & vbCrLf & _
                "   ・蔵書検索の時「不明本」（本の存在が不明）が閲覧不可と凡例が出ていたのを修正した。" & vbCrLf & _
                "   貸出・返却：貸出" & vbCrLf & _
                "   ・予約本の扱いを見直しした。" & vbCrLf & _
                vbCrLf & _
                "2009/01/22  ----- JboxV023.cab リリース ----" & vbCrLf & _
                "   利用者管理：利用者バーコード印刷" & vbCrLf & _
                "   ・利用者カードのＡ４用紙印刷が８枚なのを１０枚に修正した。" & vbCrLf & _
                "   装備処理：ＫＳＮＯキーワード再引当" & vbCrLf & _
                "   ・ＫＳＮＯがＮＮで始まる書誌のキーワードをダウンロードできるようにした。" & vbCrLf & _
                "   システム管理：更新履歴" & vbCrLf & _
                "   ・更新履歴を半年毎の分割表示にした。" & vbCrLf & _
                vbCrLf & _
                "2009/01/16  ----- JboxV022.cab リリース (JboxV021は欠番)----" & vbCrLf & _
                "   貸出・返却 等" & vbCrLf & _
                "   ・蔵書番号／利用者番号で全角を入れた場合のエラーを回避した。" & vbCrLf & _
                "   蔵書管理：貸出返却一覧" & vbCrLf & _
                "   ・貸出中一覧で全期間表示を指定した時の空欄データ表示を表示する不具合を修正した。" & vbCrLf & _
                "   ・貸出返却一覧で処理日時が００：００になる場合があるのを修正した。" & vbCrLf & _
                "   ログイン処理" & vbCrLf & _
                "   ・ログイン時にデータベースの構造更新で新着情報の処理を追加した。" & vbCrLf & _
                "   ・ログイン時にデータベースの構造更新で蔵書数チェックの処理を追加した。" & vbCrLf & _
                "   ・ログイン時にデータベースの構造更新が必要な時に進行を表示するようにした。" & vbCrLf & _
                "   蔵書検索" & vbCrLf & _
                "   ・検索対象にならない本がでないように修正した。" & vbCrLf & _
                "   蔵書検索：検索結果表示" & vbCrLf & _
                "   ・結果表示で新着順が機能するようにした。" & vbCrLf & _
                "   ・結果表示で禁帯出表示を修正した。" & vbCrLf & _
                "   蔵書検索：予約" & vbCrLf & _
                "   ・利用者のチェックサム付に対応。" & vbCrLf & _
                "   蔵書管理：蔵書一括変更" & vbCrLf & _
                "   ・その他の条件で範囲検索が正しく処理できないのを修正した。" & vbCrLf & _
                "   ・その他の条件で「紛失」が正しく表示できないのを修正した。" & vbCrLf & _
                "   蔵書管理：台帳印刷" & vbCrLf & _
                "   ・TABキーの移動順を修正した。" & vbCrLf & _
                "   蔵書管理：分類別統計印刷" & vbCrLf & _
                "   ・集計値を正しく計算するように修正した。" & vbCrLf & _
                "   貸出・返却：貸出" & vbCrLf & _
                "   ・新着貸出数，メディア別新着貸出数が正しく動作するように修正した。" & vbCrLf & _
                "   ・禁帯出貸出数，メディア別禁帯出貸出数が正しく動作するように修正した。" & vbCrLf & _
                "   ・表彰メッセージが正しく動作するように修正した。" & vbCrLf & _
                "   利用者管理：グループ設定" & vbCrLf & _
                "   ・利用者グループ毎に表彰メッセージのポップアップの表示有無を設定できるようにした。" & vbCrLf & _
                "   マスタ登録：貸出表彰メッセージ設定" & vbCrLf & _
                "   ・表彰メッセージのカウント期間で年間の開始月を設定できるようにした。" & vbCrLf & _
                "   ・表彰メッセージのカウント期間で日付指定で設定できるようにした。" & vbCrLf & _
                "   装備処理：蔵書一括取込" & vbCrLf & _
                "   ・著者名／著者名ヨミに「'」があった場合のエラーに対応した。" & vbCrLf & _
                "   装備処理：装備印刷" & vbCrLf & _
                "   ・ラベル変更ボタンを有効にした。マークなし背ラベルのカラーを正しく印刷するようにした。" & vbCrLf & _
                "   ・ＮＤＣ分類が無い物の背ラベルカラーを「不明カラー」をとしてく印刷するようにした。" & vbCrLf & _
                "   マスタ登録：財源設定" & vbCrLf & _
                "   ・有効無効の処理を修正した、コード選択が上手くできない場所があったのを修正した。" & vbCrLf & _
                "   マスタ登録：破棄事由設定" & vbCrLf & _
                "   ・蔵書数・参照数(無効データ蔵書)の表示冊数を正しく表示するようにした。" & vbCrLf & _
                "   装備処理：蔵書引当・更新" & vbCrLf & _
                "   ・ＮＤＣの桁数が正しく処理できるようにした。" & vbCrLf & _
                "   ・蔵書引当時に前の著者が残っている場合があるの正しく処理できるようにした。" & vbCrLf & _
                "   システム管理：設定ファイル更新更新" & vbCrLf & _
                "   ・自動ログイン時に開始メニューが「蔵書検索」「貸出・返却」「装備処理」「蔵書管理」から選べるようにした。" & vbCrLf & _
                  ""

        End If
    End Sub

    ''' <summary>
    ''' Shows the oldest of the three history blocks, which is also the shortest. Its earliest
    ''' release is at the end of the text, in line with the newest-first order used in every block,
    ''' so the entries continue directly from where the block above ends.
    ''' </summary>
    Private Sub rb_2008_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_2008.CheckedChanged
        ' Same checked-only guard as the other handlers. Nothing here clears the label, so when
        ' this button is unchecked its text stays until another button's handler writes its own
        ' block.
        If rb_2008.Checked = True Then
            ' Lines in this block are indented by three or four spaces, depending on the release.
            ' The label shows the spaces as written, so a new line should copy the indentation of
            ' the release it joins to keep the columns lined up. Blank lines made by a bare vbCrLf
            ' set the releases apart here as in the block above.
            l_rireki.Text = "2008/12/05  ----- JboxV020.cab リリース ----" & vbCrLf & _
            "   蔵書管理：読者傾向一覧印刷" & vbCrLf & _
            "   ・月別貸出集計表の値が正しく表示されるように修正した。" & vbCrLf & _
            "   ・月別貸出集計表で組毎も合計が表示されるように修正した。" & vbCrLf & _
            "   蔵書管理：蔵書引当・更新" & vbCrLf & _
            "   ・一覧表示リストで場所の表示方法を変更した。" & vbCrLf & _
            "   蔵書管理：蔵書一括変更" & vbCrLf & _
            "   ・一覧表示リストで場所の表示方法を変更した。" & vbCrLf & _
            "   蔵書管理：予約管理" & vbCrLf & _
            "   ・予約リストのスクロールの不具合を修正した。" & vbCrLf & _
            "   ・取置き本の処理を修正した。" & vbCrLf & _
            "   貸出・返却" & vbCrLf & _
            "   ・特別期間が設定されていない時にも間違えて表示するのを修正した。" & vbCrLf & _
            "   ・貸出禁止日に対応した。" & vbCrLf & _
            "   ・利用者バーコードにチェックサム付の時に貸出チェックが機能しないのを修正した。" & vbCrLf & _
            "   蔵書検索：検索結果表示" & vbCrLf & _
            "   ・検索結果の蔵書の「貸出中者」ほ表示が【システム管理：操作権限マスタ：検索設定】で指定できるようにした。" & vbCrLf & _
            "   システム管理：操作権限マスタ" & vbCrLf & _
            "   ・ログイン中の操作権限を削除できないようにした。" & vbCrLf & _
            "   ・ログイン中の操作権限を修正した時に「メニュー反映のメッセージ」を表示するようにした。" & vbCrLf & _
            "   ・「ポップアップ」の設定で「0.0」に設定で「ポップアップを表示しない」仕様に変更した。" & vbCrLf & _
            vbCrLf & _
            "2008/10/20  ----- JboxV019.cab リリース ----" & vbCrLf & _
            "   システム管理" & vbCrLf & _
            "   ・更新履歴を追加した。" & vbCrLf & _
            "   貸出・返却：貸出" & vbCrLf & _
            "   ・予約のキャンセルを行った場合に上手く動作しない。その他、各所で同じ様に動作。" & vbCrLf & _
            "     　　＜＜無効の予約データの処理がおかしかったのを修正＞＞" & vbCrLf & _
            "   貸出・返却：貸出" & vbCrLf & _
            "   ・ポップアップで「予約処理で中止しますか？」に「はい」を押すと貸出されてしまうのを修正。" & vbCrLf & _
            "   蔵書管理：予約管理" & vbCrLf & _
            "   ・取り置き本の不具合を修正。" & vbCrLf & _
            "   蔵書管理：蔵書一括変更" & vbCrLf & _
            "   ・検索絞込みの対象から不要（機能していなかった）「除籍フラグ」を削除した。" & vbCrLf & _
            "   ・変更実行で「除籍事由コード」に「除籍解除」を追加した" & vbCrLf & _
            vbCrLf & _
            "2008/10/15  ----- JboxV018.cab リリース ----" & vbCrLf & _
            "    利用者管理・利用者一括変更" & vbCrLf & _
            "    ・検索で「利用者ヨミ」が機能していないのを修正。 (JboxV5R2_Sys500 5.2.1.5)" & vbCrLf & _
            "    その他" & vbCrLf & _
            "    ・貸出履歴の同期機能を実装、デフォルトで同期Ｏｎになる" & vbCrLf & _
            "    起動ランチャ" & vbCrLf & _
            "    ・バージョンアップのチェックをランチャ起動後１分とした。その後１５分毎にチェック" & vbCrLf & _
            "    ・貸出履歴の同期をランチャ起動後１分に設定。（JboxLunch.exe 5.2.1.5 , ZenviVex.exe 5.2.1.10）" & vbCrLf & _
                vbCrLf & _
            "2008/10/10  ----- JboxV017.cab リリース ----" & vbCrLf & _
            "    蔵書管理・各種統計印刷" & vbCrLf & _
            "    ・書誌別印刷で「受入期間」がチェックボックスに関係なく有効なのを修正した。" & vbCrLf & _
            ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's first selection for the constructor. Setting Checked to True raises
    ''' CheckedChanged when the value actually changes, so this call runs rb_2009_7_CheckedChanged
    ''' and fills l_rireki through the same path a user's click takes, without copying any history
    ''' text here.
    ''' </summary>
    Private Sub init2()
        ' Choosing a different default only needs a different button here, since each button's
        ' handler already holds its whole block. The constructor calls this once, after
        ' InitializeComponent.
        rb_2009_7.Checked = True
    End Sub

End Class
