-- MT2701 部門年間実績表: schema for PostgreSQL (standing in for the Oracle server the program was
-- written for), the messages the program shows and the system row of company 1.
SET client_min_messages = warning;
DROP TABLE IF EXISTS MSG, TENPO, BUMON, TANTO, SIIRE, MAKER, KISETU, SNAME, SYSTM, URTZM;

CREATE TABLE MSG (MSGNO1 integer, MSGNO2 integer, MSG_1 varchar(200) NOT NULL, PRIMARY KEY (MSGNO1, MSGNO2));
CREATE TABLE TENPO (KAISYA integer, TENPO integer, TENPO_NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, TENPO));
-- ZKUBN: 部門区分 (2 = left out of the stock-taking loss)
CREATE TABLE BUMON (KAISYA integer, BUMON integer, BUMON_NM varchar(40) NOT NULL, ZKUBN integer NOT NULL DEFAULT 0, PRIMARY KEY (KAISYA, BUMON));
CREATE TABLE TANTO (KAISYA integer, TANTO bigint, TANTO_NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, TANTO));
CREATE TABLE SIIRE (KAISYA integer, SIIRE integer, SIIRE_NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, SIIRE));
CREATE TABLE MAKER (KAISYA integer, MAKER integer, MAKER_NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, MAKER));
CREATE TABLE KISETU (KAISYA integer, KISETU integer, KISETU_NM varchar(40) NOT NULL, PRIMARY KEY (KAISYA, KISETU));
-- SNAME 999/35: 1 = transfers count as purchases; 999/96: 1 = subtract the stock-taking loss
CREATE TABLE SNAME (KAISYA integer, MAIN integer, SUB bigint, NAME varchar(40), VALUE1 numeric(13, 2), PRIMARY KEY (KAISYA, MAIN, SUB));
-- HAJIME: first month of the business year; SIME: closing day (0 or 31 = month end)
CREATE TABLE SYSTM (KAISYA integer PRIMARY KEY, HAJIME integer NOT NULL, SIME integer NOT NULL);

-- Daily figures per company, store, department and date (yyyyMMdd) with the condition codes.
CREATE TABLE URTZM (
    KAISYA integer NOT NULL, TENPO integer NOT NULL, BUMON integer NOT NULL, HIZUKE integer NOT NULL,
    DAIBUN integer NOT NULL DEFAULT 0, BUNRUI integer NOT NULL DEFAULT 0, SIIRE integer NOT NULL DEFAULT 0,
    MAKER integer NOT NULL DEFAULT 0, CLASS integer NOT NULL DEFAULT 0, SYOHN bigint NOT NULL DEFAULT 0,
    TANTO bigint NOT NULL DEFAULT 0, TOKUI integer NOT NULL DEFAULT 0, REPORT integer NOT NULL DEFAULT 0,
    ITAKU integer NOT NULL DEFAULT 0, REGI integer NOT NULL DEFAULT 0, HINBAN varchar(15) NOT NULL DEFAULT '',
    COLOR integer NOT NULL DEFAULT 0, SIZE integer NOT NULL DEFAULT 0, KISETU integer NOT NULL DEFAULT 0,
    KAZEI integer NOT NULL DEFAULT 0,
    URI_SU numeric(13) NOT NULL DEFAULT 0, SIR_SU numeric(13) NOT NULL DEFAULT 0,
    URI_KIN numeric(13) NOT NULL DEFAULT 0, URI_GENKA numeric(13) NOT NULL DEFAULT 0, SIR_KIN numeric(13) NOT NULL DEFAULT 0,
    IDO_O numeric(13) NOT NULL DEFAULT 0, IDO_I numeric(13) NOT NULL DEFAULT 0,
    BFUR_O numeric(13) NOT NULL DEFAULT 0, BFUR_I numeric(13) NOT NULL DEFAULT 0,
    TANA_LOSS numeric(13) NOT NULL DEFAULT 0, KYAKU numeric(13) NOT NULL DEFAULT 0,
    URI_YOSAN numeric(13) NOT NULL DEFAULT 0, SIR_YOSAN numeric(13) NOT NULL DEFAULT 0);
CREATE INDEX urtzm_idx_1 ON URTZM (KAISYA, HIZUKE, TENPO, BUMON);

INSERT INTO MSG VALUES
 (15, 15, '該当データは存在しません。'),
 (17, 17, '条件に誤りがあります。入力を確認してください。'),
 (20, 20, 'ファイルの書き込みに失敗しました。'),
 (21, 21, 'ファイルの書出しを中止しました。'),
 (22, 22, 'ファイル名が指定されていないか、上書きしませんでした。'),
 (23, 23, '同じ名前のファイルがあるため、書き出しませんでした。'),
 (24, 24, '印刷中です・・・'),
 (25, 25, '印刷が終了しました。'),
 (26, 26, 'ＣＳＶファイルを書き出します。'),
 (27, 27, 'ＣＳＶファイルの書出しが終了しました。'),
 (28, 28, 'ＰＤＦファイルを作成します。'),
 (29, 29, 'ＰＤＦファイルを書き出します・・・'),
 (37, 37, 'データ取得中です・・・'),
 (90, 90, '画面定義ファイルが読めません。');

INSERT INTO SYSTM VALUES (1, 3, 0);
