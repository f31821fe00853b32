-- School library database (SQL Server, Japanese_CI_AS): the tables, views and first rows the desk program needs.
-- The same script makes this school year's database and the previous years' (過年度) one.
-- Names that the program's joins use without a table name must stay unique across joined tables
-- (書名かな, 件名, 分類記号, 保管場所, 貸出可能冊数, 生徒氏名 …): do not add a column of the same name elsewhere.

-- ===== books =====
CREATE TABLE Ｔ＿図書詳細 (            -- one row per title
    ID              int NOT NULL PRIMARY KEY,
    書名            nvarchar(255) NULL,
    書名かな        nvarchar(255) NULL,  -- half-width katakana
    副書名          nvarchar(255) NULL,
    副書名かな      nvarchar(255) NULL,
    叢書名等        nvarchar(255) NULL,
    叢書名等かな    nvarchar(255) NULL,
    著者名          nvarchar(255) NULL,
    著者名かな      nvarchar(255) NULL,
    出版社          nvarchar(255) NULL,
    版年            int NULL,
    頁数            nvarchar(20) NULL,
    本体価格        int NULL,
    ISBN            nvarchar(20) NULL,
    内容紹介        nvarchar(max) NULL,
    件名            nvarchar(255) NULL,
    キーワード      nvarchar(255) NULL,
    判型            nvarchar(50) NULL
)
GO

CREATE TABLE Ｔ＿図書 (                -- one row per copy
    登録番号                float NOT NULL PRIMARY KEY,
    ID                      int NOT NULL,  -- Ｔ＿図書詳細.ID
    請求番号                nvarchar(50) NULL,
    分類記号                nvarchar(20) NULL,
    図書記号                nvarchar(20) NULL,
    巻冊記号                nvarchar(20) NULL,
    別置記号                nvarchar(20) NULL,
    保管場所                nvarchar(50) NULL,
    媒体種別                nvarchar(50) NULL,
    媒体種別CD              nvarchar(10) NULL,
    受入日                  datetime NULL,
    不明日                  datetime NULL,
    除籍年月日              datetime NULL,
    除籍フラグ              bit NOT NULL DEFAULT 0,
    不明図書フラグ          bit NOT NULL DEFAULT 0,
    帯出禁止フラグ          bit NOT NULL DEFAULT 0,
    バーコード印刷済フラグ  bit NOT NULL DEFAULT 0,
    背ラベル印刷済フラグ    bit NOT NULL DEFAULT 0,
    分類                    int NULL,
    価格                    int NULL,
    不明図書回数            int NULL,
    除籍番号                int NULL,
    その他登録番号1         nvarchar(50) NULL
)
GO

-- ===== users =====
CREATE TABLE Ｔ＿生徒 (
    生徒番号        float NOT NULL PRIMARY KEY,
    利用者          int NULL,            -- Ｔ＿利用者種別マスタ.ID
    学科            nvarchar(50) NULL,
    学年            int NULL,
    クラス          nvarchar(50) NULL,
    出席番号        int NULL,
    性別            nvarchar(1) NULL,    -- '1' male, '2' female
    生徒氏名        nvarchar(100) NULL,
    ふりがな        nvarchar(100) NULL,  -- half-width katakana
    その他生徒番号1 nvarchar(50) NULL
)
GO

-- ===== loans (this year's and the previous years' database) =====
CREATE TABLE Ｔ＿貸出 (
    登録番号     float NOT NULL,
    生徒番号     float NOT NULL,         -- 0 = class loan (学科, 学年, クラス name the class)
    学科         nvarchar(50) NULL,
    学年         int NULL,
    クラス       nvarchar(50) NULL,
    貸出中フラグ bit NOT NULL DEFAULT 0,
    貸出年月日   datetime NULL,
    返却予定日   datetime NULL,
    返却年月日   datetime NULL,          -- NULL while on loan
    年           int NULL,
    月           int NULL,
    日           int NULL,
    学期         nvarchar(50) NULL,
    期間範囲     nvarchar(20) NULL,
    時間         nvarchar(20) NULL,
    書名         nvarchar(255) NULL,     -- kept in the previous years' database
    請求番号     nvarchar(50) NULL,
    生徒氏名     nvarchar(100) NULL
)
GO

