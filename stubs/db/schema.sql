-- Stand-in database for the program's Oracle server: the tables the program reads, with a small
-- sample (company 1, three stores, sales around 2026/12/10 and a year before).
CREATE TABLE SYSTM  (KAISYA integer PRIMARY KEY, HAJIME integer NOT NULL, SIME integer NOT NULL);
CREATE TABLE TENPO  (KAISYA integer, TENPO integer, NM text, PRIMARY KEY (KAISYA, TENPO));
CREATE TABLE CLASS  (KAISYA integer, CLASS integer, NM text, PRIMARY KEY (KAISYA, CLASS));
CREATE TABLE BUMON  (KAISYA integer, BUMON integer, NM text, PRIMARY KEY (KAISYA, BUMON));
CREATE TABLE SIIRE  (KAISYA integer, SIIRE integer, NM text, PRIMARY KEY (KAISYA, SIIRE));
CREATE TABLE MAKER  (KAISYA integer, MAKER bigint, NM text, PRIMARY KEY (KAISYA, MAKER));
CREATE TABLE KISETU (KAISYA integer, KISETU integer, NM text, PRIMARY KEY (KAISYA, KISETU));
CREATE TABLE EIGYO  (KAISYA integer, TENPO integer, YMD integer, TENKINM1 text, PRIMARY KEY (KAISYA, TENPO, YMD));
CREATE TABLE MSG    (MSGNO integer PRIMARY KEY, MSG1 text);
CREATE SEQUENCE PRINTSEQ_999;
CREATE TABLE URTZM (
  YMD integer NOT NULL, TENPO integer NOT NULL, DBNRI integer DEFAULT 0, BUNRI integer DEFAULT 0,
  BUMON integer DEFAULT 0, SIIRE integer DEFAULT 0, MAKER bigint DEFAULT 0, CLASS integer NOT NULL,
  SYOHN bigint DEFAULT 0, TANTO integer DEFAULT 0, TOKUI integer DEFAULT 0, REPORT integer DEFAULT 0,
  ITAKU integer DEFAULT 0, REJI integer DEFAULT 0, HINBAN text DEFAULT '', COLOR integer DEFAULT 0,
  SIZE integer DEFAULT 0, KISETU integer DEFAULT 0, KOSU numeric(12) DEFAULT 0, URKEI numeric(14) DEFAULT 0);
CREATE INDEX URTZM_IDX_1 ON URTZM (YMD, TENPO, CLASS);

INSERT INTO SYSTM VALUES (1, 4, 0);
INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO CLASS VALUES (1, 10, '紳士服'), (1, 20, '婦人服'), (1, 30, '子供服'), (1, 40, '雑貨'),
  (1, 50, '靴'), (1, 60, 'バッグ');
INSERT INTO BUMON VALUES (1, 1, '衣料'), (1, 2, '服飾'), (1, 3, '住関連');
INSERT INTO SIIRE VALUES (1, 100, '東京商事'), (1, 200, '大阪物産'), (1, 300, '名古屋繊維');
INSERT INTO MAKER VALUES (1, 1000, 'メーカーＡ'), (1, 2000, 'メーカーＢ');
INSERT INTO KISETU VALUES (1, 1, '春'), (1, 2, '夏'), (1, 3, '秋'), (1, 4, '冬');
INSERT INTO MSG VALUES
  (15, '該当するデータがありません。'),
  (17, '入力内容にエラーがあります。訂正してください。'),
  (20, '処理に失敗しました。'),
  (21, 'ＣＳＶファイルが選択されませんでした。'),
  (22, 'ファイルが選択されなかったか、書出しに失敗しました。'),
  (23, 'ＰＤＦファイルの書出しに失敗しました。'),
  (24, '印刷中です。'),
  (25, '印刷が終了しました。'),
  (26, 'ＣＳＶ書出し中です。'),
  (27, 'ＣＳＶ書出しが終了しました。'),
  (28, 'ＰＤＦ書出し中です。'),
  (29, 'ＰＤＦを作成しています。'),
  (37, 'データを集計しています。'),
  (90, '画面定義ファイルが読めません。処理を終了します。');

-- Weather for every store on every sample day.
INSERT INTO EIGYO
SELECT 1, t, to_char(d, 'YYYYMMDD')::integer, (ARRAY['晴れ','曇り','雨'])[1 + (extract(doy FROM d)::integer + t) % 3]
FROM generate_series(1, 3) t,
     (SELECT generate_series(date '2025-11-01', date '2025-12-31', interval '1 day')::date
      UNION ALL SELECT generate_series(date '2026-11-01', date '2026-12-31', interval '1 day')::date) ds(d);

-- One sale line per store, class (60 never sells) and day, this year and last year
-- (last year about nine tenths of this year's amounts).
INSERT INTO URTZM (YMD, TENPO, BUMON, SIIRE, MAKER, CLASS, HINBAN, KISETU, KOSU, URKEI)
SELECT to_char(d, 'YYYYMMDD')::integer, t, 1 + (c / 10) % 3, 100 * (1 + (c / 10) % 3),
       1000 * (1 + t % 2), c, 'HB' || c || '-' || t, 1 + (c / 10) % 4,
       k, k * (1000 + c * 10 + t * 100) * (CASE WHEN d < date '2026-01-01' THEN 9 ELSE 10 END) / 10
FROM generate_series(1, 3) t, unnest(ARRAY[10, 20, 30, 40, 50]) c,
     (SELECT generate_series(date '2025-11-15', date '2025-12-31', interval '1 day')::date
      UNION ALL SELECT generate_series(date '2026-11-15', date '2026-12-31', interval '1 day')::date) ds(d),
     LATERAL (SELECT 1 + (extract(day FROM d)::integer + t * 3 + c / 10) % 5 AS k) kk;
