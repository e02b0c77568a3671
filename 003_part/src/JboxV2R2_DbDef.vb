' Holds the SQL Server schema for the lending, return, reservation, catalogue, master and work
' tables as one public string array, with one line of DDL per element. Each table is a CREATE
' TABLE block followed by an ALTER TABLE that adds its primary key, and a few tables also get
' CREATE INDEX lines. Statements are separated by one or more empty elements, and the array ends
' with an END element followed by one last empty string. Many elements end in a -- comment, so
' text joined from them needs a line break after each element, or the comment would swallow
' whatever follows.
Option Strict Off
Option Explicit On

''' <summary>
''' Most tables repeat one column pattern. DATETIME fields default to 1799/01/01, which the column
''' notes treat as no input when the date is before 1900/01/01. The instime and updtime columns
''' default to getDate(), and syncflg defaults to 1, meaning the row still needs syncing, while 0
''' means it is synced. Lines that start with -- inside a CREATE TABLE block are SQL comments, so no
''' column is created for them. The lending, return and reservation tables use the library code plus
''' a running number as their key, so the same number can appear once for each library.
''' </summary>
Module JboxV2R2_DbDef

#Region "DB管理関連"

    'DB情報（SQLServer）
    Public TblSqlDef() As String = { _
        "CREATE TABLE d01_lend(", _
        "    d01_m13_code        VARCHAR(12)     NOT NULL DEFAULT '',            -- 図書館コード ", _
        "    d01_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効", _
        "    d01_code            BIGINT          NOT NULL DEFAULT 0 ,            -- 貸出番号     １から連番", _
        "    d01_m22_code        VARCHAR(10)     NOT NULL DEFAULT '',            -- 利用者コード 5-10桁　※日次集計にて履歴保持期間を経過した場合は''される,99以下:集計しない", _
        "    d01_m22_code_old    VARCHAR(10)     NOT NULL DEFAULT '',            -- 隠し旧利用者コード", _
        "    d01_m30_code        VARCHAR(20)     NOT NULL DEFAULT '',            -- 蔵書コード   5-13桁", _
        "    d01_m23_code        VARCHAR(20)     NOT NULL DEFAULT '',            -- ＫＳＮＯ", _
        "    d01_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    d01_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    d01_m30_stopflg     SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯出フラグ      0:通常、1:禁帯出", _
        "    d01_NDC1            VARCHAR(4)      NOT NULL DEFAULT ' ',           -- 分類用ＮＤＣ第一文字", _
        "    d01_m05_code        SMALLINT        NOT NULL DEFAULT 0,             -- 場所コード", _
        "    d01_lenddaytime     DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 貸出日時刻付 1900/01/01以前なら入力なし", _
        "    d01_lendday         DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 貸出日       1900/01/01以前なら入力なし", _
        "    d01_planday         DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却予定日   1900/01/01以前なら入力なし", _
        "    d01_delayday        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 長期延滞日   1900/01/01以前なら入力なし", _
        "    d01_lendflg         SMALLINT        NOT NULL DEFAULT 0,             -- 貸出フラグ   0:貸出、1:一時貸出", _
        "    d01_newbook         SMALLINT        NOT NULL DEFAULT 0,             -- 新着本フラグ 0:通常、1:新着", _
        "    d01_d03_code        BIGINT          NOT NULL DEFAULT -1 ,           -- 予約番号     この列が「-1」または「NULL」の場合、予約なしで直接貸出された", _
        "    d01_d02_code        BIGINT          NOT NULL DEFAULT -1 ,           -- 返却番号     この列が「-1」または「NULL」の場合、未返却　「0」の場合は延長", _
        "    d01_d02_code_old    BIGINT          NOT NULL DEFAULT -2 ,           -- 記録を戻すときの前の返却番号 -2 の時は前履歴なし", _
        "    d01_extension       SMALLINT        NOT NULL DEFAULT 0 ,            -- 延長回数     ", _
        "    d01_m14_code        SMALLINT        NOT NULL DEFAULT 1,             -- 利用者権限コード", _
        "    d01_m01_code        SMALLINT        NOT NULL DEFAULT 0 ,            -- 学年コード   ", _
        "    d01_m02_code        SMALLINT        NOT NULL DEFAULT 0 ,            -- クラスコード ", _
        "    d01_sex             SMALLINT        NOT NULL DEFAULT 0,             -- 性別         0:未指定、1:男、2:女", _
        "    d01_sumflg          SMALLINT        NOT NULL DEFAULT 0,             -- 貸出集計フラグ   0:貸出数の累積を行なう、1:累積をしない", _
        "    d01_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    d01_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    d01_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE d01_lend ADD CONSTRAINT I_d01_lend_P PRIMARY KEY ( d01_m13_code , d01_code )", _
        "", _
        "CREATE TABLE d02_return(", _
        "    d02_m13_code        VARCHAR(12)     NOT NULL DEFAULT '',            -- 図書館コード ", _
        "    d02_code            BIGINT          NOT NULL DEFAULT 0 ,            -- 返却番号     １から連番", _
        "    d02_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効", _
        "    d02_m22_code        VARCHAR(10)     NOT NULL DEFAULT '',            -- 利用者コード 5-10桁　※日次集計にて履歴保持期間を経過した場合は''される,99以下:集計しない", _
        "    d02_m22_code_old    VARCHAR(10)     NOT NULL DEFAULT '',            -- 隠し旧利用者コード", _
        "    d02_m30_code        VARCHAR(13)     NOT NULL DEFAULT '',            -- 蔵書コード   5-13桁", _
        "    d02_m23_code        VARCHAR(20)     NOT NULL DEFAULT '',            -- ＫＳＮＯ", _
        "    d02_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    d02_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    d02_m05_code        SMALLINT        NOT NULL DEFAULT 0,             -- 場所コード", _
        "    d02_m05_code_mv     SMALLINT        NOT NULL DEFAULT 0,             -- 場所移動中フラグ　0:移動完了　1:移動中", _
        "   -- d02_returndaytime   DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却日時刻付 1900/01/01以前なら入力なし", _
        "    d02_returnday       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却日       1900/01/01以前なら入力なし", _
        "    d02_lendflg         SMALLINT        NOT NULL DEFAULT 0,             -- 貸出フラグ   0:貸出、1:一時貸出", _
        "    d02_d01_code        BIGINT          NOT NULL DEFAULT 0 ,            -- 貸出番号", _
        "    d02_d01_lendday     DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 貸出日       1900/01/01以前なら入力なし", _
        "    d02_d03_assign      SMALLINT        NOT NULL DEFAULT 0 ,            -- 予約充当フラグ  0:予約充当無し　1:予約充当", _
        "   -- d02_d03_code        BIGINT          NOT NULL DEFAULT 0 ,            -- 予約番号", _
        "    d02_m01_code        SMALLINT        NOT NULL DEFAULT 0 ,            -- 学年コード   ", _
        "    d02_m02_code        SMALLINT        NOT NULL DEFAULT 0 ,            -- クラスコード ", _
        "    d02_sex             SMALLINT        NOT NULL DEFAULT 0,             -- 性別         0:未指定、1:男、2:女", _
        "    d02_returnflg       SMALLINT        NOT NULL DEFAULT 1 ,            -- 返却フラグ   1:通常返却、2:強制返却、5:不明返却、3:紛失返却、4:無断返却(リストが見れるように)", _
        "    d02_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    d02_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    d02_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE d02_return ADD CONSTRAINT I_d02_return_P PRIMARY KEY ( d02_m13_code , d02_code )", _
        "", _
        "CREATE TABLE d03_reserve(", _
        "    d03_m13_code        VARCHAR(12)     NOT NULL DEFAULT '',            -- 図書館コード ", _
        "    d03_code            BIGINT          NOT NULL DEFAULT 0 ,            -- 予約番号     １から連番", _
        "    d03_valid           SMALLINT        NOT NULL DEFAULT 0 ,            -- 有効フラグ　0:有効　1:無効", _
        "    d03_m22_code        VARCHAR(10)     NOT NULL DEFAULT '',            -- 利用者コード 5-10桁　※日次集計にて履歴保持期間を経過した場合は''される,99以下:集計しない", _
        "    d03_m22_code_old    VARCHAR(10)     NOT NULL DEFAULT '',            -- 隠し旧利用者コード", _
        "    d03_m23_code        VARCHAR(40)     NOT NULL DEFAULT '',            -- ＫＳＮＯ", _
        "    d03_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    d03_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    d03_m05_code        SMALLINT        NOT NULL DEFAULT -1,            -- 場所コード     指定がある場合 0以外", _
        "   -- d03_m05_code_fr     SMALLINT        NOT NULL DEFAULT -1,            -- 返却場所コード", _
        "   -- d03_m05_code_mv     SMALLINT        NOT NULL DEFAULT 0,             -- 場所移動中フラグ　0:移動完了　1:移動中", _
        "    d03_reserveday      DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 予約日", _
        "    d03_planday         DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 返却予定日     ＹＹＹＹＭＭＤＤ            （予約時時セット）1900/01/01以前なら入力なし", _
        "    d03_returnday       DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 返却日 d03_d02_code と同時セット", _
        "    d03_validday        DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 予約取置有効期限", _
        "    d03_validflg        SMALLINT        NOT NULL DEFAULT 0 ,            -- 予約取置失効フラグ　0:有効　1:失効", _
        "    d03_order           INT             NOT NULL DEFAULT 0 ,            -- 予約順番", _
        "    d03_total           INT             NOT NULL DEFAULT 0 ,            -- 予約冊数（人数）", _
        "    d03_keep            INT             NOT NULL DEFAULT 0 ,            -- 取置冊数", _
        "    d03_ready           INT             NOT NULL DEFAULT 0 ,            -- 貸出可能　0:貸出不可能　1:貸出可能", _
        "    d03_m30_code        VARCHAR(13)     NOT NULL DEFAULT '',            -- 蔵書コード（返却）", _
        "    d03_d02_code        BIGINT          NOT NULL DEFAULT 0 ,            -- 返却された時の番号、他者が借りていったらクリア", _
        "    d03_d02_code_keep   BIGINT          NOT NULL DEFAULT 0 ,            -- 返却された時の番号、他者が借りていってもクリアされない", _
        "    d03_d01_code        BIGINT          NOT NULL DEFAULT 0 ,            -- 貸出番号は次の貸出時にセット0ならば取置き中", _
        "    d03_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    d03_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    d03_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE d03_reserve ADD CONSTRAINT I_d03_reserve_P PRIMARY KEY (d03_m13_code,d03_code)", _
        "", _
        "CREATE TABLE d30_checklog(", _
        "    d30_inputdate       DATETIME        NOT NULL DEFAULT getDate(),     -- 入力日付", _
        "    d30_dummy           INTEGER         NOT NULL DEFAULT 0,             -- インデックスユニーク化用", _
        "    d30_checkdate       DATETIME        NOT NULL DEFAULT getDate(),     -- 確認日付", _
        "    d30_m30_code        VARCHAR(13)     NOT NULL DEFAULT '',            -- 蔵書番号", _
        "    d30_isbnrd          VARCHAR(20)     NOT NULL DEFAULT '',            -- 読込ＩＳＢＮ番号", _
        "    d30_isbn            VARCHAR(20)     NOT NULL DEFAULT '',            -- ＩＳＢＮ判定", _
        "    d30_isbn13          VARCHAR(20)     NOT NULL DEFAULT '',            -- ＩＳＢＮ１３番号", _
        "    d30_j23_rname       NVARCHAR(200)   NOT NULL DEFAULT '',            -- 蔵書名", _
        "    d30_m05_name        NVARCHAR(40)    NOT NULL DEFAULT '',            -- 場所名称", _
        "    d30_m31_name        NVARCHAR(30)    NOT NULL DEFAULT '',            -- 排架場所名", _
        "    d30_status          VARCHAR(20)     NOT NULL DEFAULT '',            -- 状態", _
        "    d30_backcolors      INTEGER         NOT NULL DEFAULT 0,             -- 背景色フラグ（合成）", _
        "    d30_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要", _
        "", _
        "ALTER TABLE d30_checklog ADD CONSTRAINT I_d30_checklog_P PRIMARY KEY (d30_inputdate,d30_checkdate,d30_m30_code,d30_dummy)", _
        "", _
        "CREATE TABLE d99_log(", _
        "    d_term              SMALLINT        NOT NULL DEFAULT 0 ,            -- 端末区分               0:区分なし 0以外:端末番号", _
        "    d_m18_code          INTEGER         NOT NULL DEFAULT -1,            -- 処理者                -1:未定    -1以外 m18_code", _
        "    d_mode              SMALLINT        NOT NULL DEFAULT 0 ,            -- 処理区分               0:無効　1:貸出　2:返却　3:予約", _
        "    d_cancel            SMALLINT        NOT NULL DEFAULT 0 ,            -- 処理キャンセル区分     0:処理  1:キャンセル", _
        "    d_code              BIGINT          NOT NULL DEFAULT 0 ,            -- 処理番号", _
        "    d_time              DATETIME        NOT NULL DEFAULT getDate(),     -- 処理日付", _
        "    d_syncflg           SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE d99_log ADD CONSTRAINT I_d99_log_P PRIMARY KEY (d_time,d_cancel,d_mode,d_code)", _
        "", _
        "", _
        "CREATE TABLE m01_grade(", _
        "    m01_code            SMALLINT        NOT NULL DEFAULT 0,             -- 学年コード　99:その他", _
        "  --  m01_age             SMALLINT        NOT NULL DEFAULT 0,             -- 学齢", _
        "    m01_agename         NVARCHAR(40)    NOT NULL DEFAULT '',            -- 学齢名称", _
        "    m01_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 学年名称", _
        "    m01_note            NVARCHAR(100)   NOT NULL DEFAULT '',            -- 備考", _
        "    m01_validflg        SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効", _
        "    m01_impnum          SMALLINT        NOT NULL DEFAULT 0,             -- 一括取込学年コード   一括取込を行なう場合にマッチングするコードとなる", _
        "    m01_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m01_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m01_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m01_grade ADD CONSTRAINT I_m01_grade_P PRIMARY KEY (m01_code)", _
        "", _
        "CREATE TABLE m02_class(", _
        "    m02_code            SMALLINT        NOT NULL DEFAULT 0,             -- クラス名コード", _
        "    m02_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- クラス名", _
        "    m02_validflg        SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効", _
        "    m02_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m02_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m02_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m02_class ADD CONSTRAINT I_m02_class_P PRIMARY KEY (m02_code)", _
        "", _
        "CREATE TABLE m03_resource(", _
        "    m03_code            SMALLINT        NOT NULL DEFAULT 0,             -- 財源コード", _
        "    m03_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 財源名称", _
        "    m03_presentflag     SMALLINT        NOT NULL DEFAULT 0,             -- 寄贈フラグ   0:受入、1:寄贈", _
        "    m03_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効（結果の表示のみに有効）", _
        "    m03_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m03_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m03_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m03_resource ADD CONSTRAINT I_m03_resource_P PRIMARY KEY (m03_code)", _
        "", _
        "CREATE TABLE m04_receive(", _
        "    m04_code            SMALLINT        NOT NULL DEFAULT 0,             -- 受入先コード", _
        "    m04_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 受入先名称", _
        "    m04_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効（結果の表示のみに有効）", _
        "    m04_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m04_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m04_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m04_receive ADD CONSTRAINT I_m04_receive_P PRIMARY KEY (m04_code)", _
        "", _
        "CREATE TABLE m05_location(", _
        "    m05_code            SMALLINT        NOT NULL DEFAULT 0,             -- 場所コード", _
        "    m05_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 場所名称", _
        "    m05_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効（結果の表示のみに有効）", _
        "    m05_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m05_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m05_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m05_location ADD CONSTRAINT I_m05_location_P PRIMARY KEY (m05_code)", _
        "", _
        "CREATE TABLE m06_cause(", _
        "    m06_code            SMALLINT        NOT NULL DEFAULT 0,             -- 事由コード", _
        "    m06_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 事由名称", _
        "    m06_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効（結果の表示のみに有効）", _
        "    m06_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m06_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m06_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m06_cause ADD CONSTRAINT I_m06_cause_P PRIMARY KEY (m06_code)", _
        "", _
        "CREATE TABLE m07_ndcbig(", _
        "    m07_code            VARCHAR(1)      NOT NULL DEFAULT ' ',           -- ＮＤＣ大分類コード", _
        "    m07_name            NVARCHAR(30)    NOT NULL DEFAULT '',            -- ＮＤＣ大分類名称", _
        "    m07_m09_code        SMALLINT        NOT NULL DEFAULT 0,             -- ＲＧＢカラーコード", _
        "    m07_m30_count       INTEGER         NOT NULL DEFAULT 0,             -- 蔵書カウント", _
        "    m07_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m07_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m07_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m07_ndcbig ADD CONSTRAINT I_m07_ndcbig_P PRIMARY KEY (m07_code)", _
        "", _
        "CREATE TABLE m07b_ndcmid(", _
        "    m07b_m07_code       VARCHAR(1)      NOT NULL DEFAULT ' ',           -- ＮＤＣ大分類コード", _
        "    m07b_code           VARCHAR(1)      NOT NULL DEFAULT ' ',           -- ＮＤＣ中分類コード", _
        "    m07b_name           NVARCHAR(30)    NOT NULL DEFAULT '',            -- ＮＤＣ中分類名称", _
        "    m07b_m09_code       SMALLINT        NOT NULL DEFAULT -1,            -- ＲＧＢカラーコード", _
        "    m07b_instime        DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m07b_updtime        DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m07b_syncflg        SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m07b_ndcmid ADD CONSTRAINT I_m07b_ndcmid_P PRIMARY KEY (m07b_m07_code,m07b_code)", _
        "", _
        "CREATE TABLE m08_ndc(                                               -- ＮＤＣ分類マスタ", _
        "    m08_code            VARCHAR(10)     NOT NULL DEFAULT ' ',           -- ＮＤＣ分類コード", _
        "    m08_ndckey1         CHAR(1)         NOT NULL DEFAULT ' ',           -- ■NDCの先頭1ﾊﾞｲﾄが0-9,E,P,Yの場合はそれぞれ[0-9,E,P,Y]", _
        "                                                                        -- ■それ以外は、先頭2ﾊﾞｲﾄ目が0-9の場合は[0-9]", _
        "                                                                        -- 　└それ以外は[Z]空白とする", _
        "    m08_ndckey2         CHAR(1)         NOT NULL DEFAULT ' ',           -- ■NDCの先頭1ﾊﾞｲﾄががE,P,Yの場合は[0]とする", _
        "                                                                        -- ■NDCの先頭1ﾊﾞｲﾄが0-9の場合は先頭2ﾊﾞｲﾄ目から１ﾊﾞｲﾄが0-9の場合[0-9]", _
        "                                                                        -- 　└それ以外は、先頭2ﾊﾞｲﾄ目が0-9の場合は、先頭3ﾊﾞｲﾄ目から1ﾊﾞｲﾄが0-9の場合[0-9]", _
        "                                                                        -- 　　　└それ以外は[0]とする", _
        "    m08_name            NVARCHAR(30)    NOT NULL DEFAULT '',            -- ＮＤＣ分類名称", _
        "    m08_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m08_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m08_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m08_ndc ADD CONSTRAINT I_m08_ndc_P PRIMARY KEY (m08_code)", _
        "", _
        "CREATE TABLE m09_color(                                             -- ＲＧＢカラーマスタ", _
        "    m09_code            SMALLINT        NOT NULL DEFAULT 0,             -- ＲＧＢカラーコード", _
        "    m09_name            NVARCHAR(10)    NOT NULL DEFAULT '',            -- ＲＧＢカラー名称", _
        "    m09_rvalue          SMALLINT        NOT NULL DEFAULT 0,             -- Ｒ値", _
        "    m09_gvalue          SMALLINT        NOT NULL DEFAULT 0,             -- Ｇ値", _
        "    m09_bvalue          SMALLINT        NOT NULL DEFAULT 0,             -- Ｂ値", _
        "    m09_colorflg1       SMALLINT        NOT NULL DEFAULT 0,             -- 色フラグ1", _
        "    m09_colorflg2       SMALLINT        NOT NULL DEFAULT 0,             -- 色フラグ2", _
        "    m09_moji_color      SMALLINT        NOT NULL DEFAULT 0,             -- 文字色コード", _
        "    m09_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m09_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m09_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m09_color ADD CONSTRAINT I_m09_color_P PRIMARY KEY (m09_code)", _
        "", _
        "CREATE TABLE m10_calendar(                                          -- カレンダーマスタ", _
        "    m10_code            DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 日付", _
        "    m10_weekday         SMALLINT        NOT NULL DEFAULT -1,            -- 曜日フラグ", _
        "    m10_closeflag       SMALLINT        NOT NULL DEFAULT 0,             -- 休館日フラグ 0:営業日,1:休館日", _
        "    m10_lendflag        SMALLINT        NOT NULL DEFAULT 0,             -- 貸出日フラグ 0:貸出可,1:貸出否", _
        "    m10_m11b_code       INTEGER         NOT NULL DEFAULT 0,             -- 適用特別期間コード 0:通常期間 0以外:特別期間コード(m11b)", _
        " --   m10_maked           SMALLINT        NOT NULL DEFAULT 0,             -- 自動生成フラグ 0:自動生成   2:修正データ　　修正データのみバックアップする", _
        "    m10_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m10_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m10_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m10_calendar ADD CONSTRAINT I_m10_calendar_P PRIMARY KEY (m10_code)", _
        "", _
        "CREATE TABLE m11_special(                                           -- 特別期間区分マスタ", _
        "    m11_code            INTEGER         NOT NULL DEFAULT 0,             -- 特別期間区分名称コード", _
        "    m11_name            NVARCHAR(20)    NOT NULL DEFAULT '',            -- 特別期間区分名称", _
        "    m11_reserve         SMALLINT        NOT NULL DEFAULT -1,             -- 予約総点数", _
        "    m11_normal          SMALLINT        NOT NULL DEFAULT -1,             -- 通常貸出総点数", _
        "    m11_temporary       SMALLINT        NOT NULL DEFAULT -1,             -- 一時貸出総点数", _
        "    m11_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m11_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m11_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m11_special ADD CONSTRAINT I_m11_special_P PRIMARY KEY (m11_code)", _
        "", _
        "CREATE TABLE m11b_special(                                          -- 特別期間マスタ", _
        "    m11b_code           INTEGER         NOT NULL DEFAULT 0,             -- 特別期間コード", _
        "    m11b_m11_code       INTEGER         NOT NULL DEFAULT 0,             -- 特別期間名称コード", _
        "    m11b_name           NVARCHAR(20)    NOT NULL DEFAULT '',            -- 特別期間名称（期間名称）", _
        "    m11b_startday       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 開始日", _
        "    m11b_endday         DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 終了日", _
        "    m11b_priority       SMALLINT        NOT NULL DEFAULT 0,             -- 優先度       0:優先度低   99:優先度最高（大きいほうが優先）", _
        "    m11b_planday1       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却予定日１", _
        "    m11b_planday2       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却予定日２", _
        "    m11b_planday3       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 返却予定日３", _
        "    m11b_returnflg      SMALLINT        NOT NULL DEFAULT 0,             -- 返却予定フラグ  0:返却予定日通常 １～３：plandayN まで有効", _
        "    m11b_instime        DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m11b_updtime        DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m11b_syncflg        SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m11b_special ADD CONSTRAINT I_m11b_special_P PRIMARY KEY (m11b_code)", _
        "", _
        "CREATE TABLE m13_library(                                           -- 図書館マスタ", _
        "    m13_code            VARCHAR(12)     NOT NULL DEFAULT '',            -- 図書館コード", _
        "    m13_m12_code        INT             NOT NULL DEFAULT 0,             -- 地域コード", _
        "    m13_m12_seg_cd      INT             NOT NULL DEFAULT 0,             -- 地域分類コード", _
        "    m13_password        VARCHAR(20)     NOT NULL DEFAULT '',            -- パスワード", _
        "    m13_post            VARCHAR(8)      NOT NULL DEFAULT '',            -- 郵便番号", _
        "    m13_address         NVARCHAR(60)    NOT NULL DEFAULT '',            -- 住所", _
        "    m13_tell1           VARCHAR(20)     NOT NULL DEFAULT '',            -- 電話番号", _
        "    m13_email           VARCHAR(100)    NOT NULL DEFAULT '',            -- メールアドレス", _
        "    m13_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 図書館名称", _
        "    m13_namey           NVARCHAR(40)    NOT NULL DEFAULT '',            -- 図書館名称ヨミ", _
        "    m13_libname         NVARCHAR(40)    NOT NULL DEFAULT '',            -- 図書館蔵書バーコード名称", _
        "    m13_rate            INT             NOT NULL DEFAULT 10000,         -- 購入掛率         100倍して入力", _
        "    m13_tax             INT             NOT NULL DEFAULT 500,           -- 消費税率         100倍して入力", _
        "    m13_tax2            SMALLINT        NOT NULL DEFAULT 0,             -- 消費税フラグ         0:外税、1:内税", _
        "    m13_cal_flg         SMALLINT        NOT NULL DEFAULT 0,             -- 金額計算フラグ       0:切捨て、1:四捨五入、2:切り上げ", _
        "    m13_checkflg        SMALLINT        NOT NULL DEFAULT 0,             -- 蔵書点検中フラグ     0:通常、1:点検中", _
        "    m13_moveflg         SMALLINT        NOT NULL DEFAULT 0,             -- 進級処理中フラグ     0:通常、1:進級処理中", _
        "    m13_dateflg         SMALLINT        NOT NULL DEFAULT 0,             -- 印刷日時出力フラグ   帳票日付　0:出力する、1:出力しない", _
        "    m13_lastcheck       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 最終点検日", _
        "    m13_lastmove        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 進級処理日", _
        "    m13_dailyday        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 日次集計日", _
        "    m13_checkstart      DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 点検日開始日", _
        "    m13_checkend        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 点検日終了日", _
        "    m13_indexday        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 蔵書インデックス生成日(未使用)", _
        "    m13_syncday         DATETIME        NOT NULL DEFAULT '1799/01/01',  -- センターサーバー同期日", _
        "    m13_backupday       DATETIME        NOT NULL DEFAULT '1799/01/01',  -- バックアップ日", _
        "    m13_restoreday      DATETIME        NOT NULL DEFAULT '1799/01/01',  -- リストア日", _
        "    m13_keepmonth       SMALLINT        NOT NULL DEFAULT 72,            -- データ保持月", _
        "    m13_delayday        SMALLINT        NOT NULL DEFAULT 30,            -- 長期延滞日数", _
        "    m13_newbook         SMALLINT        NOT NULL DEFAULT 30,            -- 新刊本日数", _
        "    m13_takebook        SMALLINT        NOT NULL DEFAULT 15,            -- 予約本取置き日数", _
        "    m13_ordernum        INT             NOT NULL DEFAULT 1,             -- 発注番号（自動採番）(未使用)", _
        "    m13_m38_code        SMALLINT        NOT NULL DEFAULT 1,             -- ラベルパターン", _
        "    m13_m39_code        SMALLINT        NOT NULL DEFAULT 1,             -- 請求記号パターン", _
        "    m13_equipflg01      SMALLINT        NOT NULL DEFAULT 9,             --  装備フラグ（１）    資料バーコード桁数（５－１３桁）    ", _
        "    m13_equipflg02      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（２）    引当時ＮＤＣ取得桁数　0:１桁、1:２桁、2:３桁、3:フル桁  ", _
        "    m13_equipflg03      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（３）    著者記号文字種　0:ひらがな、1:カタカナ、2:ローマ字  ", _
        "    m13_equipflg04      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（４）    著者記号数　0:１桁、1:２桁  ", _
        "    m13_equipflg05      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（５）    図書記号文字種　0:ひらがな、1:カタカナ、2:ローマ字  ", _
        "    m13_equipflg06      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（６）    図書記号数　0:１桁、1:２桁  ", _
        "    m13_equipflg07      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（７）    ＮＤＣ（Ｋ）記号　0:そのまま、1:削除する 例）K913→913  ", _
        "    m13_equipflg08      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（８）    ＮＤＣ（Ｅ）記号　0:そのまま、1:置換する　例）E→913    ", _
        "    m13_equipflg09      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（９）    背ラベル出力タイプ　0:３段、1:２段、2:１段,3:無地Ａ４,4:無地はがき　    ", _
        "    m13_equipflg10      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１０）  無地枠形式　0:記号あり、1:記号なし　    ", _
        "    m13_equipflg11      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１１）  図書ﾊﾞｰｺｰﾄﾞ帯色「ＲＧＢカラーマスタ」   ", _
        "    m13_equipflg11m     SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１１m） 図書ﾊﾞｰｺｰﾄﾞ文字色「ＲＧＢカラーマスタ」   ", _
        "    m13_equipflg12      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１２）  ﾁｪｯｸﾃﾞｨｼﾞｯﾄ種類　0:なし,1:ﾓｼﾞｭﾗｽ10ｳｪｲﾄ2･1,2:ｳｪｲﾄ1-8,3:ｳｪｲﾄ2-9,4:ﾘｨﾌﾞﾙ,5:その他（印刷時0固定、読取時切捨て） ", _
        "    m13_equipflg13      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１３）  ﾁｪｯｸﾃﾞｨｼﾞｯﾄ形式　0:ﾊｲﾌﾝ表示なし,1:ﾊｲﾌﾝ表示あり、2:ﾊｲﾌﾝ情報を含む    ", _
        "    m13_equipflg14      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１４）  受入年の取扱　0:西暦、1:和暦    ", _
        "    m13_equipflg15      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１５）  著者記号に濁音を使わない 0:使わない  1:使う", _
        "    m13_equipflg16      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１６）  図書記号に濁音を使わない 0:使わない  1:使う", _
        "    m13_equipflg17      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１７）  図書記号は「書名」       1:書名      0:著者", _
        "    m13_equipflg18      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１８）  別置記号をＮＤＣから作成 0:作成する  1:作成しない", _
        "    m13_equipflg19      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（１９）  ", _
        "    m13_equipflg20      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（２０）  ", _
        "    m13_equipflg21      SMALLINT        NOT NULL DEFAULT 1,             --  装備フラグ（２１）  資料バーコード    0:CODE39 1:NW-7 2:ITF 3:Code128", _
        "    m13_equipflg22      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（２２）  利用者バーコード  0:CODE39 1:NW-7 2:ITF 3:Code128", _
        "    m13_equipflg23      SMALLINT        NOT NULL DEFAULT 0,             --  装備フラグ（２３）  「蔵書引当・更新」画面での手入力フラグ  0:手入力なし  1:手入力あり", _
        "    m13_userflg01       SMALLINT        NOT NULL DEFAULT 7,             --  利用者フラグ（１）  利用者バーコード桁数（５－１０桁）  ", _
        "    m13_userflg02       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（２）  ﾁｪｯｸﾃﾞｨｼﾞｯﾄ種類　0:なし,1:ﾓｼﾞｭﾗｽ10ｳｪｲﾄ2･1,2:ｳｪｲﾄ1-8,3:ｳｪｲﾄ2-9,4:ﾘｨﾌﾞﾙ,5:その他 ", _
        "    m13_userflg03       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（３）  ﾁｪｯｸﾃﾞｨｼﾞｯﾄ形式　0:ﾊｲﾌﾝ表示なし,1:ﾊｲﾌﾝ表示あり  ", _
        "    m13_userflg04       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（４）  ", _
        "    m13_userflg05       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（５）  ", _
        "    m13_userflg06       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（６）  ", _
        "    m13_userflg07       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（７）  ", _
        "    m13_userflg08       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（８）  ", _
        "    m13_userflg09       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（９）  ", _
        "    m13_userflg10       SMALLINT        NOT NULL DEFAULT 0,             --  利用者フラグ（１０）", _
        "    m13_srchflg01       SMALLINT        NOT NULL DEFAULT 0,             -- 検索フラグ０１       貸出検索時に　0:不明本を対象としない。　1:不明本を対象とする", _
        "    m13_srchflg02       SMALLINT        NOT NULL DEFAULT 0,             -- 検索フラグ０２       予約時に　　　0:不明本を対象としない。　1:不明本を対象とする", _
        "    m13_lftmargin01     INT             NOT NULL DEFAULT 0,             --  左余白（蔵書バーコード）    単位 0.01mm", _
        "    m13_topmargin01     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin02     INT             NOT NULL DEFAULT 0,             --  左余白（３段ラベル）        単位 0.01mm", _
        "    m13_topmargin02     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin03     INT             NOT NULL DEFAULT 0,             --  左余白（２段ラベル）        単位 0.01mm", _
        "    m13_topmargin03     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin04     INT             NOT NULL DEFAULT 0,             --  左余白（１段ラベル）        単位 0.01mm", _
        "    m13_topmargin04     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin05     INT             NOT NULL DEFAULT 0,             --  左余白（無地ラベルＡ４）    単位 0.01mm", _
        "    m13_topmargin05     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin06     INT             NOT NULL DEFAULT 0,             --  左余白（無地ラベルはがき）  単位 0.01mm", _
        "    m13_topmargin06     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin07     INT             NOT NULL DEFAULT 0,             --  左余白（利用者バーコード）  単位 0.01mm", _
        "    m13_topmargin07     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin08     INT             NOT NULL DEFAULT 0,             --  左余白（利用者カード）      単位 0.01mm", _
        "    m13_topmargin08     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin09     INT             NOT NULL DEFAULT 0,             --  左余白（基本カード）        単位 0.01mm", _
        "    m13_topmargin09     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_lftmargin10     INT             NOT NULL DEFAULT 0,             --  左余白                      単位 0.01mm", _
        "    m13_topmargin10     INT             NOT NULL DEFAULT 0,             --  上余白                      単位 0.01mm", _
        "    m13_comup1          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 予約お知らせ状コメント上段", _
        "    m13_comdn1          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 予約お知らせ状コメント下段", _
        "    m13_comup2          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 延滞お知らせ状コメント上段", _
        "    m13_comdn2          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 延滞お知らせ状コメント下段", _
        "    m13_default1        VARCHAR(100)    NOT NULL DEFAULT '',            -- 多読者賞状デフォルト画像名", _
        "    m13_default2        VARCHAR(100)    NOT NULL DEFAULT '',            -- 利用者カードデフォルト画像名", _
        "    m13_default3        VARCHAR(100)    NOT NULL DEFAULT '',            -- 読書のあゆみデフォルト画像名", _
        "    m13_satflg          SMALLINT        NOT NULL DEFAULT 1,             -- 土曜日営業フラグ     0:営業日、1:休館日", _
        "    m13_sunflg          SMALLINT        NOT NULL DEFAULT 1,             -- 日曜日営業フラグ     0:営業日、1:休館日", _
        "    m13_satflg2         SMALLINT        NOT NULL DEFAULT 1,             -- 土曜日貸出フラグ     0:貸出無、1:貸出有", _
        "    m13_sunflg2         SMALLINT        NOT NULL DEFAULT 1,             -- 日曜日貸出フラグ     0:貸出無、1:貸出有", _
        "    m13_netflg          SMALLINT        NOT NULL DEFAULT 0,             -- ネット接続フラグ     0:接続無、1:接続有", _
        "    m13_backupdir       VARCHAR(200)    NOT NULL DEFAULT '',            -- バックアップ保存先", _
        "    m13_ksnonum         INT             NOT NULL DEFAULT 1,             -- KSNO番号（自動採番）", _
        "    m13_lastnum         INT             NOT NULL DEFAULT 1,             -- 最終印刷蔵書番号", _
        "    m13_url             CHAR(200)       NOT NULL DEFAULT '',            -- URL", _
        "    m13_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m13_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m13_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m13_library ADD CONSTRAINT I_m13_library_P PRIMARY KEY (m13_code)", _
        "", _
        "CREATE TABLE m14_authuser(                                          -- 利用者権限マスタ", _
        "    m14_code            SMALLINT        NOT NULL DEFAULT 0,             -- 利用者権限コード", _
        "    m14_name            NVARCHAR(20)    NOT NULL DEFAULT '',            -- 利用者権限名称", _
        "    m14_groupflg        SMALLINT        NOT NULL DEFAULT 0,             -- 団体フラグ       0:個人,1:団体", _
        "    m14_sumflg          SMALLINT        NOT NULL DEFAULT 0,             -- 貸出集計フラグ   0:貸出数の累積を行なう、1:累積をしない", _
        "    m14_updateflg       SMALLINT        NOT NULL DEFAULT 0,             -- 進級処理の有無   0:進級処理が必要　　　、1:進級処理不要", _
        "    m14_m19_commendflg  SMALLINT        NOT NULL DEFAULT 0,             -- 表彰メッセージ対象フラグ  0:表彰の対象　、1:表彰の対象外", _
        "    m14_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m14_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m14_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m14_authuser ADD CONSTRAINT I_m14_authuser_P PRIMARY KEY (m14_code)", _
        "", _
        "CREATE TABLE m15_media(                                             -- メディアマスタ", _
        "    m15_code            SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    m15_name            NVARCHAR(10)    NOT NULL DEFAULT '',            -- メディア名称", _
        "    m15_invalidflg      SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ       0:有効、1:無効", _
        "    m15_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m15_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m15_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m15_media ADD CONSTRAINT I_m15_media_P PRIMARY KEY (m15_code)", _
        "", _
        "CREATE TABLE m16_lend(                                              -- 利用者メディア別権限マスタ", _
        "    m16_m14_code        SMALLINT        NOT NULL DEFAULT 0,             -- 利用者権限コード", _
        "    m16_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    m16_normal1         SMALLINT        NOT NULL DEFAULT 2,             -- 通常貸出点数", _
        "    m16_normalnew       SMALLINT        NOT NULL DEFAULT 1,             -- 通常貸出日数（新着本）", _
        "    m16_normal2         SMALLINT        NOT NULL DEFAULT 7,             -- 通常貸出日数", _
        "    m16_temporary1      SMALLINT        NOT NULL DEFAULT 7,             -- 一時貸出点数", _
        "    m16_temporary2      SMALLINT        NOT NULL DEFAULT 1,             -- 一時貸出日数", _
        "    m16_extension       SMALLINT        NOT NULL DEFAULT 1,             -- 延長回数         通常貸出のみ", _
        "    m16_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m16_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m16_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m16_lend ADD CONSTRAINT I_m16_lend_P PRIMARY KEY (m16_m14_code,m16_m15_code)", _
        "", _
        "CREATE TABLE m17_speciallend(                                       -- 利用者権限 メディア別 特別期間 制限マスタ", _
        "    m17_m14_code        SMALLINT        NOT NULL DEFAULT 0,             -- 利用者権限コード", _
        "    m17_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    m17_m11_code        INTEGER         NOT NULL DEFAULT 0,             -- 特別期間コード", _
        "    m17_normal_day      SMALLINT        NOT NULL DEFAULT 7,             -- 通常貸出日数", _
        "    m17_normal_max      SMALLINT        NOT NULL DEFAULT 2,             -- 通常貸出点数", _
        "    m17_normal_ext      SMALLINT        NOT NULL DEFAULT 1,             -- 通常延長回数", _
        "    m17_normal_res      SMALLINT        NOT NULL DEFAULT 5,             -- 通常予約点数", _
        "    m17_normalnew_day   SMALLINT        NOT NULL DEFAULT 1,             -- 通常貸出日数（新着本）", _
        "    m17_normalnew_max   SMALLINT        NOT NULL DEFAULT 1,             -- 通常貸出点数（新着本）", _
        "    m17_normalnew_ext   SMALLINT        NOT NULL DEFAULT 1,             -- 通常延長回数（新着本）", _
        "    m17_normalnew_res   SMALLINT        NOT NULL DEFAULT 1,             -- 通常予約点数（新着本）", _
        "    m17_temporary_day   SMALLINT        NOT NULL DEFAULT 1,             -- 一時貸出日数", _
        "    m17_temporary_max   SMALLINT        NOT NULL DEFAULT 7,             -- 一時貸出点数", _
        "    m17_temporary_ext   SMALLINT        NOT NULL DEFAULT 7,             -- 一時延長回数", _
        "    m17_temporary_res   SMALLINT        NOT NULL DEFAULT 7,             -- 一時予約点数", _
        "    m17_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m17_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m17_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m17_speciallend ADD CONSTRAINT I_m17_speciallend_P PRIMARY KEY (m17_m14_code,m17_m15_code,m17_m11_code)", _
        "", _
        "CREATE TABLE m18_authoperate(                                       -- 操作権限マスタ", _
        "    m18_code            INT             NOT NULL DEFAULT 0,             -- ログインＩＤコード", _
        "    m18_name            NVARCHAR(20)    NOT NULL DEFAULT '',            -- 操作権限名称         例）管理者、司書、先生、図書委員、A図書館（本屋向け）", _
        "--  m18_m13_seq         INT             NOT NULL DEFAULT 1,             -- 図書館連番           ログイン時図書館連番", _
        "    m18_password        VARCHAR(16)     NOT NULL DEFAULT '',            -- パスワード           ", _
        "    m18_menu01          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（１）       0:蔵書検索メニューを使用不可、1:使用可能", _
        "    m18_menu02          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（２）       0:貸出・返却メニューを使用不可、1:使用可能", _
        "    m18_menu03          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（３）       0:装備処理メニューを使用不可、1:使用可能", _
        "    m18_menu04          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（４）       0:蔵書管理メニューを使用不可、1:使用可能", _
        "    m18_menu05          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（５）       0:利用者管理メニュを使用不可、1:使用可能", _
        "    m18_menu06          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（６）       0:マスタメンテメニューを使用不可、1:使用可能", _
        "    m18_menu07          SMALLINT        NOT NULL DEFAULT 0,             -- メニュー（７）       0:システム管理メニューを使用不可、1:使用可能", _
        "    m18_counter01       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０１）   0:「利用者検索機能ボタン」を有効にする、1:しない", _
        "    m18_counter02       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０２）   0:「一時貸出ボタン」機能を有効にする、1:しない", _
        "    m18_counter03       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０３）   0:「強制返却ボタン」機能を有効にする、1:しない", _
        "    m18_counter04       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０４）   0:「紛失ボタン」機能を有効にする、1:しない", _
        "    m18_counter05       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０５）   0:「貸出取消ボタン」機能を有効にする、1:しない", _
        "    m18_counter06       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０６）   0:「予約取消ボタン」機能を有効にする、1:しない", _
        "    m18_counter07       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０７）   0:「貸出返却履歴取消ボタン」機能を有効にする、1:しない", _
        "    m18_counter08       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（０８）   0:「予約処理機能ボタン＋タブ」を有効にする、1:しない", _
        "    m18_counter09       NVARCHAR(30)    NOT NULL DEFAULT '',            -- カウンター（０９）   予約待ち本が返却された時に表示するメッセージ", _
        "    m18_counter10       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１０）   0:予約待ち本返却にて「お知らせ状」印刷しない、1:する", _
        "    m18_counter11       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１１）   0:期首・今月貸出冊数を表示しない、0:表示する 1:表示しない", _
        "    m18_counter12       SMALLINT        NOT NULL DEFAULT 10,            -- カウンター（１２）   ポップアップメッセージの表示時間　０．０～５．０（秒） 単位0.1秒", _
        "    m18_counter13       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１３）   0:点検期間に貸出を有効にする、1:しない（中断）", _
        "    m18_counter14       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１４）   0:予約待者読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter15       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１５）   0:返却時予約されている本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter16       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１６）   0:（長期）延滞者読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter17       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１７）   0:禁帯出本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter18       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１８）   0:既に本人の貸出中本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter19       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（１９）   0:既に他人の貸出中本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter20       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２０）   0:貸出時予約されている本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter21       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２１）   0:他館本「一時・長期」読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter22       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２２）   0:不明本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter23       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２３）   0:紛失本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter24       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２４）   0:除籍本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter25       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２５）   0:修理本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter26       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２６）   0:展示本読取時にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter27       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２７）   未使用　0:「本の照会ボタン」機能を有効にする、1:しない", _
        "    m18_counter28       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２８）   未使用　0:カレンダーマスタ（m10_calendar）の休館日フラグ=1の場合にﾒｯｾｰｼﾞ、1:0+ｱﾗｰﾑ、2:1+ﾎﾟｯﾌﾟｱｯﾌﾟ、3:1+問合せ、4:1+中断", _
        "    m18_counter29       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（２９）   未使用　0:延長時に長期延滞日を再計算しない　1:延長時に長期延滞日を再計算する", _
        "    m18_counter30       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３０）   ", _
        "    m18_counter31       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３１）   0:検索時貸出者非表示 1:検索時貸出者表示", _
        "    m18_counter32       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３２）   ", _
        "    m18_counter33       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３３）   ", _
        "    m18_counter34       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３４）   ", _
        "    m18_counter35       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３５）   ", _
        "    m18_counter36       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３６）   ", _
        "    m18_counter37       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３７）   ", _
        "    m18_counter38       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３８）   ", _
        "    m18_counter39       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（３９）   ", _
        "    m18_counter40       SMALLINT        NOT NULL DEFAULT 0,             -- カウンター（４０）   ", _
        "    m18_systemflg01     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０１）     0:蔵書引当にて「発注」を無効にする、1:有効にする    ", _
        "    m18_systemflg02     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０２）     0:蔵書引当にて「他館貸出依頼」を無効にする、1:有効にする", _
        "    m18_systemflg03     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０３）     0:図書館メンテにて「本屋メンテ」を無効にする、1:有効にする", _
        "    m18_systemflg04     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０４）     0:資料詳細から「蔵書引当・更新」に遷移するボタンを無効にする、1:有効にする", _
        "    m18_systemflg05     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０５） ", _
        "    m18_systemflg06     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０６） ", _
        "    m18_systemflg07     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０７） ", _
        "    m18_systemflg08     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０８） ", _
        "    m18_systemflg09     SMALLINT        NOT NULL DEFAULT 0,             -- システム（０９） ", _
        "    m18_systemflg10     SMALLINT        NOT NULL DEFAULT 0,             -- システム（１０） ", _
        "    m18_searchflg01     SMALLINT        NOT NULL DEFAULT 0,             -- 検索フラグ（０１） 検索対象フラグ   0:不明本を除く  1:不明本を含む", _
        "    m18_searchm22_01    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０１） 利用者検索対象 m14_code", _
        "    m18_searchm22_02    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０２） 利用者検索対象 m14_code", _
        "    m18_searchm22_03    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０３） 利用者検索対象 m14_code", _
        "    m18_searchm22_04    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０４） 利用者検索対象 m14_code", _
        "    m18_searchm22_05    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０５） 利用者検索対象 m14_code", _
        "    m18_searchm22_06    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０６） 利用者検索対象 m14_code", _
        "    m18_searchm22_07    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０７） 利用者検索対象 m14_code", _
        "    m18_searchm22_08    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０８） 利用者検索対象 m14_code", _
        "    m18_searchm22_09    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（０９） 利用者検索対象 m14_code", _
        "    m18_searchm22_10    SMALLINT        NOT NULL DEFAULT 0,             -- 利用者検索フラグ（１０） 利用者検索対象 m14_code", _
        "    m18_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m18_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m18_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m18_authoperate ADD CONSTRAINT I_m18_authoperate_P PRIMARY KEY (m18_code)", _
        "", _
        "CREATE TABLE m19_commend(                                           -- 貸出表彰メッセージマスタ", _
        "    m19_code            SMALLINT        NOT NULL DEFAULT 0,             -- メッセージ番号", _
        "    m19_lend            INT             NOT NULL DEFAULT 0,             -- 貸出冊数", _
        "    m19_name1           NVARCHAR(30)    NOT NULL DEFAULT '',            -- 貸出表彰メッセージ１", _
        "    m19_name2           NVARCHAR(30)    NOT NULL DEFAULT '',            -- 貸出表彰メッセージ２", _
        "    m19_name3           NVARCHAR(30)    NOT NULL DEFAULT '',            -- 貸出表彰メッセージ３", _
        "    m19_image           VARCHAR(500)    NOT NULL DEFAULT '',            -- 貸出表彰イメージパス", _
        "    m19_commendflg      SMALLINT        NOT NULL DEFAULT 0,             -- 表彰フラグ           0:月間、1:年間、2:期間指定", _
        "    m19_Start_month     SMALLINT        NOT NULL DEFAULT 4,             -- 年開始月", _
        "    m19_Start_Date      DATETIME        NOT NULL DEFAULT getDate(),     -- 期間開始     ", _
        "    m19_End_Date        DATETIME        NOT NULL DEFAULT getDate(),     -- 期間終了     ", _
        "    m19_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m19_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m19_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m19_commend ADD CONSTRAINT I_m19_commend_P PRIMARY KEY (m19_code)", _
        "", _
        "CREATE TABLE m20_keyword(                                           -- キーワードマスタ", _
        "    m20_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    m20_j23_search_flg1 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    m20_j23_search_flg2 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    m20_name            NVARCHAR(100)   NOT NULL DEFAULT '',            -- キーワード", _
        "    m20_namey           NVARCHAR(100)   NOT NULL DEFAULT '',            -- キーワードよみ", _
        "    m20_namekey         NVARCHAR(100)   NOT NULL DEFAULT '',            -- キーワード検索用", _
        "    m20_nameykey        NVARCHAR(100)   NOT NULL DEFAULT '',            -- キーワードよみ検索用", _
        "    m20_entryflg1       SMALLINT        NOT NULL DEFAULT 0,             -- 登録者フラグ１   MARC[日外]がキーワード登録した場合は１、それ以外は0", _
        "    m20_entryflg2       SMALLINT        NOT NULL DEFAULT 1,             -- 登録者フラグ２   図書館がキーワード登録した場合は１、それ以外は0", _
        "    m20_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m20_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m20_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m20_keyword ADD CONSTRAINT I_m20_keyword_P PRIMARY KEY (m20_j23_code,m20_name,m20_namey)", _
        "", _
        "CREATE TABLE m21_subject(                                           -- 件名標目表マスタ", _
        "    m21_name            NVARCHAR(100)   NOT NULL DEFAULT '',            -- 件名表目表名", _
        "    m21_namey           NVARCHAR(100)   NOT NULL DEFAULT '',            -- 件名表目表名よみ", _
        "    m21_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m21_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m21_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m21_subject ADD CONSTRAINT I_m21_subject_P0 PRIMARY KEY (m21_name,m21_namey)", _
        "CREATE INDEX                           I_m21_subject_P1 ON m21_subject(m21_namey,m21_name)", _
        "", _
        "CREATE TABLE m22_user(                                              -- 利用者マスタ", _
        "    m22_code            VARCHAR(16)     NOT NULL DEFAULT '',            -- 利用者コード", _
        "    m22_m14_code        SMALLINT        NOT NULL DEFAULT 1,             -- 利用者権限コード", _
        "    m22_m01_code        SMALLINT        NOT NULL DEFAULT 0,             -- 学年コード", _
        "    m22_m02_code        SMALLINT        NOT NULL DEFAULT 1,             -- クラスコード", _
        "    m22_number          SMALLINT        NOT NULL DEFAULT 0,             -- 番号", _
        "    m22_update          DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 更新年度（現在有効）", _
        "    m22_m01_code_old    SMALLINT        NOT NULL DEFAULT 0,             -- 旧学年コード", _
        "    m22_m02_code_old    SMALLINT        NOT NULL DEFAULT 1,             -- 旧クラスコード", _
        "    m22_number_old      SMALLINT        NOT NULL DEFAULT 0,             -- 旧番号", _
        "    m22_update_old      DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 旧年度", _
        "    m22_sex             SMALLINT        NOT NULL DEFAULT 0,             -- 性別         0:未指定、1:男、2:女", _
        "    m22_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 利用者名", _
        "    m22_namey           NVARCHAR(40)    NOT NULL DEFAULT '',            -- 利用者名よみ", _
        "    m22_namekey         NVARCHAR(60)    NOT NULL DEFAULT '',            -- 利用者名【検索】", _
        "    m22_nameykey        NVARCHAR(60)    NOT NULL DEFAULT '',            -- 利用者名よみ【検索】", _
        "    m22_validflg        SMALLINT        NOT NULL DEFAULT 0,             -- 無効フラグ", _
        "    m22_graduationflg   SMALLINT        NOT NULL DEFAULT 0,             -- 在学フラグ", _
        "    m22_info            NVARCHAR(200)   NOT NULL DEFAULT '',            -- 備考", _
        "    m22_mastupdime      DATETIME        NOT NULL DEFAULT '1799/01/01',  -- メンテンナンス日付", _
        "    m22_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m22_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m22_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m22_user ADD CONSTRAINT I_m22_user_P PRIMARY KEY (m22_code)", _
        "", _
        "CREATE TABLE j23_book1(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_ksno_code       VARCHAR(40)     NOT NULL DEFAULT '',            -- ＫＳＮＯ", _
        "    j23_ksno_code_line  SMALLINT        NOT NULL DEFAULT 0,             -- 分冊番号", _
        "    j23_ksno_code_sub   INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ補助番号", _
        "    j23_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 不明本を含む冊数（一般検索）", _
        "    j23_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 不明本を除く冊数（高度検索）", _
        "    j23_code_local      VARCHAR(40)     NOT NULL DEFAULT '',            -- 旧システムＫＳＮＯ", _
        "    j23_isbn10          VARCHAR(20)     NOT NULL DEFAULT '',            -- ＩＳＢＮ１０番号", _
        "    j23_isbn13          VARCHAR(20)     NOT NULL DEFAULT '',            -- ＩＳＢＮ１３番号", _
        "    j23_bname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名", _
        "    j23_bnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名ヨミ", _
        "    j23_bnamey2         NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名ヨミ候補（誤読候補）", _
        "    j23_rname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 蔵書名", _
        "    j23_rnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 蔵書名ヨミ", _
        "    j23_fname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名", _
        "    j23_fnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名ヨミ", _
        "    j23_nname           NVARCHAR(150)   NOT NULL DEFAULT '',            -- 双書名", _
        "    j23_nnamey          NVARCHAR(150)   NOT NULL DEFAULT '',            -- 双書名ヨミ", _
        "    j23_nname2          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書名", _
        "    j23_nnamey2         NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書名ヨミ", _
        "    j23_nname3          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書番号", _
        "    j23_nnamey3         NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書番号ヨミ", _
        "    j23_cnote           NVARCHAR(300)   NOT NULL DEFAULT '',            -- 内容注記", _
        "    j23_cnotey          NVARCHAR(300)   NOT NULL DEFAULT '',            -- 内容注記ヨミ", _
        "    j23_keywordrealloc  SMALLINT        NOT NULL DEFAULT 0,             -- ＫＳＮＯによるキーワード再ダウンロード 0:不要  1:必要 (実行はメニュー内のみ)", _
        "    j23_keywordreallocd DATETIME        NOT NULL DEFAULT '1799/1/1',    -- ＫＳＮＯによるキーワード再ダウンロード時刻     ２週間以内は実行しない", _
        "    j23_centupdtime     DATETIME        NOT NULL DEFAULT '1799/1/1',    -- センター更新日付", _
        "    j23_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    j23_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book1 ADD CONSTRAINT I_j23_book1_P PRIMARY KEY (j23_code)", _
        "CREATE INDEX I_j23_book1_I1 ON j23_book1(j23_ksno_code,j23_ksno_code_sub,j23_ksno_code_line)", _
        "", _
        "", _
        "CREATE TABLE j23_book2(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    j23_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    j23_keyword         NVARCHAR(200)   NOT NULL DEFAULT '',            -- 個人件名標目", _
        "    j23_keywordy        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 個人件名標目ヨミ", _
        "    j23_onamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 原書名", _
        "    j23_note            NVARCHAR(200)   NOT NULL DEFAULT '',            -- 一般注記", _
        "    j23_pname           NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社", _
        "    j23_pnamey          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社ヨミ", _
        "    j23_sname           NVARCHAR(100)   NOT NULL DEFAULT '',            -- 発売者", _
        "    j23_snamey          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 発売者ヨミ", _
        "    j23_pdate           VARCHAR( 50)    NOT NULL DEFAULT '',            -- 出版年", _
        "    j23_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    j23_page            VARCHAR( 50)    NOT NULL DEFAULT '',            -- ページ数", _
        "    j23_size            VARCHAR( 50)    NOT NULL DEFAULT '',            -- 大きさ", _
        "    j23_volume          VARCHAR( 50)    NOT NULL DEFAULT '',            -- 巻次", _
        "    j23_version         VARCHAR( 50)    NOT NULL DEFAULT '',            -- 版表示", _
        "    j23_ndc             VARCHAR( 50)    NOT NULL DEFAULT '',            -- ＮＤＣ分類（半角）", _
        "    j23_MARC_ndc        VARCHAR( 50)    NOT NULL DEFAULT '',            -- ＭＡＲＣ ＮＤＣ分類（半角）", _
        "    j23_price           VARCHAR( 50)    NOT NULL DEFAULT '',            -- 定価(たぶん税抜)", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book2 ADD CONSTRAINT I_j23_book2_P PRIMARY KEY (j23_code)", _
        "", _
        "CREATE TABLE j23_book3(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    j23_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    j23_bnamekey        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名【検索】", _
        "    j23_bnameykey       NVARCHAR(250)   NOT NULL DEFAULT '',            -- 書名ヨミ【検索】", _
        "    j23_bnamey2key      NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名ヨミ候補（誤読候補）【検索】", _
        "    j23_rnamekey        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 蔵書名【検索】", _
        "    j23_rnameykey       NVARCHAR(250)   NOT NULL DEFAULT '',            -- 蔵書名ヨミ【検索】", _
        "    j23_fnamekey        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名【検索】", _
        "    j23_fnameykey       NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名ヨミ【検索】", _
        "    j23_nnamekey        NVARCHAR(150)   NOT NULL DEFAULT '',            -- 双書名【検索】", _
        "    j23_nnameykey       NVARCHAR(150)   NOT NULL DEFAULT '',            -- 双書名ヨミ【検索】", _
        "    j23_nname2key       NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書名【検索】", _
        "    j23_nnamey2key      NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書名ヨミ【検索】", _
        "    j23_cnotekey        NVARCHAR(300)   NOT NULL DEFAULT '',            -- 内容注記【検索】", _
        "    j23_cnoteykey       NVARCHAR(300)   NOT NULL DEFAULT '',            -- 内容注記ヨミ【検索】", _
        "    j23_keywordkey      NVARCHAR(200)   NOT NULL DEFAULT '',            -- 個人件名標目【検索】", _
        "    j23_keywordykey     NVARCHAR(200)   NOT NULL DEFAULT '',            -- 個人件名標目ヨミ【検索】", _
        "    j23_notekey         NVARCHAR(200)   NOT NULL DEFAULT '',            -- 一般注記【検索】", _
        "    -- j23_ndc_local       VARCHAR( 50)    NOT NULL DEFAULT '',            -- ＮＤＣ分類【検索】", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book3 ADD CONSTRAINT I_j23_book3_P PRIMARY KEY (j23_code)", _
        "", _
        "CREATE TABLE j23_book4(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    j23_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    j23_nname3key       NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書番号【検索】", _
        "    j23_nnamey3key      NVARCHAR(100)   NOT NULL DEFAULT '',            -- 下位の双書番号ヨミ【検索】", _
        "    j23_onameykey       NVARCHAR(200)   NOT NULL DEFAULT '',            -- 原書名【検索】", _
        "    j23_pnamekey        NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社【検索】", _
        "    j23_pnameykey       NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社ヨミ【検索】", _
        "    j23_snamekey        NVARCHAR(100)   NOT NULL DEFAULT '',            -- 発売者【検索】", _
        "    j23_snameykey       NVARCHAR(100)   NOT NULL DEFAULT '',            -- 発売者ヨミ【検索】", _
        "    j23_year            VARCHAR( 50)    NOT NULL DEFAULT '',            -- 出版年（日付データ）【検索】", _
        "    j23_pymd            VARCHAR( 50)    NOT NULL DEFAULT '',            -- 出版日（日付データ）【検索】", _
        "    j23_rpage           INTEGER         NOT NULL DEFAULT 0,             -- 実ページ数【検索】", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book4 ADD CONSTRAINT I_j23_book4_P PRIMARY KEY (j23_code)", _
        "", _
        "CREATE TABLE j23_book5(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索 (全冊数)(不明本を除く)", _
        "    j23_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索 (全冊数)(不明本を含む)", _
        " --   j23_bk_status1      SMALLINT        NOT NULL DEFAULT 0,             -- 書誌本状態　0:－－　1:貸出可　2:新着　3:貸出中　4:予約有　5:修理中　6:不明　7:紛失　8:禁帯　9:一時貸出（禁帯貸出）", _
        "    j23_bk_n_forlend1   SMALLINT        NOT NULL DEFAULT 0,             -- 貸出可能冊数", _
        "    j23_bk_n_lend1      SMALLINT        NOT NULL DEFAULT 0,             -- 貸出中冊数", _
        "    j23_bk_n_reserve1   SMALLINT        NOT NULL DEFAULT 0,             -- 予約中冊数", _
        " --   j23_bk_n_keep1      SMALLINT        NOT NULL DEFAULT 0,             -- 予約取置中冊数", _
        "    j23_bk_n_stop1      SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯冊数（在架）", _
        "    j23_bk_n_lend_stop1 SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯冊数（一時貸出）", _
        " --   j23_bk_n_repair     SMALLINT        NOT NULL DEFAULT 0,             -- 修理中冊数", _
        " --   j23_bk_n_exhibition SMALLINT        NOT NULL DEFAULT 0,             -- 展示中冊数", _
        " --   j23_bk_status2      SMALLINT        NOT NULL DEFAULT 0,             -- 書誌本状態　0:－－　1:貸出可　2:新着　3:貸出中　4:予約有　5:修理中　6:不明　7:紛失　8:禁帯　9:一時貸出（禁帯貸出）", _
        " --   j23_bk_n_all2       SMALLINT        NOT NULL DEFAULT 0,             -- 全冊数", _
        "    j23_bk_n_forlend2   SMALLINT        NOT NULL DEFAULT 0,             -- 貸出可能冊数", _
        "    j23_bk_n_lend2      SMALLINT        NOT NULL DEFAULT 0,             -- 貸出中冊数", _
        "    j23_bk_n_reserve2   SMALLINT        NOT NULL DEFAULT 0,             -- 予約中冊数", _
        "    j23_bk_n_stop2      SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯冊数（在架）", _
        "    j23_bk_n_lend_stop2 SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯冊数（一時貸出）", _
        "    j23_bk_ndate        DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 新着チェック日付", _
        "    j23_bk_n_newbook    SMALLINT        NOT NULL DEFAULT 0,             -- 新着中本冊数", _
        "    j23_bk_ndate1       DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 新着チェック日付", _
        "    j23_bk_ndate2       DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 新着チェック日付", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book5 ADD CONSTRAINT I_j23_book5_P PRIMARY KEY (j23_code)", _
        "", _
        "CREATE TABLE j23_book6(                                             -- 書誌マスタ", _
        "    j23_code            INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    j23_writerlist      NVARCHAR(1000)  NOT NULL DEFAULT '',            -- 著者名リスト", _
        "    j23_writerylist     NVARCHAR(1000)  NOT NULL DEFAULT '',            -- 著者名ヨミリスト", _
        "    j23_writerkeylist   NVARCHAR(1000)  NOT NULL DEFAULT '',            -- 著者名リスト【検索】", _
        "    j23_writerykeylist  NVARCHAR(1000)  NOT NULL DEFAULT '',            -- 著者名ヨミリスト【検索】", _
        "    j23_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE j23_book6 ADD CONSTRAINT I_j23_book6_P PRIMARY KEY (j23_code)", _
        "", _
        "CREATE TABLE m24_bookwriter(", _
        "    m24_j23_code            INTEGER     NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    m24_j23_search_flg1 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    m24_j23_search_flg2 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    m24_line            SMALLINT        NOT NULL DEFAULT 0,             -- 行番号", _
        "    m24_m25_name        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名", _
        "    m24_m25_namey       NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名ヨミ", _
        "    m24_m36_code        SMALLINT        NOT NULL DEFAULT 0,             -- 著者区分", _
        "    m24_m25_namekey     NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名【検索】", _
        "    m24_m25_nameykey    NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名ヨミ【検索】", _
        "    m24_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m24_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m24_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m24_bookwriter ADD CONSTRAINT I_m24_bookwriter_P PRIMARY KEY (m24_j23_code,m24_line)", _
        "", _
        "CREATE TABLE m25_writer(", _
        "    m25_name            NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名", _
        "    m25_namey           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者名ヨミ", _
        "    m25_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m25_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m25_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m25_writer ADD CONSTRAINT I_m25_writer_P PRIMARY KEY (m25_name,m25_namey)", _
        "", _
        "CREATE TABLE m26_publishing(", _
        "    m26_name            NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社", _
        "    m26_namey           NVARCHAR(100)   NOT NULL DEFAULT '',            -- 出版社ヨミ", _
        "    m26_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m26_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m26_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m26_publishing ADD CONSTRAINT I_m26_publishing_P PRIMARY KEY (m26_name,m26_namey)", _
        "", _
        "CREATE TABLE m27_item(", _
        "    m27_j23_code            INTEGER     NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    m27_j23_search_flg1 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索", _
        "    m27_j23_search_flg2 SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索", _
        "    m27_line            SMALLINT        NOT NULL DEFAULT 0,             -- 行番号", _
        "    m27_bname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名", _
        "    m27_bnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 書名ヨミ", _
        "    m27_fname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名", _
        "    m27_fnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 副書名ヨミ", _
        "    m27_wname           NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者", _
        "    m27_wnamey          NVARCHAR(200)   NOT NULL DEFAULT '',            -- 著者ヨミ", _
        "    m27_m36_code        SMALLINT        NOT NULL DEFAULT 0,             -- 著者区分", _
        "    m27_bnameykey       NVARCHAR(250)   NOT NULL DEFAULT '',            -- 書名ヨミ【検索】", _
        "    m27_fnameykey       NVARCHAR(250)   NOT NULL DEFAULT '',            -- 副書名ヨミ【検索】", _
        "    m27_wnameykey       NVARCHAR(250)   NOT NULL DEFAULT '',            -- 著者ヨミ【検索】", _
        "    m27_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m27_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m27_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m27_item ADD CONSTRAINT I_m27_item_P PRIMARY KEY (m27_j23_code,m27_line)", _
        "", _
        "", _
        "CREATE TABLE m29_searchuser(                                          -- 利用者検索権限マスタ", _
        "    m29_m22_code        VARCHAR(10)     NOT NULL DEFAULT '',            -- 利用者コード", _
        "    m29_date_start      DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 有効開始日付", _
        "    m29_date_end        DATETIME        NOT NULL DEFAULT '1799/01/01',  -- 有効終了日付", _
        "    m29_validflg        SMALLINT        NOT NULL DEFAULT 0,             -- 無効フラグ 0:有効　1:無効", _
        "    m29_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m29_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m29_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m29_searchuser ADD CONSTRAINT I_m29_searchuser_P PRIMARY KEY (m29_m22_code,m29_date_start,m29_date_end)", _
        "", _
        "CREATE TABLE m30_collection(", _
        "    m30_code            VARCHAR(13)     NOT NULL,                       -- 蔵書番号", _
        "    m30_j23_ksno_code   VARCHAR(40)     NOT NULL DEFAULT '',            -- ＫＳＮＯ", _
        "    m30_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    m30_isbn_inp        VARCHAR(20)     NOT NULL DEFAULT '',            -- 入力ＩＳＢＮ番号（１０・１３どちらも可）", _
        "    m30_isbn_chk        VARCHAR(20)     NOT NULL DEFAULT '',            -- 点検ＩＳＢＮ番号（１０・１３どちらも可）", _
        "    m30_search_flg1     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 一般検索(j23_book1のコピー)", _
        "    m30_search_flg2     SMALLINT        NOT NULL DEFAULT 1,             -- 検索対象フラグ 高度検索(j23_book1のコピー)", _
        "    m30_ownflg          SMALLINT        NOT NULL DEFAULT 0,             -- 自館所蔵フラグ    0:自館 0以外:他館", _
        "    m30_closeflg        SMALLINT        NOT NULL DEFAULT 0,             -- 検索時対象フラグ  0:検索対象  0以外:検索対象外", _
        "    m30_stopflg         SMALLINT        NOT NULL DEFAULT 0,             -- 禁帯出フラグ      0:通常、1:禁帯出", _
        "    m30_furnishingsflg  SMALLINT        NOT NULL DEFAULT 0,             -- 備品フラグ        0:消耗品、1:備品", _
        "    m30_taxflg          SMALLINT        NOT NULL DEFAULT 0,             -- 消費税フラグ      0:税込み、1:税抜き", _
        "    m30_m05_code        SMALLINT        NOT NULL DEFAULT 0,             -- 場所コード", _
        "    m30_m31_code        SMALLINT        NOT NULL DEFAULT 0,             -- 排架場所コード", _
        "    m30_m15_code        SMALLINT        NOT NULL DEFAULT 0,             -- メディアコード", _
        "    m30_ndc             VARCHAR(10)     NOT NULL DEFAULT '',            -- NDC分類", _
        "    m30_ndc1            VARCHAR(10)     NOT NULL DEFAULT '',            -- NDC分類 別置記号を考慮したもの", _
        "    m30_ndc1w           VARCHAR(4)      NOT NULL DEFAULT '',            -- NDC分類 別置記号を考慮したもの（統計処理用作業エリア）", _
        "    m30_pricew          INT             NOT NULL DEFAULT 0,             -- 購入価格 統計処理用", _
        "    m30_inputday        DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 入力日", _
        "    m30_receiveday      DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 受入日", _
        "    m30_m03_code        SMALLINT        NOT NULL DEFAULT 0,             -- 財源コード", _
        "    m30_m04_code        SMALLINT        NOT NULL DEFAULT 0,             -- 受入先コード", _
        "    m30_m37_code        SMALLINT        NOT NULL DEFAULT 0,             -- 寄贈者コード", _
        "    m30_m38_code        SMALLINT        NOT NULL DEFAULT 0,             -- ラベルパターン", _
        "    m30_m39_code        SMALLINT        NOT NULL DEFAULT 0,             -- 請求記号パターン", _
        "    m30_price           INT             NOT NULL DEFAULT -1,            -- 購入価格 税は「m30_taxflg」による", _
        "    m30_price2          INT             NOT NULL DEFAULT -1,            -- 購入価格（税抜き本体）", _
        "    m30_furnishings     VARCHAR(20)     NOT NULL DEFAULT '',            -- 備品番号", _
        "    m30_pdate           VARCHAR(10)     NOT NULL DEFAULT '',            -- 出版年月日", _
        "    m30_version         NVARCHAR(50)    NOT NULL DEFAULT '',            -- 版表示", _
        "    m30_another         VARCHAR(4)      NOT NULL DEFAULT '',            -- 別置記号", _
        "    m30_writermarc      VARCHAR(20)     NOT NULL DEFAULT '',            -- 著者記号", _
        "    m30_libmarc         VARCHAR(20)     NOT NULL DEFAULT '',            -- 図書記号", _
        "    m30_volmarc         VARCHAR(20)     NOT NULL DEFAULT '',            -- 巻記号", _
        "    m30_info            NVARCHAR(200)   NOT NULL DEFAULT '',            -- 備考", _
        "    m30_lendflg         SMALLINT        NOT NULL DEFAULT 0,             -- 貸出可能フラグ   0:貸出可能、1:貸出不可", _
        "    m30_lendingflg      SMALLINT        NOT NULL DEFAULT 0,             -- 貸出中フラグ     0:在架、1:貸出中、2:取置き中", _
        "    m30_checkflg        SMALLINT        NOT NULL DEFAULT 0,             -- 点検フラグ", _
        "    m30_repairflg       SMALLINT        NOT NULL DEFAULT 0,             -- 修理フラグ", _
        "    m30_exhibitionflg   SMALLINT        NOT NULL DEFAULT 0,             -- 展示フラグ", _
        "    m30_exhibit_m05_cd  SMALLINT        NOT NULL DEFAULT -1,            -- 展示場所コード", _
        "    m30_exhibit_m31_cd  SMALLINT        NOT NULL DEFAULT -1,            -- 展示排架場所コード", _
        "    m30_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ", _
        "    m30_checkday        DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 最終点検日   1900/01/01以前なら入力なし", _
        "    m30_lendday         DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 貸出処理日   1900/01/01以前なら入力なし", _
        "    m30_returnday       DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 返却処理日   1900/01/01以前なら入力なし", _
        "    m30_planday         DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 返却予定日   1900/01/01以前なら入力なし", _
        "    m30_delayday        DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 長期延滞日   1900/01/01以前なら入力なし", _
        "    m30_d01_code        BIGINT          NOT NULL DEFAULT 0 ,            -- 貸出番号     1から連番", _
        "    m30_reserve         SMALLINT        NOT NULL DEFAULT 0,             -- 予約中       0:予約なし　0以外:予約件数", _
        "    m30_newbookday      DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 新着本である期日", _
        "    m30_newbook         SMALLINT        NOT NULL DEFAULT 0,             -- 新着中       0:通常      1:新着", _
        "    m30_status          SMALLINT        NOT NULL DEFAULT 0,             -- 状態", _
        "    m30_unknownflg      SMALLINT        NOT NULL DEFAULT 0,             -- 不明フラグ       0:不明でない  1:返却されなかった  2:点検で見つからなかった", _
        "    m30_unknownday      DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 不明日", _
        "    m30_lossflg         SMALLINT        NOT NULL DEFAULT 0,             -- 紛失フラグ", _
        "    m30_lossday         DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 紛失日", _
        "    m30_m22_code        VARCHAR(10)     NOT NULL DEFAULT '',            -- 不明／紛失者コード", _
        "    m30_remove          SMALLINT        NOT NULL DEFAULT -1,            -- 除籍事由コード", _
        "    m30_removeday       DATETIME        NOT NULL DEFAULT '1799/1/1',    -- 除籍日", _
        "    m30_orderday        DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_deliveryday     DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_collectday      DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_orderday2       DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_deliveryday2    DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_mastupdime      DATETIME        NOT NULL DEFAULT '1799/1/1',", _
        "    m30_label_str       NVARCHAR(80)    NOT NULL DEFAULT '',            -- 背ラベル記号", _
        "    m30_askmarc_str     NVARCHAR(80)    NOT NULL DEFAULT '',            -- 請求記号", _
        "    m30_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m30_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m30_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m30_collection ADD CONSTRAINT I_m30_collection_P PRIMARY KEY (m30_code)", _
        "", _
        "CREATE TABLE m31_bookshelf( -- 排架場所マスタ", _
        "    m31_m05_code        SMALLINT        NOT NULL DEFAULT 0,             -- 場所コード", _
        "    m31_code            SMALLINT        NOT NULL DEFAULT 0,             -- 排架場所コード", _
        "    m31_name            NVARCHAR(30)    NOT NULL DEFAULT '',            -- 排架場所名", _
        "    m31_image           VARCHAR(500)    NOT NULL DEFAULT '',            -- 排架位置イメージパス", _
        "    m31_image_posx      INTEGER         NOT NULL DEFAULT 0,             -- 排架位置マーク座標Ｘ(%)", _
        "    m31_image_posy      INTEGER         NOT NULL DEFAULT 0,             -- 排架位置マーク座標Ｙ(%)", _
        "    m31_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m31_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m31_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m31_bookshelf ADD CONSTRAINT I_m31_bookshelf_P PRIMARY KEY (m31_m05_code,m31_code)", _
        "", _
        "CREATE TABLE m36_writerdiv(                                         -- 著者区分", _
        "    m36_code            SMALLINT        NOT NULL,                       -- 著者区分コード", _
        "    m36_name            NVARCHAR(10)    NOT NULL,                       -- 著者区分名", _
        "    m36_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m36_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m36_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m36_writerdiv ADD CONSTRAINT I_m36_writerdiv_P PRIMARY KEY (m36_code)", _
        "", _
        "CREATE TABLE m37_present(                                           -- 寄贈者マスタ", _
        "    m37_code            SMALLINT        NOT NULL,                       -- 寄贈者名コード", _
        "    m37_name            NVARCHAR(20)    NOT NULL ,                      -- 寄贈者名称", _
        "    m37_valid           SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ   0:有効、1:無効（結果の表示のみに有効）", _
        "    m37_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m37_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m37_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m37_present ADD CONSTRAINT I_m37_present_P PRIMARY KEY (m37_code)", _
        "", _
        "CREATE TABLE m38_label(                                             -- ラベルパターンマスタ", _
        "    m38_code            SMALLINT        NOT NULL DEFAULT 0,             -- ラベルパターンコード", _
        "    m38_1factorleft     SMALLINT        NOT NULL DEFAULT 0,             -- １段目左要素", _
        "    m38_1stop           SMALLINT        NOT NULL DEFAULT 0,             -- １段目区切り", _
        "    m38_1factorright    SMALLINT        NOT NULL DEFAULT 0,             -- １段目右要素", _
        "    m38_2factorleft     SMALLINT        NOT NULL DEFAULT 0,             -- ２段目左要素", _
        "    m38_2stop           SMALLINT        NOT NULL DEFAULT 0,             -- ２段目区切り", _
        "    m38_2factorright    SMALLINT        NOT NULL DEFAULT 0,             -- ２段目右要素", _
        "    m38_3factorleft     SMALLINT        NOT NULL DEFAULT 0,             -- ３段目左要素", _
        "    m38_3stop           SMALLINT        NOT NULL DEFAULT 0,             -- ３段目区切り", _
        "    m38_3factorright    SMALLINT        NOT NULL DEFAULT 0,             -- ３段目右要素", _
        "    m38_step            SMALLINT        NOT NULL DEFAULT 3,             -- 段数", _
        "    m38_NDC_marc        SMALLINT        NOT NULL DEFAULT 0,             -- 枠に文字をつける　0:文字なし　0以外:枠に文字付き", _
        "    m38_NDC_marc1       SMALLINT        NOT NULL DEFAULT 0,             -- 枠に文字がありNDCを表示している時１文字目のＮＤＣとみなす　0:みなさない　0以外:みなす", _
        "    m38_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m38_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m38_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m38_label ADD CONSTRAINT I_m38_label_P PRIMARY KEY (m38_code)", _
        "", _
        "CREATE TABLE m39_askmarc(                                           -- 請求記号パターンマスタ", _
        "    m39_code            SMALLINT        NOT NULL DEFAULT 0,             -- 請求記号パターンコード", _
        "    m39_factor1         SMALLINT        NOT NULL DEFAULT 0,             -- 要素－１", _
        "    m39_stop1           SMALLINT        NOT NULL DEFAULT 0,             -- 区切り－１", _
        "    m39_factor2         SMALLINT        NOT NULL DEFAULT 0,             -- 要素－２", _
        "    m39_stop2           SMALLINT        NOT NULL DEFAULT 0,             -- 区切り－２", _
        "    m39_factor3         SMALLINT        NOT NULL DEFAULT 0,             -- 要素－３", _
        "    m39_stop3           SMALLINT        NOT NULL DEFAULT 0,             -- 区切り－３", _
        "    m39_factor4         SMALLINT        NOT NULL DEFAULT 0,             -- 要素－４", _
        "    m39_stop4           SMALLINT        NOT NULL DEFAULT 0,             -- 区切り－４", _
        "    m39_factor5         SMALLINT        NOT NULL DEFAULT 0,             -- 要素－５", _
        "    m39_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m39_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m39_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m39_askmarc ADD CONSTRAINT I_m39_askmarc_P PRIMARY KEY (m39_code)", _
        "", _
        "CREATE TABLE m40_menudiv(                                           -- メニュー分類マスタ", _
        "    m40_code            SMALLINT        NOT NULL,                       -- メニュー分類コード", _
        "    m40_name            NVARCHAR(10)    NOT NULL ,                      -- メニュー分類名", _
        "    m40_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m40_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m40_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m40_menudiv ADD CONSTRAINT I_m40_menudiv_P PRIMARY KEY (m40_code)", _
        "", _
        "CREATE TABLE m41_menu(                                              -- メニューマスタ", _
        "    m41_m40_code        SMALLINT        NOT NULL DEFAULT 9,             -- メニュー分類コード", _
        "    m41_code            SMALLINT        NOT NULL DEFAULT 99,            -- メニューコード", _
        "    m41_name            NVARCHAR(20)    NOT NULL DEFAULT '未設定',      -- メニュー名", _
        "    m41_programid       VARCHAR(500)    NOT NULL DEFAULT '',            -- プログラムＩＤ（未使用）", _
        "    m41_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m41_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m41_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m41_menu ADD CONSTRAINT I_m41_menu_P PRIMARY KEY (m41_m40_code,m41_code)", _
        "", _
        "CREATE TABLE m42_opemenu(                                           -- 操作権限別メニューマスタ", _
        "    m42_m18_code        SMALLINT        NOT NULL DEFAULT 0,             -- 操作権限コード", _
        "    m42_m40_code        SMALLINT        NOT NULL DEFAULT 0,             -- メニュー分類コード", _
        "    m42_m41_code        SMALLINT        NOT NULL DEFAULT 0,             -- メニューコード", _
        "    m42_validflg        SMALLINT        NOT NULL DEFAULT 0,             -- 有効フラグ", _
        "    m42_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m42_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m42_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m42_opemenu ADD CONSTRAINT I_m42_opemenu_P PRIMARY KEY (m42_m18_code,m42_m40_code,m42_m41_code)", _
        "", _
        "CREATE TABLE m53_marccv(                                            -- ラベル記号変換マスタ", _
        "    m53_word            NVARCHAR(1)     NOT NULL DEFAULT '',            -- 変換前文字", _
        "    m53_katakana        NVARCHAR(5)     NOT NULL DEFAULT '',            -- カタナカ", _
        "    m53_hiragana        NVARCHAR(5)     NOT NULL DEFAULT '',            -- ひらがな", _
        "    m53_romaji          NVARCHAR(5)     NOT NULL DEFAULT '',            -- ローマ字", _
        "    m53_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m53_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m53_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m53_marccv ADD CONSTRAINT I_m53_marccv_P PRIMARY KEY (m53_word)", _
        "", _
        "CREATE TABLE m54_award(                                             -- 多読賞状マスタ", _
        "    m54_title           NVARCHAR(40)    NOT NULL DEFAULT '',            -- タイトル", _
        "    m54_word            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 見出し", _
        "    m54_sentense        NVARCHAR(400)   NOT NULL DEFAULT '',            -- 本文", _
        "    m54_wakudata        NVARCHAR(200)   NOT NULL DEFAULT '',            -- 枠のイメージデータ", _
        "    m54_footer          NVARCHAR(100)   NOT NULL DEFAULT '',            -- 学校名称など", _
        "    m54_prnt_m01        SMALLINT        NOT NULL DEFAULT 0,             -- 学コード印刷　0:印刷無し", _
        "    m54_prnt_m02        SMALLINT        NOT NULL DEFAULT 0,             -- 組コード印刷　0:印刷無し", _
        "    m54_prnt_m22        SMALLINT        NOT NULL DEFAULT 0,             -- 番コード印刷　0:印刷無し", _
        "    m54_prnt_cnt        SMALLINT        NOT NULL DEFAULT 1,             -- 冊数印刷　0:印刷無し", _
        "    m54_m01_code        SMALLINT        NOT NULL DEFAULT 0,             -- 学年コード　99:その他", _
        "    m54_count_s         INTEGER         NOT NULL DEFAULT 0,             -- 貸出回数（下限）", _
        "    m54_count_e         INTEGER         NOT NULL DEFAULT 99999,         -- 貸出回数（上限）", _
        "    m54_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m54_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m54_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m54_award ADD CONSTRAINT I_m54_award_P PRIMARY KEY (m54_title)", _
        "", _
        "CREATE TABLE m57_uri(", _
        "    m57_marc_uri        VARCHAR(500)    NOT NULL DEFAULT '',", _
        "    m57_sync_uri        VARCHAR(500)    NOT NULL DEFAULT '',", _
        "    m57_sync3_uri       VARCHAR(500)    NOT NULL DEFAULT 'http://sync.example/dbsync3/dbsync3.php',", _
        "    m57_sync3_flag      SMALLINT        NOT NULL DEFAULT 0,             -- 同期フラグ   0:同期実行  1:同期無", _
        "    m57_proxy_addr      VARCHAR(500)    NOT NULL DEFAULT '',", _
        "    m57_proxy_port      VARCHAR(500)    NOT NULL DEFAULT '',", _
        "    m57_Protocol        VARCHAR(10)     NOT NULL DEFAULT '1.1',", _
        "    m57_auto_time       SMALLINT        NOT NULL DEFAULT 0 ,", _
        "    m57_auto_backup     SMALLINT        NOT NULL DEFAULT 0 ,", _
        "    m57_auto_delete     SMALLINT        NOT NULL DEFAULT 0 ,", _
        "    m57_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    m57_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    m57_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE m57_uri ADD CONSTRAINT I_m57_uri_P PRIMARY KEY (m57_marc_uri)", _
        "", _
        "CREATE TABLE w02w_user_ranking(", _
        "    w02w_code            VARCHAR(10)     NOT NULL DEFAULT '',            -- 利用者コード", _
        "    w02w_m01_code        SMALLINT        NOT NULL DEFAULT 0,             -- 学年コード", _
        "    w02w_m02_code        SMALLINT        NOT NULL DEFAULT 1,             -- クラスコード", _
        "    w02w_number          SMALLINT        NOT NULL DEFAULT 0,             -- 番号", _
        "    w02w_sex             SMALLINT        NOT NULL DEFAULT 0,             -- 性別         0:未指定、1:男、2:女", _
        "    w02w_name            NVARCHAR(40)    NOT NULL DEFAULT '',            -- 利用者名", _
        "    w02w_rank1_1         INTEGER         NOT NULL DEFAULT 0,             -- 冊数全校順位", _
        "    w02w_rank1_2         INTEGER         NOT NULL DEFAULT 0,             -- 冊数学年順位", _
        "    w02w_rank1_3         INTEGER         NOT NULL DEFAULT 0,             -- 冊数クラス順位", _
        "    w02w_rank2_1         INTEGER         NOT NULL DEFAULT 0,             -- ページ数全校順位", _
        "    w02w_rank2_2         INTEGER         NOT NULL DEFAULT 0,             -- ページ数学年順位", _
        "    w02w_rank2_3         INTEGER         NOT NULL DEFAULT 0,             -- ページ数クラス順位", _
        "    w02w_rank1_value     BIGINT          NOT NULL DEFAULT 0,             -- 読書冊数", _
        "    w02w_rank2_value     BIGINT          NOT NULL DEFAULT 0,             -- 読書ページ数", _
        "    w02w_date_s          VARCHAR(32)     NOT NULL DEFAULT '1799/01/01',  -- 集計開始日", _
        "    w02w_date_e          VARCHAR(32)     NOT NULL DEFAULT '2100/01/01',  -- 集計終了日", _
        "    w02w_m15_code        SMALLINT        NOT NULL DEFAULT 1,             -- 集計メディアコード", _
        "    w02w_m07_code        VARCHAR(2)      NOT NULL DEFAULT ' ')           -- 集計ＮＤＣ大分類コード", _
        "", _
        "ALTER TABLE w02w_user_ranking ADD CONSTRAINT I_w02w_user_ranking_P  PRIMARY KEY         (w02w_code)", _
        "CREATE INDEX                                 I_w02w_user_ranking_P1 ON w02w_user_ranking(w02w_rank1_1)", _
        "CREATE INDEX                                 I_w02w_user_ranking_P2 ON w02w_user_ranking(w02w_rank2_1)", _
        "", _
        "CREATE TABLE w02w_collect_ranking1(", _
        "    w02w_m30_code        VARCHAR(13)     NOT NULL,                       -- 蔵書番号", _
        "    w02w_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    w02w_lend_count      INTEGER         NOT NULL DEFAULT 0)             -- 貸出回数", _
        "", _
        "ALTER TABLE w02w_collect_ranking1 ADD CONSTRAINT I_w02w_collect_ranking1_P  PRIMARY KEY         (w02w_m30_code)", _
        "", _
        "CREATE TABLE w02w_collect_ranking2(", _
        "    w02w_m30_code        VARCHAR(13)     NOT NULL,                       -- 蔵書番号", _
        "    w02w_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    w02w_lend_count      INTEGER         NOT NULL DEFAULT 0)             -- 貸出回数", _
        "", _
        "ALTER TABLE w02w_collect_ranking2 ADD CONSTRAINT I_w02w_collect_ranking2_P  PRIMARY KEY         (w02w_m30_code)", _
        "", _
        "CREATE TABLE w02w_collect_ranking3(", _
        "    w02w_m30_code        VARCHAR(13)     NOT NULL,                       -- 蔵書番号", _
        "    w02w_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    w02w_lend_count      INTEGER         NOT NULL DEFAULT 0)             -- 貸出回数", _
        "", _
        "ALTER TABLE w02w_collect_ranking3 ADD CONSTRAINT I_w02w_collect_ranking3_P  PRIMARY KEY         (w02w_m30_code)", _
        "", _
        "CREATE TABLE w02w_book_ranking(", _
        "    w02w_j23_code        INTEGER         NOT NULL DEFAULT 0,             -- ＫＳＮＯ内部管理番号", _
        "    w02w_collect_count   INTEGER         NOT NULL DEFAULT 0,             -- 蔵書冊数", _
        "    w02w_lend_count      INTEGER         NOT NULL DEFAULT 0)             -- 貸出回数", _
        "", _
        "ALTER TABLE w02w_book_ranking    ADD CONSTRAINT I_w02w_book_ranking_P     PRIMARY KEY         (w02w_j23_code)", _
        "", _
        "CREATE TABLE w01_collect360(                                        -- 蔵書点検エラーワーク", _
        "    w01_code            BIGINT          NOT NULL,                       -- エラー管理番号", _
        "    w01_m05_code        SMALLINT        NOT NULL,                       -- 場所コード", _
        "    w01_m31_code        SMALLINT        NOT NULL,                       -- 排架場所コード", _
        "    w01_m30_code        VARCHAR(13)     NOT NULL,                       -- 蔵書番号", _
        "    w01_reason          VARCHAR(20)     NOT NULL,                       -- エラー内容", _
        "    w01_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    w01_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    w01_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE w01_collect360 ADD CONSTRAINT I_w01_collect360_P PRIMARY KEY (w01_code)", _
        "", _
        "CREATE TABLE w02_user(", _
        "    w02_code            VARCHAR(10)     NOT NULL DEFAULT '',", _
        "    w02_name            NVARCHAR(20)    NOT NULL DEFAULT '',", _
        "    w02_namey           NVARCHAR(20)    NOT NULL DEFAULT '',", _
        "    w02_m13_code        VARCHAR(12)     NOT NULL DEFAULT '',", _
        "    w02_m01_code        SMALLINT        NOT NULL DEFAULT 0,             -- ", _
        "    w02_m02_code        SMALLINT        NOT NULL DEFAULT 1,", _
        "    w02_number          SMALLINT        NOT NULL DEFAULT 0,", _
        "    w02_sex             SMALLINT        NOT NULL DEFAULT 0,", _
        "    w02_validflg        SMALLINT        NOT NULL DEFAULT 0,", _
        "    w02_graduationflg   SMALLINT        NOT NULL DEFAULT 0,", _
        "    w02_m14_code        SMALLINT        NOT NULL DEFAULT 1,", _
        "    w02_info            NVARCHAR(200)   NOT NULL DEFAULT '',", _
        "    w02_mastupdime      DATETIME        NOT NULL DEFAULT '2100/01/01',", _
        "    w02_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    w02_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    w02_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE w02_user ADD CONSTRAINT I_w02_user_P PRIMARY KEY (w02_code)", _
        "", _
        "CREATE TABLE w09_kanji(", _
        "    w09_name            VARCHAR(100)    NOT NULL DEFAULT '',            -- ", _
        "    w09_order           VARCHAR(100)    NOT NULL DEFAULT '',            -- ", _
        "    w09_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    w09_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    w09_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE w09_kanji ADD CONSTRAINT I_w09_kanji_P PRIMARY KEY (w09_name)", _
        "", _
        "CREATE TABLE d98_msglog(", _
        "    d98_id              VARCHAR(10)     NOT NULL DEFAULT '',            -- 登録分類ＩＤ", _
        "    d98_class           VARCHAR(10)     NOT NULL DEFAULT '',            -- 優先度", _
        "    d98_time            DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付 ", _
        "    d98_n               INTEGER         NOT NULL DEFAULT 0,             -- 同時刻のエラー回避", _
        "    d98_data            NVARCHAR(1000)  NOT NULL DEFAULT '')            -- データ 改行などは不可", _
        "", _
        "ALTER TABLE d98_msglog ADD CONSTRAINT I_d98_msglog_P PRIMARY KEY (d98_id,d98_class,d98_time,d98_n)", _
        "", _
        "CREATE TABLE s00_version(", _
        "    k                   CHAR(2) NOT NULL DEFAULT 'P' ,", _
        "    v                   INT DEFAULT 5,", _
        "    m                   INT DEFAULT 0,", _
        "    r                   INT DEFAULT 0,", _
        "    s                   VARCHAR(1024) NOT NULL DEFAULT '',", _
        "    s00_instime         DATETIME        NOT NULL DEFAULT getDate(),     -- 登録日付     ", _
        "    s00_updtime         DATETIME        NOT NULL DEFAULT getDate(),     -- 更新日付     ", _
        "    s00_syncflg         SMALLINT        NOT NULL DEFAULT 1)             -- 同期フラグ   0：同期完了、以外：同期必要（100までインクリメント）", _
        "", _
        "ALTER TABLE s00_version ADD CONSTRAINT I_s00_version_P PRIMARY KEY (k)", _
        "", _
        "END", _
        ""}
#End Region

End Module
