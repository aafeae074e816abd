-- H2541MT tables on PostgreSQL: only the columns the program reads. Dates are yyyymmdd numbers.

-- Sales, purchase and transfer transactions by store, item (JAN) and day.
CREATE TABLE URTZM (KAISYA integer NOT NULL, TENPO integer NOT NULL, JAN bigint, S_DATE integer NOT NULL,
  KUBN integer NOT NULL, KOSU numeric, DKEI numeric, URKEI numeric, UKEI numeric,
  NEBK numeric, MAKER integer, SIIRE integer, KISETU integer, BUMON integer, HINBAN varchar(20),
  DELDATE integer NOT NULL DEFAULT 0);
CREATE TABLE SITZM (KAISYA integer NOT NULL, TENPO integer NOT NULL, JAN bigint, S_DATE integer NOT NULL,
  KUBN integer NOT NULL, KOSU numeric, DKEI numeric, UKEI numeric,
  MAKER integer, SIIRE integer, KISETU integer, BUMON integer, HINBAN varchar(20),
  DELDATE integer NOT NULL DEFAULT 0);
CREATE TABLE IDOTZ (KAISYA integer NOT NULL, TENPO integer NOT NULL, JAN bigint, S_DATE integer NOT NULL,
  KUBN integer NOT NULL, FRKUBN integer, KOSU numeric, DKEI numeric, UKEI numeric,
  MAKER integer, SIIRE integer, KISETU integer, BUMON integer, HINBAN varchar(20),
  DELDATE integer NOT NULL DEFAULT 0);
-- Stock counted at a stocktake (S_DATE = the count's day).
CREATE TABLE ZAITZ (KAISYA integer NOT NULL, TENPO integer NOT NULL, JAN bigint NOT NULL, S_DATE integer NOT NULL,
  TAKOSU numeric, TADKEI numeric, TAUKEI numeric, KISETU integer, BUMON integer, HINBAN varchar(20),
  DELDATE integer NOT NULL DEFAULT 0);
-- Stocktake days of each store.
CREATE TABLE TANRI (KAISYA integer NOT NULL, CD integer NOT NULL, TAN_DATE integer NOT NULL, DELDATE integer NOT NULL DEFAULT 0);

-- Item master, per store (TENPO 0: the one master for all stores).
CREATE TABLE SYOHN (KAISYA integer NOT NULL, TENPO integer NOT NULL, CD bigint NOT NULL, NM varchar(60),
  HINBAN varchar(20), COLOR varchar(20), SSIZE varchar(20), COLONO integer, SIZENO integer,
  MAKER integer, SIIRE integer, TANTO integer, CLASS integer, REPOT integer, PRIMARY KEY (KAISYA, TENPO, CD));
-- Part numbers; a part number may be registered again later (SETDATE).
CREATE TABLE HINBAN (KAISYA integer NOT NULL, HINBAN varchar(20) NOT NULL, NM varchar(60), MAKER integer,
  SIIRE integer, BUMON integer, SETDATE integer NOT NULL DEFAULT 0);
-- Name master: MAIN 8 colours, 6 sizes, 999 the options of the company.
CREATE TABLE SNAME (KAISYA integer NOT NULL, MAIN integer NOT NULL, SUB bigint NOT NULL, NM varchar(60), NM2 varchar(200),
  VALUE1 numeric, VALUE2 numeric, PRIMARY KEY (KAISYA, MAIN, SUB));
-- System master: rounding, first month of the business year, closing day.
CREATE TABLE SYSTM (KAISYA integer PRIMARY KEY, HASU integer NOT NULL DEFAULT 0, HAJIME integer NOT NULL, SIME integer NOT NULL);

-- Code masters.
CREATE TABLE TENPO (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE TANTO (KAISYA integer NOT NULL, CD bigint NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE BUMON (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), ZKUBN integer, PRIMARY KEY (KAISYA, CD));
CREATE TABLE MAKER (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE SIIRE (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE BUNRI (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE KISETU (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));
CREATE TABLE CLASS (KAISYA integer NOT NULL, CD integer NOT NULL, NM varchar(60), PRIMARY KEY (KAISYA, CD));

-- Messages shown by the program.
CREATE TABLE MESSAGE (CD integer PRIMARY KEY, MSG varchar(200) NOT NULL);
INSERT INTO MESSAGE (CD, MSG) VALUES
  (20, '出力に失敗しました。'),
  (21, '出力を中止しました。'),
  (22, 'ＣＳＶファイルの書込みに失敗しました。'),
  (23, 'ＰＤＦファイルの書込みに失敗しました。'),
  (26, 'ＣＳＶ出力中です。'),
  (27, 'ＣＳＶ出力が完了しました。'),
  (28, 'ＰＤＦ出力を行いますか？'),
  (29, 'ＰＤＦ出力が完了しました。'),
  (87, '未登録'),
  (90, '画面定義ファイルが読み込めません。');
