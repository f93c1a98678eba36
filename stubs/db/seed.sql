-- Test data for MT1052: company 1, three stores, four districts, members and two years of sales.
INSERT INTO msg VALUES
 (15, '該当するデータがありません。'),
 (17, '入力エラーです。範囲を確認し、項目を選択してください。'),
 (20, '出力エラーが発生しました。'),
 (21, '出力を中止しました。'),
 (22, 'ＣＳＶ出力先フォルダがありません。'),
 (23, 'ＰＤＦ出力先フォルダがありません。'),
 (26, 'ＣＳＶ書出し中です。'),
 (27, 'ＣＳＶ書出しが完了しました。'),
 (28, 'ＰＤＦ書出し中です。'),
 (29, 'ＰＤＦ書出しが完了しました。'),
 (37, '集計中です。しばらくお待ちください。'),
 (90, '画面定義ファイルが読めません。');
INSERT INTO systm VALUES (1, 4, 31);
INSERT INTO tenpo VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO sname VALUES (1, 90, 1, '北地区'), (1, 90, 2, '南地区'), (1, 90, 3, '東地区'), (1, 90, 4, '西地区');
-- 400 members; district kyaku % 4 + 1; registered 2024-01-01 .. 2026-12-31 (1096 days).
INSERT INTO kmf SELECT 1, g, g % 4 + 1, to_char(date '2024-01-01' + g * 7 % 1096, 'YYYYMMDD')::int
  FROM generate_series(1, 400) g;
-- 730 days x 8 lines: 4 receipts a day of 2 lines; one receipt in five has no member (tokui 0).
INSERT INTO urtzm
SELECT to_char(date '2025-01-01' + d, 'YYYYMMDD')::int, r % 3 + 1, r % 2 + 1, r + 1,
  CASE WHEN m = 0 THEN r % 4 + 1 ELSE m % 4 + 1 END,
  k % 3 + 1, k % 6 + 1, k % 12 + 1, k % 5 + 1, k % 7 + 1, k % 4 + 1, k % 50 + 1, r % 5 + 1, m, 0,
  k % 3 + 1, (k % 3 + 1) * (100 + k * 13 % 900)
FROM generate_series(0, 729) d, generate_series(0, 7) n,
  LATERAL (SELECT d * 4 + n / 2 AS r, d * 8 + n AS k) a,
  LATERAL (SELECT CASE WHEN r % 5 = 0 THEN 0 ELSE r * 37 % 400 + 1 END AS m) b;
