-- PostgreSQL schema for the in-house system.
-- Identifiers are unquoted, so PostgreSQL folds ASCII letters to lower case (業務id, 指示書no).
-- Load into an empty UTF8 database: psql -d <db> -f db/schema.sql

-- ===== masters =====
CREATE TABLE システム情報マスター (
    システム情報id integer PRIMARY KEY,
    会社名 varchar(100)
);

CREATE TABLE 区分マスター (
    区分id integer NOT NULL,        -- category: 1 税区分, 2 単位, 3 端数処理, 4 課税方法 (CommonConstantClass.区分コード_*)
    区分コード integer NOT NULL,    -- code within the category
    名称 varchar(50) NOT NULL,
    PRIMARY KEY (区分id, 区分コード)
);

CREATE TABLE 顧客ランクマスター (
    顧客ランクid varchar(10) PRIMARY KEY,
    顧客ランク名 varchar(50)
);

CREATE TABLE 顧客マスター (
    顧客id serial PRIMARY KEY,
    得意先コード varchar(20),
    会社名 varchar(100),
    フリガナ varchar(100),
    取引区分 integer,              -- CommonConstantClass.取引区分: 0 取引無, 1 取引有
    顧客ランクid varchar(10),
    締日1 integer,                  -- billing cut-off days; a day past the month's end means its last day
    締日2 integer,
    請求回収月 integer,             -- payment: this many months after the billing date,
    請求回収日 integer,             -- on this day
    端数 integer                    -- 区分マスター 区分id 3 (端数処理)
);

CREATE TABLE 顧客担当者マスター (
    顧客id integer NOT NULL,
    担当者id serial PRIMARY KEY,
    氏名 varchar(50),
    フリガナ varchar(100),
    部署名 varchar(100)
);

CREATE TABLE メーカーマスター (
    顧客id integer NOT NULL,
    メーカーid varchar(20) NOT NULL,
    メーカー名 varchar(100),
    部署名 varchar(100),
    PRIMARY KEY (顧客id, メーカーid)
);

CREATE TABLE 社員マスター (
    社員id integer PRIMARY KEY,
    社員番号 varchar(20),
    氏名 varchar(50),
    フリガナ varchar(100),
    退職日 date
);

CREATE TABLE 社員情報マスター (
    社員id integer PRIMARY KEY,
    部署名 varchar(100)
);

CREATE TABLE 納入方法マスター (
    納入方法id varchar(10) PRIMARY KEY,
    納入方法名 varchar(100)
);

CREATE TABLE 工程概要マスター (
    工程概要id varchar(10) PRIMARY KEY,
    工程概要名 varchar(100)
);

CREATE TABLE 入手資料マスター (
    入手資料id varchar(10) PRIMARY KEY,
    入手資料名 varchar(100)
);

CREATE TABLE 色マスター (
    色id varchar(10) NOT NULL,
    区分コード varchar(10) NOT NULL,
    色名 varchar(100),
    PRIMARY KEY (色id, 区分コード)
);

CREATE TABLE 塗装仕様マスター (
    塗装仕様id varchar(10) PRIMARY KEY,
    塗装仕様名 varchar(100)
);

CREATE TABLE 材質硬度マスター (
    材質硬度id varchar(10) PRIMARY KEY,
    材質硬度名 varchar(100)
);

CREATE TABLE 表面処理マスター (
    表面処理id varchar(10) PRIMARY KEY,
    表面処理名 varchar(100)
);

CREATE TABLE 訪問ランクマスター (
    訪問ランクid varchar(10) PRIMARY KEY,
    訪問ランク名 varchar(100)
);

CREATE TABLE 手配先マスター (
    手配先id varchar(10) PRIMARY KEY,
    手配先名 varchar(100)
);

CREATE TABLE 集計日マスター (
    fy integer NOT NULL,
    月 integer NOT NULL,
    開始日 date,
    終了日 date,
    PRIMARY KEY (fy, 月)
);

-- ===== processes and work =====
CREATE TABLE 工程マスター (
    工程id integer PRIMARY KEY,
    工程名 varchar(100)
);

CREATE TABLE 作業マスター (
    工程id integer NOT NULL,
    作業id integer NOT NULL,
    作業名 varchar(100),
    PRIMARY KEY (工程id, 作業id)
);

CREATE TABLE 作業詳細マスター (
    工程id integer NOT NULL,
    作業id integer NOT NULL,
    作業詳細id integer NOT NULL,
    作業詳細名 varchar(100),
    PRIMARY KEY (工程id, 作業id, 作業詳細id)
);

CREATE TABLE 業務マスター (
    業務id serial PRIMARY KEY,
    指示書no varchar(20) NOT NULL,
    顧客id integer,
    ジョブ名 varchar(200),
    入力日 date,
    納期 date,
    完了日 date,                   -- NULL while the job is in progress
    備考 text,
    売上連絡用メモ text,            -- estimates read by the sales slip per 指示書no
    見積番号 varchar(20),
    見積書1no varchar(20),
    見積書2no varchar(20),
    見積書3no varchar(20),
    見積書4no varchar(20),
    受注日 date,
    出荷予定時刻 time,             -- NULL when no time was entered
    担当者id integer,              -- 顧客担当者マスター (contact)
    メーカー名 varchar(100),
    部署名 varchar(100),
    納入方法id varchar(10),
    工程概要id1 varchar(10),
    工程概要id2 varchar(10),
    工程概要id3 varchar(10),
    工程概要id4 varchar(10),
    工程概要id5 varchar(10),
    入手資料id1 varchar(10),
    入手資料id2 varchar(10),
    入手資料id3 varchar(10),
    入手資料id4 varchar(10),
    営業担当者 integer             -- 社員マスター.社員id
);

