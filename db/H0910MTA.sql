-- 売掛請求処理（H0910MTA）のデータベース（PostgreSQL）
create or replace function nvl(anycompatible, anycompatible) returns anycompatible as $$ select coalesce($1, $2) $$ language sql immutable;

-- メッセージ
create table MSGMF (MSGNO integer primary key, MSG varchar(200) not null);
-- 名称マスタ（999 = 設定値、2 = 入金種別、616 = 登録番号）
create table SNAME (KAISYA integer, MAIN integer, SUB bigint, NM1 varchar(60) default '', NM2 varchar(60) default '',
                    VALUE1 numeric(15, 2) default 0, primary key (KAISYA, MAIN, SUB));
create table SYSTM (KAISYA integer primary key, HAJIME integer default 0, SIME integer default 0);
create table TENPO (KAISYA integer, CD integer, NM varchar(60) default '', FBANK varchar(60) default '', FSTEN varchar(60) default '',
                    KKUBN integer default 0, FKOZA bigint default 0, FNAME varchar(60) default '', primary key (KAISYA, CD));
create table KMF (KAISYA integer, CD bigint, NM varchar(60) default '', SIME1 integer default 0, SIME2 integer default 0,
                  SIME3 integer default 0, SIME4 integer default 0, primary key (KAISYA, CD));
create table BUMON (KAISYA integer, CD integer, NM varchar(60) default '', primary key (KAISYA, CD));
create table SYOHN (KAISYA integer, JAN bigint, NM varchar(60) default '', primary key (KAISYA, JAN));
create table TAXMF (KAISYA integer, TAXCD integer, SDATE integer, RATE numeric(5, 2) default 0, REC_MARK varchar(4) default '',
                    primary key (KAISYA, TAXCD, SDATE));
-- 売上累積（伝票合計）：DKUBN 1 以上に金額、DKUBN 0 は外税（DATA10）のみ。DATA1 は税率
create table URTZT (KAISYA integer, S_DATE integer, TENPO integer, REGNO integer, DENP integer, KUBN integer, DKUBN integer,
                    KYAKU bigint default 0, URI numeric(13) default 0, HENPIN numeric(13) default 0, NYUKIN numeric(13) default 0,
                    TAX numeric(13) default 0, HARAI numeric(13) default 0, SONOTA numeric(13) default 0, DATA1 integer default 0,
                    DATA10 numeric(13) default 0, BIKOU varchar(60) default '', BIKOU1 varchar(60) default '', DELDATE integer default 0,
                    primary key (KAISYA, S_DATE, TENPO, REGNO, DENP, KUBN, DKUBN));
create index URTZT_idx_1 on URTZT (KAISYA, KYAKU, S_DATE);
-- 売上累積（伝票明細）
create table URTZM (KAISYA integer, S_DATE integer, TENPO integer, REGNO integer, DENP integer, KUBN integer, GYO integer,
                    KYAKU bigint default 0, JAN bigint default 0, BUMON integer default 0, KOSU numeric(11, 2) default 0,
                    TAXKUBN integer default 0, URI numeric(13) default 0, HENPIN numeric(13) default 0, UKIN numeric(13) default 0,
                    UKINS numeric(13) default 0, URI_ZEINUKI numeric(13) default 0, HENPIN_ZEINUKI numeric(13) default 0,
                    TAISYOU_S integer default 0, DELDATE integer default 0, primary key (KAISYA, S_DATE, TENPO, REGNO, DENP, KUBN, GYO));
create index URTZM_idx_1 on URTZM (KAISYA, KYAKU, S_DATE);
-- 前残ワーク（店舗・端末ごと）
create table KAURKAN (KAISYA integer, TENPO integer, TNMTNO integer, CD bigint, SDATE integer, EDATE integer,
                      TENPO_S integer, TENPO_E integer);

insert into MSGMF values
 (15, '該当するデータがありません。'),
 (20, 'ファイルの書き出しでエラーが発生しました。'),
 (21, '書き出しを中止しました。'),
 (22, 'ファイルの指定が正しくありません。'),
 (23, 'ファイルの拡張子が正しくありません。'),
 (24, '印刷を開始します。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶ書き出しを開始します。'),
 (27, 'ＣＳＶ書き出しが終了しました。'),
 (28, 'ＰＤＦ出力を開始します。'),
 (29, 'ＰＤＦ出力が終了しました。'),
 (37, 'データを抽出しています。しばらくお待ちください。'),
 (87, '名称未登録'),
 (90, '画面定義ファイルが読み込めません。');
