Imports System.Data.SqlClient


''' <summary>
''' This is the change-history panel. Each half-year radio button fills the read-only l_rireki text
''' box with that period's notes, which are built only from the string literals in the handlers
''' below; nothing is read from a database or a file. Two buttons open support pages in the browser,
''' and the Sys712Menu08 image label closes the panel by disposing it.
''' </summary>
Public Class Sys700_12

    ''' <summary>
    ''' Newest period, selected by init2 when the panel opens. Releases within a period are listed
    ''' newest first, and the whole text is rebuilt each time this button becomes checked, so edits
    ''' here show up the next time the button is picked.
    ''' </summary>
    Private Sub rb_2011_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2011_1.CheckedChanged
        ' All six period buttons sit in Panel1, so they form one radio group. Checking one
        ' unchecks the others, and CheckedChanged fires both for the button losing the check and
        ' for the button gaining it. This guard lets only the newly checked button rewrite
        ' l_rireki. Without it the button being unchecked would also rewrite the text, and
        ' whichever handler ran last would decide what is shown. Every period handler below keeps
        ' the same guard.
        If rb_2011_1.Checked Then
            ' The first line is assigned with "=", which discards the previous period's notes;
            ' every later line appends with "&". If this line also appended, each change of
            ' selection would stack another period under the one already shown. All period
            ' handlers start this way.
            l_rireki.Text = "2011/04/04  ----- JboxV055.cab----" & vbCrLf

            ' Entry layout used in every period: a release header "date  ----- cab file name
            ' ----", then a feature heading indented by three spaces, then bullet lines starting
            ' with "・". Continuation lines use three spaces plus a full-width space so they line
            ' up under the bullet text. New entries should follow the same layout so all periods
            ' read alike.
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            ' Each line ends with vbCrLf because a multiline TextBox breaks lines only on a
            ' carriage return followed by a line feed. A bare vbLf would not start a new line in
            ' the display.
            l_rireki.Text = l_rireki.Text & "   ・別置記号/ＮＤＣ分類/著者記号/図書記号が入力できない場合がある不具合を修正した。" & vbCrLf

            ' Every header after the first is appended with "&". To add a newer release to this
            ' period, its header has to take over the "=" assignment, and the JboxV055 header has
            ' to become an append. An "=" left anywhere below the top would throw away everything
            ' this handler had built above it.
            l_rireki.Text = l_rireki.Text & "2011/03/30  ----- JboxV054.cab----" & vbCrLf

            ' Feature headings come in two forms. Some join a menu and a screen with a full-width
            ' colon, as in the heading above. Others are a plain topic, such as this one. Both are
            ' ordinary literals, and nothing in this class splits or reads the colon, so either
            ' form can be used.
            l_rireki.Text = l_rireki.Text & "   ログイン時の表示" & vbCrLf
            ' These literals hold full-width characters, such as the "・" bullet and full-width
            ' spaces. The source file therefore has to stay in an encoding that can hold them.
            ' Saved in a code page that cannot, the compiled strings, and so the text in l_rireki,
            ' would change.
            l_rireki.Text = l_rireki.Text & "   ・ログイン時にキャンセルの表示を処理時間が長く必要な時のみ表示するように変更した。" & vbCrLf
            ' A continuation line is tied to its bullet only by coming right after it in statement
            ' order. If the bullet above is moved or deleted without this line, an indented
            ' fragment is left under whatever bullet then precedes it.
            l_rireki.Text = l_rireki.Text & "   　（問題が見つからないときは全く表示）" & vbCrLf

            ' The same heading already appears under JboxV055. Each release repeats its own
            ' headings instead of sharing them, so a release block can be moved or removed as a
            ' unit without leaving another release without its heading.
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            ' l_rireki shows plain text in one font and one colour for the whole box. A note that
            ' refers to colours on another screen, as this one does, can only describe them in
            ' words.
            l_rireki.Text = l_rireki.Text & "   ・蔵書番号を入力する時にいくつかの項目を変更できるようにした。変更可能な項目は黄色の部分になります。" & vbCrLf
            ' The appends use "&", which always joins its operands as strings. "+" between two
            ' strings also concatenates, but it can switch to numeric addition when one side is a
            ' number. With "&", a future line that mixes in a numeric value is joined as text, not
            ' added.
            l_rireki.Text = l_rireki.Text & "   ・蔵書番号を入力する時に書名の入力部をダブルクリックすることで「通称(書名)」を変更できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・選択形式でのみ入力可能な箇所で「名称を直接入力」できる部分があったが「選択入力」のみ使えるように限定した。" & vbCrLf

            ' A release can list any number of headings, and they are not sorted. Their order on
            ' screen is the order of these statements, so a heading can be inserted anywhere
            ' inside a release without affecting the others.
            l_rireki.Text = l_rireki.Text & "   蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取置本の全削除と取置本の追加機能を付けた。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：取置管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取置本の「一冊単位削除」と「追加機能」を付けた。予約と取置の状態はこの画面で一覧表示できます。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書点検" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書バーコードを読み込んだ時に「最終点検日（点検としてバーコードを読み込んだ日付）」を表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：装備品印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「ラベル変更」ボタンの「一時選択設定」機能を見直し、ボタンの表示を制御しご操作をできなくした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「基本カード印刷」に不要なボタンが表示されていたものを消した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「ページ数更新(計算用)」を追加した。統計時に使うページ数の更新用ですが通常は不要です。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：インターネット設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「通信テスト」のチェックを厳しくした。" & vbCrLf
            ' This note is one literal with no vbCrLf inside it, so any wrapping on screen is done
            ' by the control. The continuation that follows is a separate line of its own,
            ' indented by its own spaces.
            l_rireki.Text = l_rireki.Text & "   ・Proxy利用で認証に対応した。「認証ID」「認証パスワード」で使えるもののみに対応できます。特殊なものは使えませんのでご注意ください。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　詳細はネットワーク管理者にご相談ください。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書貸出＆マスタ登録：貸出表彰メッセージ設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・月末日処理の不具合を修正した。日付範囲指定が正しくできるように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   日付入力" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・入力や検索時の日付入力を変更した。選択形式のものは従来のままです。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   誤字修正" & vbCrLf
            ' The last line of this period ends with vbCrLf, so the text finishes with a line
            ' break and the box has an empty final line where the caret can go. The JboxV049 line
            ' that closes the next handler has no such break.
            l_rireki.Text = l_rireki.Text & "   ・「排架」の文字を修正した。。" & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Covers the releases from JboxV049 on 2010/07/01 up to JboxV053 on 2010/12/06. Headers marked
    ''' "(非公開)" are listed the same way as the others; the marker is only part of the displayed
    ''' text.
    ''' </summary>
    Private Sub rb_2010_7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2010_7.CheckedChanged
        If rb_2010_7.Checked Then
            ' The "(非公開)" marker sits inside the header literal, between the cab name and the
            ' closing dashes, so it only changes the header's width. The "=" reset and the entry
            ' layout work exactly as in the newest period.
            l_rireki.Text = "2010/12/06  ----- JboxV053.cab(非公開)----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索／蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・予約キャンセル時に予約冊数と取置冊数の扱いが一部正しくない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「蔵書検索」ボタンで検索した時に著者名の表示を正しくできない不具合を修正した(内部処理は正しく行われています)。" & vbCrLf

            ' A release block runs from its header to the line before the next header, and there
            ' is no end marker. A line inserted just above this header therefore joins JboxV053,
            ' not this release.
            l_rireki.Text = l_rireki.Text & "2010/11/24  ----- JboxV052.cab(非公開)----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「タイトルからさがす」でＫＳＮＯ、ＩＳＢＮ、蔵書番号の一致検索機能を含むようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   貸出返却" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出／返却時の貸出日数の計算を正しく修正した（修正前は１日短くなっていました。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取置きのメッセージが２回出る場合の不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：取置管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取置き本を管理する機能を追加しました。" & vbCrLf

            ' This header has a space before the closing dashes, while the two above it do not.
            ' Nothing in this class reads headers back, so spacing inside a header only changes
            ' how it lines up with its neighbours.
            l_rireki.Text = l_rireki.Text & "2010/11/15  ----- JboxV051.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＩＳＢＮが同一の本を引当する場合に選択できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：装備品印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一部のラベルが正しく印刷されない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＮＤＣの一括変更で版表示が変わってしまう不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索／蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・予約冊数と取置冊数の扱いが正しくない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索：賞状印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一覧で年組が表示しない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   ライブラリサーチ同期" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・同期時のデータ通信サイズに自動調整機能を付けた。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「システム管理：ライブラリサーチ同期」で同期時のデータ通信サイズを表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2010/11/01  ----- JboxV050.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：動作モード変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・練習モード時に練習集データベースを初期化/本番複製ができないように変更した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出返却画面" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出/返却時に音を設定できるようにした(B49から一部地域で対応していました)。" & vbCrLf
            ' This continuation starts with three half-width spaces and one full-width space. In a
            ' font that gives full-width characters double width, that matches the width of the
            ' indent plus the "・" bullet, so the text lines up under the bullet text above.
            l_rireki.Text = l_rireki.Text & "   　設定は「システム管理：設定ファイル更新」のその他の設定：音設定で設定します。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　この設定はパソコン毎に設定が保存できます。利用するパソコン毎に設定してください。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：情報ＢＯＸ４.５データ変換" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データ変換プログラムがインストールされていない時のメッセージを追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データ変換で「備考」を「備品番号」でなく「備考」に読み込む様に変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出返却シートで操作した場合の動作が正しくなうように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   予約処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・予約処理全体の見直しをした。この事により取置き本を修正して頂く必要があります。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「蔵書管理：予約管理」で予約を再登録できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出延長ができない場合があった不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書返却" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・延滞者に対するメッセージが出るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出返却時" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出／返却で成功／失敗の音の設定が出ない組み合わせの不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出／返却の音が反対になっているを不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書の状態が正しく表示されるように修正した。" & vbCrLf

            ' The period boundary falls here: this handler stops at JboxV049, and
            ' rb_2010_1_CheckedChanged starts at JboxV048. Moving a release to another period
            ' means moving its whole block into that handler. If it becomes the newest release
            ' there, it also takes over the "=" assignment.
            l_rireki.Text = l_rireki.Text & "2010/07/01  ----- JboxV049.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理全体" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・Windowsの漢字変換(IME2007）でヨミ仮名の処理が非常に遅い問題の修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　漢字変換の設定によっては漢字変換が遅い場合があります。" & vbCrLf
            ' This period's text ends without a trailing vbCrLf, unlike the other periods. Any
            ' line appended after this one needs a vbCrLf added here first, or the two lines run
            ' together.
            l_rireki.Text = l_rireki.Text & "   　【Office IME】より【Microsoft IME】でのご利用をお勧めします。"
        End If
    End Sub

    ''' <summary>
    ''' Covers JboxV040 through JboxV048. Unlike the other periods there are no empty lines in the
    ''' text between releases, so each header line directly follows the last bullet of the release
    ''' before it.
    ''' </summary>
    Private Sub rb_2010_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2010_1.CheckedChanged
        If rb_2010_1.Checked Then
            ' Releases in this handler are ordered by cab number, highest first. That is why the
            ' JboxV048 header comes before JboxV047, even though the date text in the JboxV047
            ' header is the later one.
            l_rireki.Text = "2010/06/12  ----- JboxV048.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理全体" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・Windows 7 で 読みがなが半分の長さになってしまう不具合に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/06/15  ----- JboxV047.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理全体" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・システムで表示する「蔵書名」を「書名(通称)」に統一した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　これに伴い「書名(通称)」が空欄の場合は「蔵書名」がコピーされます。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・自動バックアップの負荷を軽減した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/06/11  ----- JboxV046.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   印刷用ライブラリ変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ライブラリの不整合でエラーが発生して印刷できなくなる不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/06/10  ----- JboxV045.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者のスクロール時に１名分余分にするロールするのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   貸出返却時" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出／返却で成功／失敗の音を出せるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・不明なバーコードのデータ処理の見直しをした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   起動時／貸出返却時" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・複数のパソコンから同時に利用した時の通信エラーを改善した。" & vbCrLf
            ' The bracketed note is part of the header literal, like the "(非公開)" marker in the
            ' previous handler. Every release written in the source is shown, whatever its header
            ' says about how it was released.
            l_rireki.Text = l_rireki.Text & "2010/05/11  ----- JboxV044.cab(社内に向けテストリリース) ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書貸出・蔵書返却・蔵書予約" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・通信エラーの処理を改善した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/05/06  ----- JboxV043.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・新着本の貸し出し期間正しく計算するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当(データ修正)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・図書記号作成のメッセージを変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書テキスト取込" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・旧システムとの互換性のため蔵書番号の先頭文字が「/」でも取り込めるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：読者傾向一覧印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者が不明の履歴があった場合にエラーが出ないよう修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＮＤＣ分類「その他」の数字が正しく出るように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「クラス・月別」に説明を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：分類別統計印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・日付に矛盾があるデータが入っていた時の集計冊数不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・カード枠を非選択に出来るように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・日付の範囲選択を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：図書館マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・空欄で入力するとエラーになるのをデフォルトが入るように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：更新履歴" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ホームページを開くボタンを追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：【メニュー削除】ＣＤ等からのアップデート" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・アップデートは実行形式のプログラムを提供したのでＣＤ等からのアップデート機能を削除しました。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ファイル読込時のエラー改善" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「装備処理：蔵書テキスト取込」でのファイル読込失敗時にエラーメッセージを出すようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「蔵書管理：蔵書点検」でのファイル読込失敗時にエラーメッセージを出すようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/03/11  ----- JboxV042.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ログイン処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・キーボード入力でのログインで入力できない場合の不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書貸出履歴のチェックをスキップできるように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "     ただし、スキップすると貸出履歴に不整合があった場合に件数などに差異が出ます。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・備品区分を入力時にデフォルトを設定できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   起動時バージョンアップ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一部の環境でエラーが出る不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/03/08  ----- JboxV041.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：読者傾向一覧印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・削除本の処理の不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2010/02/27  ----- JboxV040.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   Microsoft SQL Server 2008 Express 対応" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・従来との互換性の問題でサーバー一覧は機能を停止しています。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：賞状印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷した賞状で冊数の位置がずれているのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・タイトルと見出しの取り扱いを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：読者傾向一覧印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者関連の集計で年組が正しく処理されない場合があったものを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・カウント方法で「貸出時の学年組」と「現在の学年組」を選べるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷ページの改ページを見直しした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書バーコード関連" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・チェックデジット「りいぶる」の処理を見直しした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   貸出返却画面" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者の名前が長い場合に末尾が切れる不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出時の利用者検索で「空白」文字の処理を改善した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出時にレスポンスが悪い場合に先行してバーコードを当ててしまうケースに対する改修を行った。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・所蔵情報編集の画面で図書記号/著者記号を常時編集可能にした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・手入力した場合に検索対象に含まれない場合がある不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・基本書誌でページ数を変更した場合に読者傾向などで使う内部データも変更するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書テキスト取込" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「'」の処理を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・読込時の著者区切りに「;」を指定できるようにした。（その他のオプションで設定します）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・デーや読込時に登録番号を表示するように変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・不明本の取り扱いを指定できるように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書点検" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書点検リスト表示をクリアできるように修正した。内部での点検結果は残っています。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・チェックデジット付きの点検ファイル読込正しく処理されない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書点検リストの出力順に蔵書番号を入れるとエラーが出る不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：読書記録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・リスト表示順を指定できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷時に「年組番」を印刷できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：グループ設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・設定値が９９を超えると表示が乱れたのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：情報ＢＯＸＶ５Ｒ１データ変換" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データ変換の対象に「利用者グループ貸出設定」を加えた。" & vbCrLf
            ' The final line keeps its vbCrLf, and the blank source line after it adds nothing.
            ' When this period is shown, its text ends with exactly one line break.
            l_rireki.Text = l_rireki.Text & "   ・データ変換時のメディア区分の不整合データ処理機能をアップさせた。" & vbCrLf

        End If
    End Sub

    ''' <summary>
    ''' This is the longest period, covering the releases from JboxV031 on 2009/07/16 up to JboxV039
    ''' on 2009/10/28. TextBox.MaxLength only limits what the user types, so text of this length
    ''' assigned through Text is shown in full; the box is ReadOnly in any case.
    ''' </summary>
    Private Sub rb_2009_7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2009_7.CheckedChanged
        If rb_2009_7.Checked Then
            ' Each following statement reads the whole current Text, adds one line and writes the
            ' longer string back. By the end of the handler, l_rireki holds the concatenation of
            ' every literal in statement order, starting from this header.
            l_rireki.Text = "2009/10/28  ----- JboxV039.cab ----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   起動処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・起動時にデータベースへの接続が不安定な時に「データベース初期化」の確認メッセージが出て" & vbCrLf
            l_rireki.Text = l_rireki.Text & "     初期化するときに間違えて「はい」を選択して初期化するケースが多いので初期化機能を削除した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "      また、このときにデータベースの初期化にも失敗してデータが破損するケースがありました。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   ログイン処理（リストア不具合対応）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・古いバックアップデータでリストアできない不具合の修正をした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・登録されている最大蔵書番号を表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/09/23  ----- JboxV038.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ログイン処理（カラーテーブル）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・カラーテーブルが正しく無い場合に自動修正するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   ログイン" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・パスワード⑫でログインが正常に出来ない不具合に対応した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出返却画面" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「システム管理：操作権限マスタ」貸出返却画面で上部の画像が選択できるようになった。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「システム管理：操作権限マスタ」貸出・返却　設定で表示返却履歴を制限できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：ＫＳＮＯキーワード再引当" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・キーワードが無い蔵書があった場合にそこから先に進まない不具合に対応した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データ変換をした時に色が正しく変換されなかった場合にデフォルトの色を設定するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書一括変更で、検索条件を指定しない時「設定」ボタンを押せなくした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書一括変更で、変更条件を指定しない時「変更実行」ボタンを押せなくした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：延滞催促処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・リスト表示で「年・クラス」を指定したとき貸出時でなく現在の「年・クラス」で処理するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・リスト表示で「年組番の順に表示」で番が無い時に利用者名の順番に並ぶようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書貸出履歴／除籍処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索項目設定で、検索条件を指定しない時「設定」ボタンを押せなくした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・選択リスト表示画面で「除籍機能」を使えるようにした。複数の蔵書を一括で除籍が出来るようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・選択リスト表示画面で「返却日」を正しく表示するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書の貸出履歴を新しい順（貸出日／利用者番号）に並ぶようにした。２０件を超える場合も表示できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録 " & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・最大利用者番号を表示するようにした。学年を指定すれば学年内の最大利用者番号も表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：操作権限マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・使われていない選択項目を削除した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/08/04  ----- JboxV037.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：データバックアップ／データリストア" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・JboxV036.cabで作ったナックアップデータがデータリストア出来ない問題を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2009/08/03  ----- JboxV036.cab ----" & vbCrLf
            ' JboxV036 opens with three notes that use the three-space heading indent but have no
            ' heading or bullet of their own. On screen they read like headings, and the first
            ' real heading of the release comes after them.
            l_rireki.Text = l_rireki.Text & "   一部のクライアントでＤＮＳの内部エラーが発生する不具合に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ログイン時に「マスタ登録：場所設定」で「同一名の場所」がある場合の不具合に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ログイン時にデータベースとのバージョンチェック機能を追加した、問題がある場合はメッセージが出ます。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出返却：貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・延滞者の先出しを「貸出」「貸出禁止」を設定できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "     設定は「システム管理：操作権限マスタ」の貸出・返却設定「延滞者読み取り時の貸出を禁止する」で行ってください。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・所蔵情報で「内税」の項目があったが、現時点で使用していない項目のため表示を消した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書テキスト取込" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・読み込みデータの表示で「個人件名標目」「個人件名標目ヨミ」の項目の表示が違う項目を表示していたのを修正した。" & vbCrLf

            ' This bullet follows a blank source line, but it still belongs to the 装備処理：蔵書テキスト取込
            ' heading above. On screen it comes directly after that heading's first bullet.
            l_rireki.Text = l_rireki.Text & "   ・読み込みデータの予備（１）にデータがある場合に備考に読み込む事が出来るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：財源マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・無効の財源を削除できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：背ラベルパターン設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・背ラベルの「３段目要素１」が正しく処理されないのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・範囲検索で「日付の終わり指定」が１日ずれていたのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：貸出返却一覧" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出返却履歴の表示に「貸出処理」に日付が正しく表示されるようにしたした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出・返却処理情報帳票の印刷位置を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出・返却処理情報帳票で貸出日が入った帳票を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：進級処理（テキスト取込）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・出席番号が無いとエラーが出る不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：データバックアップ／データリストア" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・バックアップファイルにデータベースのバージョンを書き込むようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/07/27  ----- JboxV035.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・入力設定欄の「寄贈者を受継ぐ」と「受入先を受継ぐ」の表示が逆になっていた。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・入力設定欄の「寄贈者選択サブウインドウ」が最大１０件でスクロールが出来なくなっていた不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷用紙に「キハラ６０６９０－６」を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・紛失台帳が印刷できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：寄贈者マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・寄贈者名称の制限が４０字となっていたが２０字が正しかった。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：ＮＤＣ大分類設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書数のカウントで「不明」「書誌なし」の冊数が０になっていたのを正しく表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：操作権限マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・操作権限で「新規追加」時の不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2009/07/21  ----- JboxV034.cab ----" & vbCrLf
            ' Like JboxV036, JboxV034 lists its notes at heading indent with no heading and no
            ' bullets. Each literal is still a separate line ending in vbCrLf.
            l_rireki.Text = l_rireki.Text & "   クライアント版でサーバーの選択が出来なくなる不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   環境により自動アップデートが動作しなくなる不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ランチャに「アップデータが動作しなくなる不具合を修正した。" & vbCrLf
            ' A release that was not handed out still gets a header and a one-line note here. The
            ' next handler records such gaps in the header of the following release instead. Both
            ' styles are only text, so either can be used for a future gap.
            l_rireki.Text = l_rireki.Text & "2009/07/18  ----- JboxV033.cab (リリース非配布)----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   社内むけテストリリースのため欠番。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "2009/07/16  ----- JboxV032.cab ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   メニュ処理で自動ログイン時にメニューが全く表示されなくなる不具合を修正した。" & vbCrLf
            ' JboxV032 and JboxV031 carry the same date text, and the higher cab number is listed
            ' first, the ordering every period follows. The words after the cab name belong to the
            ' header literal; a header can carry any note there as long as it stays one line
            ' ending in vbCrLf.
            l_rireki.Text = l_rireki.Text & "2009/07/16  ----- JboxV031.cab リリース 練習モードが追加されました ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：動作モード変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「練習」「講習」「デモ」などに使う「練習モード」を設定できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：データバックアップ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「練習モード」に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：データリストア" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「練習モード」に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：ライブラリサーチ同期" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「練習モード」では動作しないように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ランチャー（常駐の情報ＢＯＸ起動管理プログラム）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・最新バージョンをチェックするボタンを追加した。インターネットに接続できない場合はダウンロードできませんのでご注意ください。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・最新バージョンがダウンロードされている場合に最新バージョンの文字色が変化するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書一括変更に「著者記号再計算」「図書記号再計算」を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   貸出・返却：貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・長期延滞日数を貸出日基準から返却予定日基準に変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   貸出・返却：返却" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・返却リストの表示を「システム管理：操作権限マスタ」の操作権限者選択後の「貸出・返却 設定」のタブ内で" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　「履歴表示／最終返却者以外も表示／履歴を一週間表示」を選択できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「返却貸出シート」で完了を読み込ませた時に必ず返却リストを消すようにした。利用者が決まると過去も表示する機能は同じままです。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：インターネット設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・通信テストの項目を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＩＳＢＮの削除が出来るように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＮＤＣ変換設定の表示で「ＮＤＣから作成する」の表示が逆になっているのを正しくした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書の出版年の表示を消した（システム内部処理作業用のため）。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    ・基本書誌の出版年の入力方法を変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・寄贈者と受入先のコードの取り扱いを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・バラ印刷の「開始蔵書番号」でチェックデジット付の入力に対応した。これで、蔵書バーコードを直接読み取り出来ます。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：装備品印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「蔵書番号入力」でチェックデジット付の入力に対応した。これで、蔵書バーコードを直接読み取り出来ます。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・用紙の選択を「印刷」「余白記憶」ボタンで記憶できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・背ラベル印刷の時、マーク付でない物が印刷できない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・著者名に不要な「，」や「【】」が印刷される不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書検索結果の「貸出中本」で貸出者が正しく表示されない場合があるのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書検索：くわしい検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索の「前方一致」「AND合成」のが正しく動作するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理：情報ＢＯＸＶ４.５データ変換" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸＶ４.５のmdbファイル変換時に「貸出返却履歴」変換しない指定が出来るようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   書誌／蔵書修正" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・メディア区分単独の変更ができないのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・弊社他システムの蔵書バーコード（類似）印刷機能を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷の関係で利用者名の最大を２０文字にした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者をシートで管理し易くするため「シート」印刷を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者取込（一括）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・備考欄の取り扱いがある場合に登録できないのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者重複チェックボックスの操作関係を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・読込項目の変更時にエラーチェックを即時行うようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・読込項目の重複チェックを付けた。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・学年設定で無効になっている学年をエラーにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・エラーが有るデータの登録を禁止した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   マスタ登録：背ラベルパターン設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・司書ツール／本屋ツール互換の背ラベルを印刷できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   マスタ登録：メディア設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸ旧バージョンからの移行に対応するために「１：図書」以外の名称を変更できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸ旧バージョンからの移行時にデータ変換でメディア設定に問題があった場合に強制的に「１：図書」に変換するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＭＡＲＣ検索［Ｆ９］で検索結果の「著者名」の表示がずれるのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書テキスト取込" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一般公開していない機能です。（履歴データの取込時の利用者在籍チェックをしない指定が追加された）" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            ' When this period is shown, its text ends here. Choosing another period replaces all
            ' of it, because each of the other handlers begins with an "=" assignment, not an
            ' append.
            l_rireki.Text = l_rireki.Text & "   ・一部のファイル出力でエラーが発生する不具合を修正。" & vbCrLf

        End If
    End Sub

    ''' <summary>
    ''' Covers the releases from JboxV022 on 2009/01/16 up to JboxV030 on 2009/04/21. Missing cab
    ''' numbers are noted inside the header text itself, for example "(JboxV024は欠番)", rather than as
    ''' separate entries.
    ''' </summary>
    Private Sub rb_2009_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2009_1.CheckedChanged
        If rb_2009_1.Checked Then
            ' JboxV030 and JboxV029 share the same date text, so, as elsewhere, the higher cab
            ' number comes first. The word "リリース" after the cab name is part of this period's
            ' header style and has no effect beyond display.
            l_rireki.Text = "2009/04/21  ----- JboxV030.cab リリース ----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者の検索の修正（マニュアルと空白の扱いが違うのを修正した）で発生した新しい利用者が登録できないのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/04/21  ----- JboxV029.cab リリース ----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：進級処理(テキスト取込)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・テキストデータによる進級処理でマニュアルと空白の扱いが違うのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：ＮＤＣ大分類設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データ変換でＮＤＣ大分類が変更になった時に基本の分類が名称空欄で登録されるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：カレンダー設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・特別期間の名称が変更できないのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：請求記号パターン設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：背ラベルパターン設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：貸出表彰メッセージ設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・パターンの登録が一つも無い時に自動取得できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/03/26  ----- JboxV028.cab リリース ----" & vbCrLf

            ' The same bullet text appears under three headings in a row. Each is its own literal
            ' and nothing shares the string, so a change in wording has to be made in each place.
            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書点検" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷時にページを印刷するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：延滞催促処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷時にページを印刷するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：貸出返却一覧" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・印刷時にページを印刷するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・項目で前の値が編集できない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索項目指定の画面で項目を切り替えても前の値が残るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書貸出履歴／除籍処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・項目で前の値が編集できない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索項目指定の画面で項目を切り替えても前の値が残るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者バーコード印刷で「年・組・番号」な無い時に上につめて印刷できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/03/11  ----- JboxV027.cab リリース ----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・司書ツールの引当用ＤＢ（access）を使って引当が出来るようになった。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　当面はデータのＤＢの更新が出来ないので司書ツールを持っている人に限られます。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   　ご利用には「司書ツール」の正式ライセンスが必要です。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索できない項目があったのを不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索で選択できない蔵書があったのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：受入先設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・受入先の指定がない蔵書があった場合の不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：寄贈者設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・寄贈者の指定がない蔵書があった場合の不具合を修正した。" & vbCrLf

            ' JboxV026 is the longest release in this period, and its headings, bullets and
            ' continuation lines all follow the standard three-space layout. It shows how a large
            ' release is laid out under several headings.
            l_rireki.Text = l_rireki.Text & "2009/03/05  ----- JboxV026.cab リリース ----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   全体共通" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ヘルプシステムの機能の搭載を開始しました。現在は一部しかありませんが順次追加の予定です。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイルに現在の利用者を出力する機能の不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：貸出返却一覧" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「年組番」が出力されないのを出力されるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・著者が無い時にエラーが発生する不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：装備品印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・空欄の背ラベルを印刷できる機能を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書点検" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・点検リストの表示を点検期間中の物だけに修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・点検期間をシステムに保存できるようにした、保存期間は次回に自動的に読み込みます。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書貸出履歴／除籍処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・キーワードで検索できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・キーワードで検索できない不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＫＳＮＯで検索できない不具合を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：各種統計印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者の「グループ設定」が「集計しない」に設定されている人を除外して処理するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「学内順位」「組内順位」が正しく処理されるように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：操作権限マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「貸出・返却　設定」で未仕様の項目を削除した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン中の操作権限を修正した場合に自動的にログアウトするようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：データリストア" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・実行前に確認番号を入力するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイル名の表示エリアを広くした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・読み込み処理の手順を見直し、速度を向上させた。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：バックアップ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイル名の表示エリアを広くした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "2009/02/22  ----- JboxV025.cab リリース (JboxV024は欠番)----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：背ラベルパターン設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ラベルのマーク付印刷でＮＤＣ先頭文字を印刷する時に残り文字のみ印刷できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・装備処理から呼び出された時に「標準に設定」ボタンでも戻るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システムにログイン時の処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・データの確認で矛盾が発見された時の処理を改善した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：更新履歴" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・標準を新しい順にした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：読書記録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者の読書履歴を印刷する機能を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者の読書履歴を簡易ファイル出力する機能を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・詳細表示の不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一部の蔵書で著者名が出力されない不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書から複本登録を行った時に一部のデータが複製されない不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・余白が記憶できない不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：排架場所設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・画像の表示がすぐに反映されない不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書点検" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書番号に全角文字を入れるとエラーが発生する不具合を修正。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書点検で不明本にした場合に「不明日」が入らない不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者登録" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイルに現在の利用者を出力できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者取込(一括)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者グループのデフォルトを「子供」にした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイルデータの先頭文字が「#」のときにコメント行として処理するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイルデータの先頭行が「#」で始まる時にファイルコメントとして処理するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ファイルデータの区切りが「,」以外に「タブ」も可能にした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「削除」「復帰」ボタンの造作を見直した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：進級処理(テキスト取込)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・テキストデータによる進級処理を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・進級処理（バーコード読取）で作った保存ファイルを読み込み出来るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：進級処理(バーコード読取)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・バーコードによる進級処理を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：進級処理の確認" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・進級処理の確認を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：ＣＤ等からのアップデート" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸＶ５Ｒ２のアップデートがＣＤ等から出来るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：情報ＢＯＸＶ５Ｒ１データ変換" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸＶ５Ｒ１のバックアップファイルを読み込み出来るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：情報ＢＯＸＶ４.５データ変換" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・情報ＢＯＸＶ４.５のmdbファイルを読み込み出来るようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システムに起動時の処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・システム起動時のデータベース接続で１０回までのリトライ機能を付けた。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書検索の時「不明本」（本の存在が不明）が閲覧不可と凡例が出ていたのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出・返却：貸出" & vbCrLf
            ' Ending a line with vbCrLf & vbCrLf leaves one empty line before the next release
            ' header; the same is done at the 2009/01/22 entry below. Empty lines in the source
            ' add nothing to the text, so the other releases in this period follow each other with
            ' no gap on screen.
            l_rireki.Text = l_rireki.Text & "   ・予約本の扱いを見直しした。" & vbCrLf & vbCrLf


            l_rireki.Text = l_rireki.Text & "2009/01/22  ----- JboxV023.cab リリース ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   利用者管理：利用者バーコード印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者カードのＡ４用紙印刷が８枚なのを１０枚に修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：ＫＳＮＯキーワード再引当" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＫＳＮＯがＮＮで始まる書誌のキーワードをダウンロードできるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：更新履歴" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・更新履歴を半年毎の分割表示にした。" & vbCrLf & vbCrLf


            l_rireki.Text = l_rireki.Text & "2009/01/16  ----- JboxV022.cab リリース (JboxV021は欠番)----" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出・返却 等" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書番号／利用者番号で全角を入れた場合のエラーを回避した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：貸出返却一覧" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出中一覧で全期間表示を指定した時の空欄データ表示を表示する不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出返却一覧で処理日時が００：００になる場合があるのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   ログイン処理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン時にデータベースの構造更新で新着情報の処理を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン時にデータベースの構造更新で蔵書数チェックの処理を追加した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン時にデータベースの構造更新が必要な時に進行を表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索対象にならない本がでないように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索：検索結果表示" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・結果表示で新着順が機能するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・結果表示で禁帯出表示を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索：予約" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者のチェックサム付に対応。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・その他の条件で範囲検索が正しく処理できないのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・その他の条件で「紛失」が正しく表示できないのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：台帳印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・TABキーの移動順を修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：分類別統計印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・集計値を正しく計算するように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出・返却：貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・新着貸出数，メディア別新着貸出数が正しく動作するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・禁帯出貸出数，メディア別禁帯出貸出数が正しく動作するように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・表彰メッセージが正しく動作するように修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   利用者管理：グループ設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者グループ毎に表彰メッセージのポップアップの表示有無を設定できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：貸出表彰メッセージ設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・表彰メッセージのカウント期間で年間の開始月を設定できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・表彰メッセージのカウント期間で日付指定で設定できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書一括取込" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・著者名／著者名ヨミに「'」があった場合のエラーに対応した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：装備印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ラベル変更ボタンを有効にした。マークなし背ラベルのカラーを正しく印刷するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＮＤＣ分類が無い物の背ラベルカラーを「不明カラー」をとしてく印刷するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：財源設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・有効無効の処理を修正した、コード選択が上手くできない場所があったのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   マスタ登録：破棄事由設定" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書数・参照数(無効データ蔵書)の表示冊数を正しく表示するようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   装備処理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ＮＤＣの桁数が正しく処理できるようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・蔵書引当時に前の著者が残っている場合があるの正しく処理できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：設定ファイル更新更新" & vbCrLf
            ' The period ends after this bullet with a single vbCrLf. Unlike the two entries above
            ' that end in a double vbCrLf, no empty line is left at the end of the text.
            l_rireki.Text = l_rireki.Text & "   ・自動ログイン時に開始メニューが「蔵書検索」「貸出・返却」「装備処理」「蔵書管理」から選べるようにした。" & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Oldest period offered by the panel. Its releases run newest first, down to JboxV017 on
    ''' 2008/10/10, and the blank lines between releases here come from explicit vbCrLf appends.
    ''' </summary>
    Private Sub rb_2008_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_2008.CheckedChanged
        If rb_2008.Checked Then
            ' The two blank source lines after this header add nothing, so the first heading
            ' appears directly under the header.
            l_rireki.Text = "2008/12/05  ----- JboxV020.cab リリース ----" & vbCrLf


            l_rireki.Text = l_rireki.Text & "   蔵書管理：読者傾向一覧印刷" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・月別貸出集計表の値が正しく表示されるように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・月別貸出集計表で組毎も合計が表示されるように修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書引当・更新" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一覧表示リストで場所の表示方法を変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・一覧表示リストで場所の表示方法を変更した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・予約リストのスクロールの不具合を修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取置き本の処理を修正した。" & vbCrLf


            ' This heading still belongs to JboxV020. No header line comes before it, and the
            ' empty source lines above produce no gap on screen, so it reads as one more heading
            ' in that release.
            l_rireki.Text = l_rireki.Text & "   貸出・返却" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・特別期間が設定されていない時にも間違えて表示するのを修正した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・貸出禁止日に対応した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・利用者バーコードにチェックサム付の時に貸出チェックが機能しないのを修正した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書検索：検索結果表示" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索結果の蔵書の「貸出中者」ほ表示が【システム管理：操作権限マスタ：検索設定】で指定できるようにした。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   システム管理：操作権限マスタ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン中の操作権限を削除できないようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ログイン中の操作権限を修正した時に「メニュー反映のメッセージ」を表示するようにした。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・「ポップアップ」の設定で「0.0」に設定で「ポップアップを表示しない」仕様に変更した。" & vbCrLf & vbCrLf

            ' The empty line above this header comes from the double vbCrLf at the end of the
            ' previous statement. The JboxV018 and JboxV017 headers below get theirs from separate
            ' bare vbCrLf appends instead. Both forms give the same single empty line.
            l_rireki.Text = l_rireki.Text & "2008/10/20  ----- JboxV019.cab リリース ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   システム管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・更新履歴を追加した。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   貸出・返却：貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・予約のキャンセルを行った場合に上手く動作しない。その他、各所で同じ様に動作。" & vbCrLf
            ' This continuation mixes half-width and full-width spaces before its text. That only
            ' changes how far right it sits, because nothing trims or parses these strings.
            l_rireki.Text = l_rireki.Text & "     　　＜＜無効の予約データの処理がおかしかったのを修正＞＞" & vbCrLf

            ' This heading repeats the one two entries above, in the same release. Headings are
            ' plain lines, not groups, so a repeated heading simply shows twice. Merging them
            ' would mean moving the bullets under a single heading.
            l_rireki.Text = l_rireki.Text & "   貸出・返却：貸出" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・ポップアップで「予約処理で中止しますか？」に「はい」を押すと貸出されてしまうのを修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：予約管理" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・取り置き本の不具合を修正。" & vbCrLf

            l_rireki.Text = l_rireki.Text & "   蔵書管理：蔵書一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・検索絞込みの対象から不要（機能していなかった）「除籍フラグ」を削除した。" & vbCrLf
            l_rireki.Text = l_rireki.Text & "   ・変更実行で「除籍事由コード」に「除籍解除」を追加した" & vbCrLf

            ' An extra bare vbCrLf after a line that already ends in vbCrLf produces one empty
            ' line, separating this release from the next; the same is done after the JboxV018
            ' block.
            l_rireki.Text = l_rireki.Text & vbCrLf
            l_rireki.Text = l_rireki.Text & "2008/10/15  ----- JboxV018.cab リリース ----" & vbCrLf
            ' From here to the end of the handler, headings and bullets are indented by four
            ' spaces instead of three, so they sit one column further right than the rest of the
            ' panel. Entries copied from these lines carry that indent.
            l_rireki.Text = l_rireki.Text & "    利用者管理・利用者一括変更" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    ・検索で「利用者ヨミ」が機能していないのを修正。 (JboxV5R2_Sys500 5.2.1.5)" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    その他" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    ・貸出履歴の同期機能を実装、デフォルトで同期Ｏｎになる" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    起動ランチャ" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    ・バージョンアップのチェックをランチャ起動後１分とした。その後１５分毎にチェック" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    ・貸出履歴の同期をランチャ起動後１分に設定。（JboxLunch.exe 5.2.1.5 , ZenviVex.exe 5.2.1.10）" & vbCrLf
            l_rireki.Text = l_rireki.Text & vbCrLf

            ' JboxV017 is the oldest release that any handler in this class shows, and its block
            ' is the last text added for this period.
            l_rireki.Text = l_rireki.Text & "2008/10/10  ----- JboxV017.cab リリース ----" & vbCrLf
            l_rireki.Text = l_rireki.Text & "    蔵書管理・各種統計印刷" & vbCrLf
            ' The period ends with a single vbCrLf after this bullet. The blank source line before
            ' End If adds nothing.
            l_rireki.Text = l_rireki.Text & "    ・書誌別印刷で「受入期間」がチェックボックスに関係なく有効なのを修正した。" & vbCrLf

        End If
    End Sub

    ''' <summary>
    ''' The Sys712Menu08 image label works as the close button. Disposing a control removes it from
    ''' its parent's Controls collection, so the panel disappears from whatever form hosts it. The
    ''' Dispose override in the designer file then releases components. Nothing on this control
    ''' should be touched after this call, including from code placed after it in this handler.
    ''' </summary>
    Private Sub Sys712Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys712Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the first support page. The address is a fixed literal, and each click starts a new
    ''' shell request, so repeated clicks can open the page more than once.
    ''' </summary>
    Private Sub bt_IE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_IE1.Click

        ' Process.Start with only a URL goes through the shell, which opens the user's default
        ' browser, not necessarily Internet Explorer as the button caption and Label2 say. Label2
        ' shows this same address for typing in by hand, so the two strings have to be changed
        ' together. Exceptions from Process.Start, for example when no program is registered for
        ' http, are not caught here and propagate out of the Click handler.
        System.Diagnostics.Process.Start("http://support.example/jboxsupport/JboxV5/DownloadR2/")

    End Sub

    ''' <summary>
    ''' Opens the second support page, a page in the same folder that bt_IE1_Click opens. Apart from
    ''' the address, it works the same way as that handler.
    ''' </summary>
    Private Sub bt_IE2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_IE2.Click
        ' Label3 shows this same address for manual use, and Label4 below it applies to both
        ' buttons, so any change to the address has to be made there too. Failures from
        ' Process.Start are not caught here either.
        System.Diagnostics.Process.Start("http://support.example/jboxsupport/JboxV5/DownloadR2/JboxV5R2Upd.html")

    End Sub


    ''' <summary>
    ''' Sets the first period shown. It depends on the CheckedChanged handlers being wired and the
    ''' controls existing, so it can only run after InitializeComponent, as the constructor does.
    ''' </summary>
    Private Sub init2()
        ' This selects the newest half-year when the panel opens. When a button for a newer period
        ' is added to Panel1, this line has to name that button, otherwise the panel opens on an
        ' older period. Setting Checked to True on a button that is already checked raises no
        ' CheckedChanged, so a second call does not rebuild the text.
        rb_2011_1.Checked = True

    End Sub


    ''' <summary>
    ''' This class declares its own constructor, so the designer does not supply one, and
    ''' InitializeComponent has to be called here by hand. Without that call every control field
    ''' stays Nothing, and the first access in init2 throws a NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' init2 has to run after InitializeComponent. That call creates the radio buttons, and
        ' assigning each WithEvents field hooks up its Handles clause. So checking rb_2011_1
        ' inside init2 already raises rb_2011_1_CheckedChanged, and the designer placeholder
        ' "更新履歴" in l_rireki is replaced by the newest period's notes before the panel is first
        ' shown.
        Call init2()
    End Sub

End Class