CREATE TABLE 業務詳細マスター (
    業務詳細id serial PRIMARY KEY,
    業務id integer NOT NULL,
    工程id integer,
    作業id integer,
    作業詳細id integer,
    順番 integer,
    備考 text,
    部品名称 varchar(200),
    データ名 varchar(200),
    手配先id varchar(10)
);

CREATE TABLE 工数マスター (
    工数id serial PRIMARY KEY,
    社員id integer NOT NULL,
    日付 date NOT NULL,
    工数 numeric(6,2),
    備考 text
);

CREATE TABLE 工数詳細マスター (
    工数詳細id serial PRIMARY KEY,
    工数id integer NOT NULL,
    no3 integer NOT NULL,
    no4 integer NOT NULL,
    開始時間 timestamp NOT NULL,
    指示書no varchar(20)
);

CREATE TABLE 日報データテーブル (
    日報id serial PRIMARY KEY,
    社員id integer NOT NULL,
    指示書no varchar(20),
    工程id integer,
    作業id integer,
    開始時刻 timestamp NOT NULL,
    終了時刻 timestamp              -- NULL while the work is still going on
);

CREATE TABLE 作業予定設定テーブル (
    作業予定id serial PRIMARY KEY,
    社員id integer NOT NULL,
    予定日 date,
    作業順 integer,
    指示書no varchar(20),
    工程id integer,
    作業id integer,
    備考 text
);

-- ===== sales (read by CommonClassLib.Db.DBAccess) =====
CREATE TABLE 売上管理テーブル (
    伝票番号 integer PRIMARY KEY,
    指示書番号 text,                -- comma-separated 指示書no list
    顧客id integer,
    営業担当者 integer,             -- 社員id
    伝票日付 date,
    請求日 date,
    入金予定日 date,
    税区分 integer,                 -- 区分マスター 区分id 1
    伝票発行状態 integer,
    入金状態 integer,
    請求先no integer NOT NULL,
    メモ text,
    見積番号 text,
    課税方法 integer,               -- 区分マスター 区分id 4
    合計から値引 integer,
    通貨フラグ integer,             -- 0 円, 1 ドル
    登録状態 integer,
    送付状態 integer,
    為替レート numeric(10,4)
);

CREATE TABLE 売上マスター (
    売上id serial PRIMARY KEY,
    伝票番号 integer NOT NULL
);

CREATE TABLE 売上詳細マスター (
    売上詳細id serial PRIMARY KEY,
    工程 varchar(100),
    工程詳細no integer,
    工程詳細 varchar(200),
    売上id integer
);

CREATE TABLE 売上明細テーブル (
    伝票番号 integer NOT NULL,
    詳細番号 integer NOT NULL,
    品名 varchar(200),
    指示書no varchar(20),
    詳細内容 text,
    数量 integer,
    単位 integer,                   -- 区分マスター 区分id 2
    単価 numeric(12,2),
    備考 text,
    売上詳細id integer,
    税込み単価 numeric(12,2),
    ドル単価 numeric(12,2),
    PRIMARY KEY (伝票番号, 詳細番号)
);

CREATE TABLE 売上項目マスター (
    売上項目id integer PRIMARY KEY, -- 売上明細テーブル.詳細内容 holds it as text
    工程名 varchar(100),
    工程詳細no integer NOT NULL,
    工程詳細名 varchar(200)
);

CREATE TABLE 請求先マスター (
    請求先no serial PRIMARY KEY,
    顧客id integer NOT NULL,        -- the customer that bills to it
    請求先顧客id integer NOT NULL   -- the 顧客マスター row of the destination (cut-off and payment days)
);

CREATE TABLE 消費税テーブル (
    適用開始日 date PRIMARY KEY,
    税率 numeric(5,2) NOT NULL      -- percent
);

-- the item of free-text lines (SalesInputForm.OtherCode)
INSERT INTO 売上項目マスター (売上項目id, 工程名, 工程詳細no, 工程詳細名) VALUES (999, 'その他', 0, 'その他');

INSERT INTO 消費税テーブル (適用開始日, 税率) VALUES
    ('1989-04-01', 3), ('1997-04-01', 5), ('2014-04-01', 8), ('2019-10-01', 10);

-- ===== 区分マスター rows for the codes CommonConstantClass names =====
INSERT INTO 区分マスター (区分id, 区分コード, 名称) VALUES
    (1, 1, '明細ごと'), (1, 2, '伝票ごと'), (1, 3, '締め時一括'),
    (2, 1, '個'), (2, 2, '式'), (2, 3, '本'), (2, 4, '枚'), (2, 5, 'セット'),
    (3, 1, '四捨五入'), (3, 2, '切り捨て'), (3, 3, '切り上げ'),
    (4, 1, '税抜'), (4, 2, '税込'), (4, 3, '非課税');
