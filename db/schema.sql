-- Tables of the SK5017 item-number stock inquiry (PostgreSQL). Codes are integers unless noted.
SET client_min_messages = warning;
DROP TABLE IF EXISTS SYSTM, TENPO, MAKER, BUMON, SNAME, TANTO, HINBAN, SYOHN, ZAITZ, URTZM, BUNPAI, MSG;

CREATE TABLE SYSTM (KAISYA integer PRIMARY KEY, HAJIME integer NOT NULL DEFAULT 1,
    SIME integer NOT NULL DEFAULT 0, IDBAN integer NOT NULL DEFAULT 1);
CREATE TABLE TENPO (KAISYA integer, CD integer, NM varchar(40) NOT NULL DEFAULT '',
    GRUP integer NOT NULL DEFAULT 0, BUKACD integer NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, CD));
CREATE TABLE MAKER (KAISYA integer, CD integer, NM varchar(40) NOT NULL DEFAULT '', PRIMARY KEY (KAISYA, CD));
CREATE TABLE BUMON (KAISYA integer, CD integer, NM varchar(40) NOT NULL DEFAULT '', PRIMARY KEY (KAISYA, CD));
CREATE TABLE SNAME (KAISYA integer, MAIN integer, CD integer, NM varchar(40) NOT NULL DEFAULT '',
    PRIMARY KEY (KAISYA, MAIN, CD));
CREATE TABLE TANTO (KAISYA integer, CD bigint, NM varchar(40) NOT NULL DEFAULT '',
    PASSWORD integer NOT NULL DEFAULT 0, LVL integer NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, CD));
CREATE TABLE HINBAN (KAISYA integer, MAKER integer, HINBAN varchar(20), NM varchar(40) NOT NULL DEFAULT '',
    KISETU integer NOT NULL DEFAULT 0, ITEM integer NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, MAKER, HINBAN));
CREATE TABLE SYOHN (KAISYA integer, TENPO integer, CD bigint, NM varchar(40) NOT NULL DEFAULT '',
    MAKER integer NOT NULL DEFAULT 0, HINBAN varchar(20) NOT NULL DEFAULT '', KISETU integer NOT NULL DEFAULT 0,
    BUMON integer NOT NULL DEFAULT 0, COLONO integer NOT NULL DEFAULT 0, SIZENO integer NOT NULL DEFAULT 0,
    SSDATE integer NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, TENPO, CD));
CREATE TABLE ZAITZ (KAISYA integer, TENPO integer, SYOHN bigint, ZKOSU numeric NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, TENPO, SYOHN));
CREATE TABLE URTZM (KAISYA integer NOT NULL, SDATE integer NOT NULL, TENPO integer NOT NULL,
    SYOHN bigint NOT NULL, KOSU numeric NOT NULL DEFAULT 0);
CREATE INDEX URTZM_IDX_1 ON URTZM (KAISYA, SDATE, TENPO, SYOHN);
CREATE TABLE BUNPAI (KAISYA integer, BFLAG integer, DENP integer, GYO integer,
    SDATE integer NOT NULL DEFAULT 0, TENPO integer NOT NULL DEFAULT 0, MGYO integer NOT NULL DEFAULT 0,
    HINBAN varchar(20) NOT NULL DEFAULT '', COLONO integer NOT NULL DEFAULT 0, SIZENO integer NOT NULL DEFAULT 0,
    JAN bigint NOT NULL DEFAULT 0, OUTTENPO integer NOT NULL DEFAULT 0, KOSU integer NOT NULL DEFAULT 0,
    PRDATE integer NOT NULL DEFAULT 0, TNMTNO integer NOT NULL DEFAULT 0, PGMID varchar(10) NOT NULL DEFAULT '',
    PRIMARY KEY (KAISYA, BFLAG, DENP, GYO));
CREATE TABLE MSG (NO1 integer, NO2 integer, MSG1 varchar(200) NOT NULL DEFAULT '',
    MSG2 varchar(200) NOT NULL DEFAULT '', PRIMARY KEY (NO1, NO2));

INSERT INTO MSG (NO1, NO2, MSG1, MSG2) VALUES
 (15, 0, '該当するデータがありません。', ''),
 (16, 16, '範囲指定(From-To)が逆転しています。', ''),
 (17, 0, 'ブランドと品番を入力してください。', ''),
 (32, 0, 'パスワードが違います。', ''),
 (37, 37, '集計中です。しばらくお待ちください。', ''),
 (90, 90, '画面定義ファイルが読めません。', ''),
 (103, 60, '店舗を指定してください。', ''),
 (157, 14, '', 'を更新します。よろしいですか？'),
 (157, 20, '更新に失敗しました。', ''),
 (157, 38, '更新中です。', ''),
 (157, 84, '更新が完了しました。', '件');
