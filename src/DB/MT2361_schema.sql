-- MT2361 仕入先別分類仕入一覧表 : PostgreSQL schema (stands in for the Oracle database)
CREATE TABLE systm (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE snamem (kaisya integer, main integer, sub bigint, nm varchar(40) NOT NULL DEFAULT '', nm2 varchar(40) NOT NULL DEFAULT '',
  value1 numeric(13) NOT NULL DEFAULT 0, value2 numeric(13) NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE tenpom (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE siirem (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE bunrim (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE dbnrim (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE bumonm (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE tantom (kaisya integer, cd bigint, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE msgm (msgno integer PRIMARY KEY, msg varchar(100) NOT NULL);
-- 仕入明細: 仕入日(yyyyMMdd)、店舗グループ・店舗・部門・大分類・分類・仕入先・メーカー・季節、下代金額
CREATE TABLE sitzm (sdate integer NOT NULL, tengyo integer NOT NULL, tenpo integer NOT NULL, bumon integer NOT NULL DEFAULT 0,
  dbnri integer NOT NULL, bunri integer NOT NULL, siire integer NOT NULL, maker bigint NOT NULL DEFAULT 0,
  kisetu integer NOT NULL DEFAULT 0, dkei numeric(13) NOT NULL DEFAULT 0);
CREATE INDEX sitzm_idx_3 ON sitzm (sdate, tenpo);
CREATE SEQUENCE prtseq_999;

INSERT INTO systm VALUES (1, 4, 0);
INSERT INTO msgm VALUES
 (15, '該当するデータがありません。'),
 (17, '入力条件に誤りがあります。'),
 (20, '書出し中にエラーが発生しました。'),
 (21, '保存先が指定されていません。'),
 (22, '処理を中止しました。'),
 (24, '印刷中です。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶ書出し中です。'),
 (27, 'ＣＳＶ書出しが終了しました。'),
 (28, 'ＰＤＦ出力中です。'),
 (29, 'ＰＤＦファイルを指定しました。'),
 (37, '集計中です。'),
 (90, '画面定義ファイルが読めません。');
