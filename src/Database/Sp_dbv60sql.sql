-- Catalog Sp_dbv60sql: the tables and views the program reads, with the columns it uses,
-- and the settings rows it needs (Ｔ＿基本情報 ID=1 and the masters). SQL Server DDL.
CREATE TABLE Ｔ＿図書詳細 (
    ID int NOT NULL PRIMARY KEY,
    書名 nvarchar(255) NULL, 書名かな nvarchar(255) NULL,
    副書名 nvarchar(255) NULL, 副書名かな nvarchar(255) NULL,
    叢書名等 nvarchar(255) NULL, 叢書名等かな nvarchar(255) NULL,
    著者名 nvarchar(255) NULL, 著者名かな nvarchar(255) NULL,
    出版社 nvarchar(255) NULL,
    版年 int NULL,
    頁数 nvarchar(50) NULL,
    本体価格 nvarchar(20) NULL,
    ISBN nvarchar(20) NULL,
    内容紹介 nvarchar(max) NULL,
    件名 nvarchar(255) NULL,
    キーワード nvarchar(255) NULL
)
GO
CREATE TABLE Ｔ＿図書 (
    登録番号 float NOT NULL PRIMARY KEY,
    ID int NOT NULL,
    請求番号 nvarchar(50) NULL,
    保管場所 nvarchar(50) NULL,
    分類記号 nvarchar(50) NULL,
    別置記号 nvarchar(50) NULL,
    媒体種別 nvarchar(50) NULL,
    媒体種別CD nvarchar(10) NULL,
    受入日 datetime NULL,
    不明日 datetime NULL,
    除籍年月日 datetime NULL,
    分類 float NULL,
    価格 int NULL,
    不明図書回数 int NULL,
    除籍番号 int NULL,
    除籍フラグ bit NOT NULL DEFAULT 0,
    不明図書フラグ bit NOT NULL DEFAULT 0,
    帯出禁止フラグ bit NOT NULL DEFAULT 0,
    バーコード印刷済フラグ bit NOT NULL DEFAULT 0,
    背ラベル印刷済フラグ bit NOT NULL DEFAULT 0,
    その他登録番号1 nvarchar(50) NULL
)
GO
CREATE TABLE Ｔ＿貸出 (
    登録番号 float NOT NULL,
    生徒番号 float NOT NULL,
    貸出中フラグ bit NOT NULL,
    貸出年月日 datetime NULL,
    返却予定日 datetime NULL,
    返却年月日 datetime NULL,
    学科 nvarchar(50) NULL,
    学年 int NULL,
    クラス nvarchar(50) NULL,
    年 int NULL, 月 int NULL, 日 int NULL,
    学期 nvarchar(50) NULL,
    期間範囲 nvarchar(20) NULL,
    時間 nvarchar(20) NULL
)
GO
CREATE TABLE Ｔ＿貸出履歴 (
    登録番号 float NOT NULL,
    返却年月日 datetime NULL
)
GO
CREATE TABLE Ｔ＿予約 (
    予約日 datetime NOT NULL,
    ID int NOT NULL,
    生徒番号 float NOT NULL,
    PRIMARY KEY (予約日, ID, 生徒番号)
)
GO
CREATE TABLE Ｔ＿予約ランク (
    予約日 datetime NOT NULL,
    ID int NOT NULL,
    生徒番号 float NOT NULL
)
GO
CREATE TABLE Ｔ＿利用者 (
    利用者番号 float NOT NULL PRIMARY KEY,
    利用者氏名 nvarchar(100) NULL,
    ふりがな nvarchar(100) NULL,
    利用者 nvarchar(10) NULL,
    利用者区分 nvarchar(50) NULL,
    利用者名 nvarchar(100) NULL,
    性別 nvarchar(1) NULL,
    自宅電話 nvarchar(30) NULL, 電話２ nvarchar(30) NULL, 電話３ nvarchar(30) NULL
)
GO
CREATE TABLE Ｔ＿生徒 (
    生徒番号 float NOT NULL PRIMARY KEY,
    生徒氏名 nvarchar(100) NULL,
    ふりがな nvarchar(100) NULL,
    学科 nvarchar(50) NULL,
    学年 int NULL,
    クラス nvarchar(50) NULL,
    出席番号 int NULL,
    性別 nvarchar(1) NULL,
    利用者 nvarchar(10) NULL,
    その他生徒番号1 nvarchar(50) NULL
)
GO
CREATE TABLE Ｔ＿基本情報 (
    ID int NOT NULL PRIMARY KEY,
    学校名 nvarchar(100) NULL, 校長名 nvarchar(100) NULL,
    検索除外文字 nvarchar(100) NULL,
    CD有無 int NULL, Cute_CD int NULL,
    予約順優先 int NULL, 予約可能冊数 int NULL, 予約保管期限 int NULL,
    読書通帳 bit NULL,
    WAVE1 nvarchar(255) NULL, WAVE2 nvarchar(255) NULL, WAVE3 nvarchar(255) NULL,
    長期スタート1 datetime NULL, 長期エンド1 datetime NULL, 長期スタート2 datetime NULL, 長期エンド2 datetime NULL,
    長期スタート3 datetime NULL, 長期エンド3 datetime NULL, 長期スタート4 datetime NULL, 長期エンド4 datetime NULL,
    長期スタート5 datetime NULL, 長期エンド5 datetime NULL,
    集計名1 nvarchar(50) NULL, 集計スタート1 datetime NULL, 集計エンド1 datetime NULL,
    集計名2 nvarchar(50) NULL, 集計スタート2 datetime NULL, 集計エンド2 datetime NULL,
    集計名3 nvarchar(50) NULL, 集計スタート3 datetime NULL, 集計エンド3 datetime NULL,
    集計名4 nvarchar(50) NULL, 集計スタート4 datetime NULL, 集計エンド4 datetime NULL,
    [最大貸出可能冊数(職員）] int NULL, [最大貸出可能冊数(生徒）] int NULL,
    [個人貸出期間(職員）] int NULL, [個人貸出期間(生徒）] int NULL,
    クラス貸出期間 int NULL,
    [最大貸出可能冊数フラグ(職員）] int NULL, [最大貸出可能冊数フラグ(生徒）] int NULL,
    [個人貸出期間フラグ(職員）] int NULL, [個人貸出期間フラグ(生徒）] int NULL,
    クラス貸出期間フラグ int NULL,
    貸出期間延長 int NULL, 貸出期間延長チェック bit NULL,
    帯出禁止フラグ bit NULL, 情報保護 bit NULL,
    ラベル１段印刷 bit NULL, ラベル３段印刷 bit NULL,
    貸出実績表示 int NULL,
    蔵書スタート番号 float NULL, 蔵書エンド番号 float NULL,
    生徒スタート番号 float NULL, 生徒エンド番号 float NULL,
    不明図書処理回数 int NULL, 登録番号自動表示 bit NULL,
    予約表示 int NULL, 予約表示フラグ bit NULL,
    図書記号項目 nvarchar(50) NULL, 個人宛メッセージ nvarchar(50) NULL,
    返却日貸出 bit NULL, 自動返却貸出 bit NULL,
    区間冊数 int NULL,
    貸出返却画面クリア時間 int NULL,
    媒体毎制限 bit NULL,
    予約者名表示 bit NULL,
    期間超過音 int NULL,
    休館日1 int NULL, 休館日2 int NULL, 休館日3 int NULL, 休館日4 int NULL,
    休館日5 int NULL, 休館日6 int NULL, 休館日7 int NULL, 休館日10 int NULL
)
GO
CREATE TABLE Ｔ＿メッセージ (
    ID int NOT NULL,
    生徒番号 float NOT NULL,
    メッセージ nvarchar(1000) NULL
)
GO
CREATE TABLE Ｔ＿媒体種別マスタ (
    ID int NOT NULL PRIMARY KEY,
    媒体種別 nvarchar(50) NULL,
    期間1 int NULL, 冊数1 int NULL, 期間2 int NULL, 冊数2 int NULL,
    期間3 int NULL, 冊数3 int NULL, 期間4 int NULL, 冊数4 int NULL,
    期間5 int NULL, 冊数5 int NULL, 期間6 int NULL, 冊数6 int NULL,
    期間7 int NULL, 冊数7 int NULL, 期間8 int NULL, 冊数8 int NULL,
    期間9 int NULL, 冊数9 int NULL, 期間10 int NULL, 冊数10 int NULL
)
GO
CREATE TABLE Ｔ＿利用者種別マスタ (
    ID int NOT NULL PRIMARY KEY,
    利用者種別 nvarchar(50) NULL,
    最大貸出可能冊数 int NULL,
    最大貸出可能冊数フラグ int NULL,
    個人貸出期間 int NULL,
    個人貸出期間フラグ int NULL
)
GO
CREATE TABLE Ｔ＿利用者区分マスタ (利用者区分 nvarchar(50) NULL)
GO
CREATE TABLE Ｔ＿休館日マスタ (休館日 datetime NULL)
GO
CREATE TABLE Ｔ＿出版社マスタ (出版社 nvarchar(255) NULL)
GO
CREATE TABLE Ｔ＿受入財源マスタ (ID int NOT NULL PRIMARY KEY, 受入財源 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿受入先マスタ (ID int NOT NULL PRIMARY KEY, 受入先 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿保管場所マスタ (ID int NOT NULL PRIMARY KEY, 保管場所 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿除籍理由マスタ (除籍理由 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿個人別読書実績 (登録番号 int NULL, 生徒番号 float NULL)
GO
-- Copies of a title that are on loan now (one row per title).
CREATE VIEW Ｑ＿蔵書_貸出中 AS
SELECT Ｔ＿図書.ID, Ｔ＿貸出.貸出中フラグ
FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号
WHERE Ｔ＿貸出.貸出中フラグ = 1
GROUP BY Ｔ＿図書.ID, Ｔ＿貸出.貸出中フラグ
GO
-- Per title: copies, copies on loan, not-for-loan copies, copies that can be lent now.
CREATE VIEW Ｑ＿貸出可能冊数 AS
SELECT Ｔ＿図書.ID,
    CAST(COUNT(*) AS int) AS 蔵書数,
    CAST(SUM(CASE WHEN L.登録番号 IS NULL THEN 0 ELSE 1 END) AS int) AS 貸出冊数,
    CAST(SUM(CASE WHEN Ｔ＿図書.帯出禁止フラグ = 1 THEN 1 ELSE 0 END) AS int) AS 帯出禁止カウント,
    CAST(SUM(CASE WHEN L.登録番号 IS NULL AND Ｔ＿図書.帯出禁止フラグ = 0 AND Ｔ＿図書.除籍フラグ = 0
        AND Ｔ＿図書.不明図書フラグ = 0 THEN 1 ELSE 0 END) AS int) AS 貸出可能冊数
FROM Ｔ＿図書 LEFT JOIN (SELECT DISTINCT 登録番号 FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1) AS L
    ON Ｔ＿図書.登録番号 = L.登録番号
GROUP BY Ｔ＿図書.ID
GO
-- The same, with the first call number and the counts of lost and withdrawn copies.
CREATE VIEW Ｑ＿貸出可能冊数2 AS
SELECT Ｔ＿図書.ID,
    MIN(Ｔ＿図書.請求番号) AS 請求番号,
    CAST(COUNT(*) AS int) AS 蔵書数,
    CAST(SUM(CASE WHEN L.登録番号 IS NULL THEN 0 ELSE 1 END) AS int) AS 貸出冊数,
    CAST(SUM(CASE WHEN Ｔ＿図書.帯出禁止フラグ = 1 THEN 1 ELSE 0 END) AS int) AS 帯出禁止カウント,
    CAST(SUM(CASE WHEN Ｔ＿図書.不明図書フラグ = 1 THEN 1 ELSE 0 END) AS int) AS 不明カウント,
    CAST(SUM(CASE WHEN Ｔ＿図書.除籍フラグ = 1 THEN 1 ELSE 0 END) AS int) AS 除籍カウント,
    CAST(SUM(CASE WHEN L.登録番号 IS NULL AND Ｔ＿図書.帯出禁止フラグ = 0 AND Ｔ＿図書.除籍フラグ = 0
        AND Ｔ＿図書.不明図書フラグ = 0 THEN 1 ELSE 0 END) AS int) AS 貸出可能冊数
FROM Ｔ＿図書 LEFT JOIN (SELECT DISTINCT 登録番号 FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1) AS L
    ON Ｔ＿図書.登録番号 = L.登録番号
GROUP BY Ｔ＿図書.ID
GO
-- Settings: one row. School year 2026-04-01 .. 2027-03-31.
INSERT INTO Ｔ＿基本情報 (ID, 学校名, 校長名, 検索除外文字, CD有無, Cute_CD, 予約順優先, 予約可能冊数, 予約保管期限, 読書通帳,
    WAVE1, WAVE2, WAVE3, 長期スタート1, 長期エンド1,
    集計名1, 集計スタート1, 集計エンド1, 集計名2, 集計スタート2, 集計エンド2,
    集計名3, 集計スタート3, 集計エンド3, 集計名4, 集計スタート4, 集計エンド4,
    [最大貸出可能冊数(職員）], [最大貸出可能冊数(生徒）], [個人貸出期間(職員）], [個人貸出期間(生徒）], クラス貸出期間,
    [最大貸出可能冊数フラグ(職員）], [最大貸出可能冊数フラグ(生徒）], [個人貸出期間フラグ(職員）], [個人貸出期間フラグ(生徒）],
    クラス貸出期間フラグ, 貸出期間延長, 貸出期間延長チェック, 帯出禁止フラグ, 情報保護, ラベル１段印刷, ラベル３段印刷,
    貸出実績表示, 蔵書スタート番号, 蔵書エンド番号, 生徒スタート番号, 生徒エンド番号, 不明図書処理回数, 登録番号自動表示,
    予約表示, 予約表示フラグ, 図書記号項目, 個人宛メッセージ, 返却日貸出, 自動返却貸出, 区間冊数, 貸出返却画面クリア時間,
    媒体毎制限, 予約者名表示, 期間超過音, 休館日1, 休館日2, 休館日3, 休館日4, 休館日5, 休館日6, 休館日7, 休館日10)
VALUES (1, 'さくら市立さくら小学校', '山田 太郎', '・', 0, 0, 0, 3, 7, 0,
    NULL, NULL, NULL, '2026/07/20', '2026/08/31',
    '1学期', '2026/04/01', '2026/07/31', '2学期', '2026/08/01', '2026/12/31',
    '3学期', '2027/01/01', '2027/03/31', '年間', '2026/04/01', '2027/03/31',
    10, 2, 28, 14, 14,
    1, 2, 1, 1,
    1, 7, 1, 1, 0, 1, 0,
    1, 0, 0, 0, 0, 3, 0,
    1, 1, '請求番号', '', 0, 0, 10, 60000,
    0, 1, 1, 1, 0, 0, 0, 0, 0, 1, 1)
GO
-- Borrower types (Ｔ＿利用者.利用者 / Ｔ＿生徒.利用者) and their limits: slot S01..S10 of BaseInfo.
INSERT INTO Ｔ＿利用者種別マスタ (ID, 利用者種別, 最大貸出可能冊数, 最大貸出可能冊数フラグ, 個人貸出期間, 個人貸出期間フラグ)
VALUES (1, '児童生徒', 2, 2, 14, 1)
GO
INSERT INTO Ｔ＿利用者種別マスタ (ID, 利用者種別, 最大貸出可能冊数, 最大貸出可能冊数フラグ, 個人貸出期間, 個人貸出期間フラグ)
VALUES (2, '教職員', 10, 1, 28, 1)
GO
INSERT INTO Ｔ＿利用者種別マスタ (ID, 利用者種別, 最大貸出可能冊数, 最大貸出可能冊数フラグ, 個人貸出期間, 個人貸出期間フラグ)
VALUES (3, 'その他', 2, 1, 14, 1)
GO
-- Media types: 期間N / 冊数N are the loan days and the copies allowed for borrower type N.
INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別, 期間1, 冊数1, 期間2, 冊数2, 期間3, 冊数3) VALUES (1, '図書', 14, 2, 28, 10, 14, 2)
GO
INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別, 期間1, 冊数1, 期間2, 冊数2, 期間3, 冊数3) VALUES (2, '雑誌', 7, 1, 14, 5, 7, 1)
GO
INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別, 期間1, 冊数1, 期間2, 冊数2, 期間3, 冊数3) VALUES (3, '紙芝居', 7, 1, 14, 5, 7, 1)
GO
INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別, 期間1, 冊数1, 期間2, 冊数2, 期間3, 冊数3) VALUES (4, 'ＣＤ', 7, 1, 14, 3, 7, 1)
GO
INSERT INTO Ｔ＿利用者区分マスタ (利用者区分) VALUES ('児童')
GO
INSERT INTO Ｔ＿利用者区分マスタ (利用者区分) VALUES ('教員')
GO
INSERT INTO Ｔ＿保管場所マスタ (ID, 保管場所) VALUES (1, '図書室')
GO
INSERT INTO Ｔ＿除籍理由マスタ (除籍理由) VALUES ('破損')
GO
