-- Creates the sample database that connection.txt's DSN names, with the cube's fact rows (see the README).
DROP TABLE IF EXISTS 受注明細;
CREATE TABLE 受注明細 (受注番号 INTEGER PRIMARY KEY, 受注日 TEXT, 商品名 TEXT, 数量 INTEGER, 金額 INTEGER);
INSERT INTO 受注明細 VALUES (1, '2024-04-02', 'あおのりあじさい', 10, 1500);
INSERT INTO 受注明細 VALUES (2, '2024-04-15', 'アメリカンクラッカー', 20, 3000);
INSERT INTO 受注明細 VALUES (3, '2024-05-01', 'あおのりあじさい', 5, 750);
INSERT INTO 受注明細 VALUES (4, '2024-05-20', 'アメリカンクラッカー', 8, 1200);
INSERT INTO 受注明細 VALUES (5, '2024-05-28', 'アメリカンクラッカー', 30, 4500);
