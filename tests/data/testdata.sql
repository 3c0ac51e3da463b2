-- Test data: company 1, head office 1 and stores in two groups, an operator, two brands, a part
-- number with colours (A100) and one with sizes (B200), stock, and sales dated around current_date.
-- Brand 20 also has D400, a product of store 21 alone; E500 and F600, which start selling after
-- today; and G700, whose colour 1 comes one-size and in size M.
SET client_min_messages = warning;
TRUNCATE SYSTM, TENPO, MAKER, BUMON, SNAME, TANTO, HINBAN, SYOHN, ZAITZ, URTZM, BUNPAI;
INSERT INTO SYSTM VALUES (1, 4, 0, 41);
INSERT INTO TENPO VALUES (1, 1, '本部', 1, 1), (1, 11, '渋谷店', 1, 0), (1, 12, '新宿店', 1, 0), (1, 21, '梅田店', 2, 0);
INSERT INTO TANTO VALUES (1, 1, '山田太郎', 0, 9), (1, 2, '佐藤花子', 0, 1);
INSERT INTO MAKER VALUES (1, 10, 'ブランドA'), (1, 20, 'ブランドB');
INSERT INTO BUMON VALUES (1, 100, 'シャツ'), (1, 200, 'パンツ');
INSERT INTO SNAME VALUES (1, 3, 1, '春'), (1, 3, 2, '夏'), (1, 8, 1, '白'), (1, 8, 2, '黒'), (1, 6, 1, 'S'), (1, 6, 2, 'M');
INSERT INTO HINBAN VALUES (1, 10, 'A100', 'ベーシックシャツ', 1, 100), (1, 10, 'B200', 'スリムパンツ', 2, 200), (1, 20, 'C300', '在庫なし', 1, 100),
 (1, 20, 'D400', 'ワイドパンツ', 2, 200), (1, 20, 'E500', '新作シャツ', 1, 100), (1, 20, 'F600', '新作パンツ', 2, 200), (1, 20, 'G700', 'ニット', 1, 100);
INSERT INTO SYOHN VALUES
 (1, 0, 4900000000011, 'シャツ白', 10, 'A100', 1, 100, 1, 0, 20260101),
 (1, 0, 4900000000028, 'シャツ黒', 10, 'A100', 1, 100, 2, 0, 20260101),
 (1, 0, 4900000000103, 'パンツ白S', 10, 'B200', 2, 200, 1, 1, 20260101),
 (1, 0, 4900000000110, 'パンツ白M', 10, 'B200', 2, 200, 1, 2, 20260101),
 (1, 0, 4900000000127, 'パンツ黒S', 10, 'B200', 2, 200, 2, 1, 20260101),
 (1, 0, 4900000000301, '在庫なし', 20, 'C300', 1, 100, 1, 0, 20260101),
 (1, 21, 4900000000400, 'ワイドパンツ白S', 20, 'D400', 2, 200, 1, 1, 20260101),
 (1, 0, 4900000000509, '新作シャツ白', 20, 'E500', 1, 100, 1, 0, 99991231),
 (1, 0, 4900000000608, '新作パンツ白S', 20, 'F600', 2, 200, 1, 1, 99991231),
 (1, 0, 4900000000707, 'ニット白', 20, 'G700', 1, 100, 1, 0, 20260101),
 (1, 0, 4900000000714, 'ニット白M', 20, 'G700', 1, 100, 1, 2, 20260101);
INSERT INTO ZAITZ VALUES
 (1, 1, 4900000000011, 30), (1, 1, 4900000000028, 20), (1, 11, 4900000000011, 5), (1, 12, 4900000000028, 4),
 (1, 21, 4900000000011, 6),
 (1, 1, 4900000000103, 10), (1, 1, 4900000000110, 8), (1, 11, 4900000000103, 2), (1, 12, 4900000000127, 3),
 (1, 21, 4900000000400, 2), (1, 11, 4900000000509, 1), (1, 12, 4900000000608, 1),
 (1, 1, 4900000000707, 5), (1, 1, 4900000000714, 3), (1, 11, 4900000000707, 2), (1, 11, 4900000000714, 1);
-- Sales: today, a day of this month outside this (Monday-start) week, and 40 days ago.
CREATE TEMP VIEW D AS SELECT to_char(current_date, 'YYYYMMDD')::int AS TODAY,
 to_char(CASE WHEN current_date - (extract(isodow FROM current_date)::int - 1) > date_trunc('month', current_date)::date
  THEN date_trunc('month', current_date)::date
  ELSE (date_trunc('month', current_date) + interval '1 month - 1 day')::date END, 'YYYYMMDD')::int AS MONTHDAY,
 to_char(current_date - 40, 'YYYYMMDD')::int AS OLD;
INSERT INTO URTZM SELECT 1, TODAY, 11, 4900000000011, 2 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 11, 4900000000011, 1 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 12, 4900000000028, 3 FROM D;
INSERT INTO URTZM SELECT 1, MONTHDAY, 12, 4900000000028, 4 FROM D;
INSERT INTO URTZM SELECT 1, OLD, 11, 4900000000011, 9 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 21, 4900000000011, 7 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 11, 4900000000028, 1 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 11, 4900000000103, 1 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 12, 4900000000127, 2 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 12, 4900000000110, 5 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 11, 4900000000509, 2 FROM D;
INSERT INTO URTZM SELECT 1, TODAY, 12, 4900000000608, 3 FROM D;