CREATE TABLE Ｔ＿貸出履歴 (
    登録番号   float NULL,
    返却予定日 datetime NULL,
    返却年月日 datetime NULL
)
GO

-- ===== reservations =====
CREATE TABLE Ｔ＿予約 (
    予約日   datetime NOT NULL,
    ID       int NOT NULL,               -- Ｔ＿図書詳細.ID
    生徒番号 float NOT NULL
)
GO

CREATE TABLE Ｔ＿予約ランク (
    予約日   datetime NOT NULL,
    ID       int NOT NULL,
    生徒番号 float NOT NULL
)
GO

-- ===== work table and messages =====
CREATE TABLE Ｔ＿個人別読書実績 (       -- refilled by the catalogue search
    登録番号   float NULL,
    貸出年月日 datetime NULL,
    選択       bit NULL,
    生徒番号   float NULL
)
GO

CREATE TABLE Ｔ＿メッセージ (
    ID         int NOT NULL,             -- 1 = to one user, 2 = the library's message
    生徒番号   float NULL,
    メッセージ nvarchar(4000) NULL
)
GO

-- ===== masters =====
CREATE TABLE Ｔ＿媒体種別マスタ (
    ID int NOT NULL PRIMARY KEY, 媒体種別 nvarchar(50) NULL,
    期間1 int NULL, 冊数1 int NULL, 期間2 int NULL, 冊数2 int NULL, 期間3 int NULL, 冊数3 int NULL,
    期間4 int NULL, 冊数4 int NULL, 期間5 int NULL, 冊数5 int NULL, 期間6 int NULL, 冊数6 int NULL,
    期間7 int NULL, 冊数7 int NULL, 期間8 int NULL, 冊数8 int NULL, 期間9 int NULL, 冊数9 int NULL,
    期間10 int NULL, 冊数10 int NULL
)
GO
CREATE TABLE Ｔ＿利用者種別マスタ (ID int NOT NULL PRIMARY KEY, 利用者種別 nvarchar(50) NULL)
GO
CREATE TABLE Ｔ＿出版社マスタ (ID int NULL, 出版社 nvarchar(255) NULL)
GO
CREATE TABLE Ｔ＿受入財源マスタ (ID int NULL, 受入財源 nvarchar(50) NULL)
GO
CREATE TABLE Ｔ＿受入先マスタ (ID int NULL, 受入先 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿保管場所マスタ (ID int NULL, 保管場所 nvarchar(50) NULL)
GO
CREATE TABLE Ｔ＿除籍理由マスタ (ID int NULL, 除籍理由 nvarchar(100) NULL)
GO
CREATE TABLE Ｔ＿休館日マスタ (休館日 datetime NOT NULL PRIMARY KEY)
GO

-- ===== settings: one row, ID = 1 =====
CREATE TABLE Ｔ＿基本情報 (
    ID                              int NOT NULL PRIMARY KEY,
    学校名                          nvarchar(100) NULL,
    校長名                          nvarchar(50) NULL,
    [最大貸出可能冊数(職員）]       int NULL,   -- ASCII '(' and full-width '）', as the program spells them
    [最大貸出可能冊数(生徒）]       int NULL,
    [個人貸出期間(職員）]           int NULL,   -- days
    [個人貸出期間(生徒）]           int NULL,
    クラス貸出期間                  int NULL,
    [最大貸出可能冊数フラグ(職員）] int NULL,   -- 0 no limit, 1 warn, 2 refuse
    [最大貸出可能冊数フラグ(生徒）] int NULL,
    [個人貸出期間フラグ(職員）]     int NULL,
    [個人貸出期間フラグ(生徒）]     int NULL,
    クラス貸出期間フラグ            int NULL,
    貸出期間延長                    int NULL,   -- days
    貸出期間延長チェック            bit NULL,
    帯出禁止フラグ                  bit NULL,
    情報保護                        bit NULL,
    ラベル１段印刷                  bit NULL,
    ラベル３段印刷                  bit NULL,
    貸出実績表示                    int NULL,
    蔵書スタート番号                float NULL, -- scanned codes in this range are books (all four set: one code box)
    蔵書エンド番号                  float NULL,
    生徒スタート番号                float NULL, -- … and in this range users
    生徒エンド番号                  float NULL,
    不明図書処理回数                int NULL,
    登録番号自動表示                bit NULL,
    予約表示                        int NULL,
    予約表示フラグ                  bit NULL,
    予約者名表示                    bit NULL,
    図書記号項目                    nvarchar(50) NULL,
    個人宛メッセージ                bit NULL,
    返却日貸出                      bit NULL,
    自動返却貸出                    bit NULL,
    媒体別冊数チェック              bit NULL,
    集計名1 nvarchar(50) NULL, 集計スタート1 datetime NULL, 集計エンド1 datetime NULL,
    集計名2 nvarchar(50) NULL, 集計スタート2 datetime NULL, 集計エンド2 datetime NULL,
    集計名3 nvarchar(50) NULL, 集計スタート3 datetime NULL, 集計エンド3 datetime NULL,
    集計名4 nvarchar(50) NULL, 集計スタート4 datetime NULL, 集計エンド4 datetime NULL,
    区間冊数                        int NULL,   -- books per step on the reading map
    貸出返却画面クリア時間          int NULL,   -- seconds
    検索除外文字                    nvarchar(100) NULL,
    予約順優先                      int NULL,
    長期スタート1 datetime NULL, 長期エンド1 datetime NULL,
    長期スタート2 datetime NULL, 長期エンド2 datetime NULL,
    長期スタート3 datetime NULL, 長期エンド3 datetime NULL,
    長期スタート4 datetime NULL, 長期エンド4 datetime NULL,
    長期スタート5 datetime NULL, 長期エンド5 datetime NULL,
    WAVE1 nvarchar(100) NULL, WAVE2 nvarchar(100) NULL, WAVE3 nvarchar(100) NULL, WAVE4 nvarchar(100) NULL,
    読書通帳                        bit NULL,
    CD有無                          int NULL,   -- 0 none, 1 cut codes to 10 characters, 2 drop the check digit
    予約保管期限                    int NULL,   -- days
    予約可能冊数                    int NULL
)
GO

-- ===== views =====
-- The title's copies on loan now (one row per title).
CREATE VIEW Ｑ＿蔵書_貸出中 AS
SELECT Ｔ＿図書.ID, Ｔ＿貸出.貸出中フラグ
FROM Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号
WHERE Ｔ＿貸出.貸出中フラグ = 1
GROUP BY Ｔ＿図書.ID, Ｔ＿貸出.貸出中フラグ
GO

-- Per title: copies, copies on loan, copies not to be taken out, copies that can be lent now.
CREATE VIEW Ｑ＿貸出可能冊数 AS
SELECT Ｔ＿図書.ID,
       COUNT(Ｔ＿図書.登録番号) AS 蔵書数,
       COUNT(貸出中.登録番号) AS 貸出冊数,
       SUM(CASE WHEN Ｔ＿図書.帯出禁止フラグ = 1 THEN 1 ELSE 0 END) AS 帯出禁止カウント,
       SUM(CASE WHEN 貸出中.登録番号 IS NULL AND Ｔ＿図書.除籍フラグ = 0 AND Ｔ＿図書.不明図書フラグ = 0
                     AND Ｔ＿図書.帯出禁止フラグ = 0 THEN 1 ELSE 0 END) AS 貸出可能冊数
FROM Ｔ＿図書 LEFT JOIN (SELECT 登録番号 FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1 GROUP BY 登録番号) AS 貸出中
     ON 貸出中.登録番号 = Ｔ＿図書.登録番号
GROUP BY Ｔ＿図書.ID
GO

-- The same, with a call number of the title and the counts of lost and withdrawn copies.
CREATE VIEW Ｑ＿貸出可能冊数2 AS
SELECT Ｔ＿図書.ID,
       MIN(Ｔ＿図書.請求番号) AS 請求番号,
       COUNT(Ｔ＿図書.登録番号) AS 蔵書数,
       COUNT(貸出中.登録番号) AS 貸出冊数,
       SUM(CASE WHEN Ｔ＿図書.帯出禁止フラグ = 1 THEN 1 ELSE 0 END) AS 帯出禁止カウント,
       SUM(CASE WHEN Ｔ＿図書.不明図書フラグ = 1 THEN 1 ELSE 0 END) AS 不明カウント,
       SUM(CASE WHEN Ｔ＿図書.除籍フラグ = 1 THEN 1 ELSE 0 END) AS 除籍カウント,
       SUM(CASE WHEN 貸出中.登録番号 IS NULL AND Ｔ＿図書.除籍フラグ = 0 AND Ｔ＿図書.不明図書フラグ = 0
                     AND Ｔ＿図書.帯出禁止フラグ = 0 THEN 1 ELSE 0 END) AS 貸出可能冊数
FROM Ｔ＿図書 LEFT JOIN (SELECT 登録番号 FROM Ｔ＿貸出 WHERE 貸出中フラグ = 1 GROUP BY 登録番号) AS 貸出中
     ON 貸出中.登録番号 = Ｔ＿図書.登録番号
GROUP BY Ｔ＿図書.ID
GO

-- ===== first rows =====
INSERT INTO Ｔ＿基本情報 (
    ID, 学校名, 校長名,
    [最大貸出可能冊数(職員）], [最大貸出可能冊数(生徒）], [個人貸出期間(職員）], [個人貸出期間(生徒）], クラス貸出期間,
    [最大貸出可能冊数フラグ(職員）], [最大貸出可能冊数フラグ(生徒）], [個人貸出期間フラグ(職員）], [個人貸出期間フラグ(生徒）], クラス貸出期間フラグ,
    貸出期間延長, 貸出期間延長チェック, 帯出禁止フラグ, 情報保護, ラベル１段印刷, ラベル３段印刷, 貸出実績表示,
    蔵書スタート番号, 蔵書エンド番号, 生徒スタート番号, 生徒エンド番号,
    不明図書処理回数, 登録番号自動表示, 予約表示, 予約表示フラグ, 予約者名表示, 個人宛メッセージ, 返却日貸出, 自動返却貸出, 媒体別冊数チェック,
    集計名1, 集計スタート1, 集計エンド1, 集計名2, 集計スタート2, 集計エンド2, 集計名3, 集計スタート3, 集計エンド3,
    区間冊数, 貸出返却画面クリア時間, 検索除外文字, 予約順優先,
    WAVE1, WAVE2, WAVE3, WAVE4, 読書通帳, CD有無, 予約保管期限, 予約可能冊数)
VALUES (
    1, 'さくら小学校', '山田 一郎',
    10, 3, 14, 7, 14,
    2, 2, 1, 1, 1,
    7, 1, 0, 0, 0, 0, 1,
    1, 999999, 1000000, 9999999,
    3, 0, 1, 1, 0, 1, 0, 0, 0,
    '1学期', '2024/04/01', '2024/08/31', '2学期', '2024/09/01', '2024/12/31', '3学期', '2025/01/01', '2025/03/31',
    10, 30, ' ・', 1,
    'SpWave1.WAV', 'SpWave2.WAV', 'SpWave3.WAV', 'SpWave4.WAV', 0, 0, 7, 3)
GO

INSERT INTO Ｔ＿メッセージ (ID, 生徒番号, メッセージ) VALUES (2, 0, '本はたいせつにあつかいましょう。')
GO

INSERT INTO Ｔ＿利用者種別マスタ (ID, 利用者種別) VALUES (1, '生徒'), (2, '職員')
GO

INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別) VALUES (1, '図書')
GO
