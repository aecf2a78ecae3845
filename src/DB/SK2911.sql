-- 企画回収率表（SK2911）のスキーマ：メッセージと各マスタ・トランザクション。デモデータは入れない。
CREATE TABLE message_mst (
    msg_no  integer PRIMARY KEY,
    msg     varchar(200) NOT NULL
);

-- 店舗マスタ
CREATE TABLE tenpo_mst (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,
    nm      varchar(40) NOT NULL,
    PRIMARY KEY (kaisya, cd)
);

-- 担当者マスタ（tenpo は所属店舗）
CREATE TABLE tanto_mst (
    kaisya  integer NOT NULL,
    cd      bigint NOT NULL,
    nm      varchar(40) NOT NULL,
    tenpo   integer NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, cd)
);

-- 名称マスタ（MAIN 999 SUB 1 有効年数、SUB 150 企画クーポンの決済コード）
CREATE TABLE sname_mst (
    kaisya  integer NOT NULL,
    main    integer NOT NULL,
    sub     bigint NOT NULL,
    nm      varchar(40) NOT NULL DEFAULT '',
    value1  numeric(15, 3) NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, main, sub)
);

-- システムマスタ（期首月・締日）
CREATE TABLE systm_mst (
    kaisya  integer PRIMARY KEY,
    hajime  integer NOT NULL,
    sime    integer NOT NULL
);

-- 顧客マスタ
CREATE TABLE kokyaku_mst (
    kaisya  integer NOT NULL,
    cd      bigint NOT NULL,
    nm      varchar(40) NOT NULL DEFAULT '',
    tenpo   integer NOT NULL,
    tanto   bigint NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, cd)
);

-- 企画マスタ（日付は yyyymmdd）
CREATE TABLE kikaku_mst (
    kaisya   integer NOT NULL,
    cd       integer NOT NULL,
    tenpo    integer NOT NULL,
    nm       varchar(40) NOT NULL,
    strdate  integer NOT NULL,
    enddate  integer NOT NULL,
    keihi    integer NOT NULL DEFAULT 0,
    memo1    varchar(100) NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, cd, tenpo)
);

-- 企画対象顧客
CREATE TABLE kikaku_tr (
    kaisya   integer NOT NULL,
    kikaku   integer NOT NULL,
    kokyaku  bigint NOT NULL,
    PRIMARY KEY (kaisya, kikaku, kokyaku)
);

-- 売上（hiduke は yyyymmdd、tender は決済コード）
CREATE TABLE uriage_tr (
    kaisya   integer NOT NULL,
    tenpo    integer NOT NULL,
    hiduke   integer NOT NULL,
    denno    integer NOT NULL,
    kokyaku  bigint NOT NULL DEFAULT 0,
    tanto    bigint NOT NULL DEFAULT 0,
    tender   integer NOT NULL DEFAULT 0,
    tensu    numeric(11, 2) NOT NULL DEFAULT 0,
    kingaku  numeric(13, 0) NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, tenpo, hiduke, denno)
);

INSERT INTO message_mst (msg_no, msg) VALUES
    (15, '対象データがありません。'),
    (17, '入力内容に誤りがあります。'),
    (20, 'エラーが発生しました。'),
    (21, '処理を中止しました。'),
    (22, 'ファイルの上書きが許可されませんでした。'),
    (24, '印刷中です。'),
    (25, '印刷が終了しました。'),
    (26, 'ＣＳＶ書出し中です。'),
    (27, 'ＣＳＶ書出しが終了しました。'),
    (28, 'ＰＤＦ作成中です。'),
    (29, 'ＰＤＦ書出し中です。'),
    (37, '処理中です。しばらくお待ちください。'),
    (90, '画面定義ファイルが読み込めません。');
