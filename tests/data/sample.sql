-- Sample masters and daily figures for trying MT2701 by hand and for its tests (company 1,
-- business year from March, month-end closing; base date 2026/12/15).
SET client_min_messages = warning;
TRUNCATE TENPO, BUMON, TANTO, SIIRE, MAKER, KISETU, SNAME, URTZM;
UPDATE SYSTM SET HAJIME = 3, SIME = 0 WHERE KAISYA = 1;
INSERT INTO TENPO VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO BUMON VALUES (1, 10, '食品', 0), (1, 20, '衣料', 0), (1, 30, 'サービス', 2);
INSERT INTO TANTO VALUES (1, 1, '担当　一郎'), (1, 7, '担当　七子');
INSERT INTO SIIRE VALUES (1, 100, '東京商事'), (1, 200, '大阪物産');
INSERT INTO MAKER VALUES (1, 5000, '日本食品'), (1, 6000, '衣料工業');
INSERT INTO KISETU VALUES (1, 1, '春夏'), (1, 2, '秋冬');
INSERT INTO SNAME VALUES (1, 999, 35, '移動反映', 0), (1, 999, 96, '粗利区分', 0);
-- (store, department, date, supplier, season, sales, sales cost, purchases, transfers out/in, 振替 out/in, loss, customers, sales/purchase budget)
INSERT INTO URTZM (KAISYA, TENPO, BUMON, HIZUKE, SIIRE, KISETU, URI_KIN, URI_GENKA, SIR_KIN, IDO_O, IDO_I, BFUR_O, BFUR_I, TANA_LOSS, KYAKU, URI_YOSAN, SIR_YOSAN) VALUES
 (1, 1, 10, 20260410, 100, 1, 100000, 70000, 80000, 1000, 2000, 300, 400, 500, 50, 90000, 75000),
 (1, 1, 10, 20260420, 100, 1, 20000, 14000, 10000, 0, 0, 0, 0, 0, 10, 10000, 5000),
 (1, 1, 20, 20260415, 200, 2, 50000, 30000, 40000, 0, 0, 0, 0, 200, 20, 60000, 35000),
 (1, 2, 10, 20261201, 100, 2, 200000, 150000, 120000, 0, 0, 0, 0, 0, 80, 180000, 100000),
 (1, 2, 10, 20261220, 100, 2, 999999, 999999, 999999, 0, 0, 0, 0, 0, 999, 0, 0),
 (1, 2, 30, 20261110, 200, 1, 30000, 10000, 5000, 0, 0, 0, 0, 900, 15, 0, 0),
 (1, 1, 10, 20250405, 100, 1, 80000, 60000, 70000, 0, 0, 0, 0, 400, 40, 0, 0),
 (1, 2, 10, 20251210, 100, 2, 150000, 100000, 90000, 0, 0, 0, 0, 0, 60, 0, 0),
 (1, 2, 10, 20251220, 100, 2, 777777, 777777, 777777, 0, 0, 0, 0, 0, 777, 0, 0),
 (1, 1, 10, 20260301, 100, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0);
