-- The photo database PRINERIA.mdb as it is shipped beside talviLor.exe. The build makes the file from
-- this text with sqlite3 (the Jet database stand-in, stubs/JetOnSqlite, opens it as SQLite).
-- Dates are text 'yyyy/MM/dd HH:mm:ss' in DATETEXT columns; text compares without case as in Jet.
-- pChkTable (basprineRiaDB.vb) adds S_PHOTEFRAME and the later T_JPGINFO columns at start.
-- M_NAMELIST and M_TITLE are shipped as pChkTable would make them: the photo view reads them while
-- the main window loads, before pChkTable runs.

CREATE TABLE T_JPGINFO (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    ファイルキー TEXT COLLATE NOCASE,
    ファイル名 TEXT COLLATE NOCASE,
    パス名 TEXT COLLATE NOCASE,
    ファイルサイズ DOUBLE,
    メーカー名 TEXT COLLATE NOCASE,
    カメラ機種 TEXT COLLATE NOCASE,
    緯度文字列 TEXT COLLATE NOCASE,
    経度文字列 TEXT COLLATE NOCASE,
    緯度数値 DOUBLE,
    経度数値 DOUBLE,
    緯度数値ORG DOUBLE,
    経度数値ORG DOUBLE,
    撮影日 DATETEXT,
    撮影日DB DATETEXT,
    ファイル削除フラグ INTEGER DEFAULT 0,
    ごみ箱フラグ INTEGER DEFAULT 0,
    作成日 DATETEXT DEFAULT (strftime('%Y/%m/%d %H:%M:%S', 'now', 'localtime')),
    更新日 DATETEXT,
    分類名 TEXT COLLATE NOCASE,
    施設店舗名 TEXT COLLATE NOCASE,
    コメント TEXT COLLATE NOCASE
);
CREATE INDEX T_JPGINFO_ファイルキー ON T_JPGINFO (ファイルキー);

CREATE TABLE M_GEOINFO (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    緯度数値 DOUBLE,
    経度数値 DOUBLE,
    住所名 TEXT COLLATE NOCASE,
    都道府県名 TEXT COLLATE NOCASE,
    お気に入り TEXT COLLATE NOCASE,
    初期データ TEXT COLLATE NOCASE,
    更新日 DATETEXT DEFAULT (strftime('%Y/%m/%d %H:%M:%S', 'now', 'localtime'))
);
CREATE INDEX M_GEOINFO_緯度経度 ON M_GEOINFO (緯度数値, 経度数値);

CREATE TABLE M_ADDRESS (
    緯度数値 DOUBLE,
    経度数値 DOUBLE,
    住所名 TEXT COLLATE NOCASE,
    更新日 DATETEXT DEFAULT (strftime('%Y/%m/%d %H:%M:%S', 'now', 'localtime'))
);

CREATE TABLE WK_M_GEOINFO (
    緯度数値 DOUBLE,
    経度数値 DOUBLE
);

CREATE TABLE M_NAMELIST (
    分類 TEXT COLLATE NOCASE NOT NULL,
    値 TEXT COLLATE NOCASE NOT NULL,
    作成日 DATETEXT,
    更新日 DATETEXT,
    PRIMARY KEY (分類, 値)
);

CREATE TABLE M_TITLE (
    ID INTEGER NOT NULL,
    タイトル TEXT COLLATE NOCASE,
    作成日 DATETEXT,
    更新日 DATETEXT,
    PRIMARY KEY (ID)
);

-- The 47 prefectures, NO 1 to 47 in the order of getAddressName2Prif (basprineRia.vb).
CREATE TABLE M_PREFECTURE (
    NO INTEGER PRIMARY KEY,
    都道府県名 TEXT COLLATE NOCASE NOT NULL
);
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (1, '北海道');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (2, '青森県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (3, '岩手県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (4, '宮城県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (5, '秋田県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (6, '山形県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (7, '福島県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (8, '茨城県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (9, '栃木県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (10, '群馬県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (11, '埼玉県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (12, '千葉県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (13, '東京都');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (14, '神奈川県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (15, '新潟県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (16, '富山県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (17, '石川県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (18, '福井県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (19, '山梨県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (20, '長野県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (21, '岐阜県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (22, '静岡県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (23, '愛知県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (24, '三重県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (25, '滋賀県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (26, '京都府');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (27, '大阪府');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (28, '兵庫県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (29, '奈良県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (30, '和歌山県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (31, '鳥取県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (32, '島根県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (33, '岡山県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (34, '広島県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (35, '山口県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (36, '徳島県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (37, '香川県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (38, '愛媛県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (39, '高知県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (40, '福岡県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (41, '佐賀県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (42, '長崎県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (43, '熊本県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (44, '大分県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (45, '宮崎県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (46, '鹿児島県');
INSERT INTO M_PREFECTURE (NO, 都道府県名) VALUES (47, '沖縄県');
