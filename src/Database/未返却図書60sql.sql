-- Catalog 未返却図書60sql: loans still unreturned from earlier school years. SQL Server DDL.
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
    生徒氏名 nvarchar(100) NULL,
    書名 nvarchar(255) NULL,
    請求番号 nvarchar(50) NULL
)
GO
