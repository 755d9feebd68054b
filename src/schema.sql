-- MT2116 schema on PostgreSQL (in place of the suite's Oracle database).
CREATE TABLE urtzm (            -- time-band sales
  urdate  integer NOT NULL,     -- yyyymmdd
  tenpo   integer NOT NULL,     -- store
  tzone   integer NOT NULL,     -- time band (sname MAIN 5)
  dbnri   integer NOT NULL DEFAULT 0,  -- 大分類
  bunri   integer NOT NULL DEFAULT 0,  -- 分類
  bumon   integer NOT NULL DEFAULT 0,  -- 部門
  siire   integer NOT NULL DEFAULT 0,  -- 仕入先
  maker   bigint  NOT NULL DEFAULT 0,  -- メーカー
  class   integer NOT NULL DEFAULT 0,  -- クラス
  syohn   bigint  NOT NULL DEFAULT 0,  -- 商品
  tanto   integer NOT NULL DEFAULT 0,  -- 担当者
  tokui   bigint  NOT NULL DEFAULT 0,  -- 得意先
  report  integer NOT NULL DEFAULT 0,  -- レポート
  itaku   integer NOT NULL DEFAULT 0,  -- 委託
  regi    integer NOT NULL DEFAULT 0,  -- レジ
  kyaku   numeric NOT NULL DEFAULT 0,  -- customers
  kosu    numeric NOT NULL DEFAULT 0,  -- quantity
  urkei   numeric NOT NULL DEFAULT 0   -- amount
);
CREATE INDEX urtzm_idx_1 ON urtzm (urdate, tenpo, tzone);
CREATE TABLE sname (            -- name master
  kaisya integer NOT NULL, main integer NOT NULL, sub bigint NOT NULL,
  nm varchar(40) NOT NULL, value1 numeric NOT NULL DEFAULT 0, value2 numeric NOT NULL DEFAULT 0,
  PRIMARY KEY (kaisya, main, sub));
CREATE TABLE tenpo (            -- store master
  kaisya integer NOT NULL, tenpo integer NOT NULL, nm varchar(40) NOT NULL,
  PRIMARY KEY (kaisya, tenpo));
CREATE TABLE systm (            -- system master
  kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE msgmf (            -- messages
  msgno integer PRIMARY KEY, msg varchar(200) NOT NULL);
INSERT INTO msgmf VALUES
 (15, '該当するデータがありません。'),
 (17, '入力内容に誤りがあります。'),
 (20, 'エラーです。'),
 (21, 'キャンセルされました。'),
 (22, 'ファイル名が入力されていません。'),
 (23, 'ファイル名が入力されていません。'),
 (24, '印刷中です。'),
 (25, '印刷しました。'),
 (26, 'データーを保存中です。'),
 (27, 'データーを保存しました。'),
 (28, 'ＰＤＦ作成中です。'),
 (29, 'ＰＤＦを作成します。'),
 (37, '実行中です。'),
 (87, '名称未登録'),
 (90, '画面定義ファイルが読めません。');
