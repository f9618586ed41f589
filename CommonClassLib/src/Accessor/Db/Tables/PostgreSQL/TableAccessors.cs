using System;
using System.Collections.Generic;
using CommonClassLib.Db;
using CommonClassLib.Types.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonClassLib.Accessor.Db.Tables.PostgreSQL
{
    /// <summary>
    /// システム情報マスター のアクセサ
    /// </summary>
    public class システム情報マスターTableAccessor : DbTableAccessor<システム情報マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public システム情報マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }
    }

    /// <summary>
    /// メーカーマスター のアクセサ
    /// </summary>
    public class メーカーマスターTableAccessor : DbTableAccessor<メーカーマスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public メーカーマスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 顧客のメーカーをメーカーID順に取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 顧客ID)
        {
            return SelectWhere("顧客id = @p0 ORDER BY メーカーid", 顧客ID);
        }

        /// <summary>
        /// 顧客ID・メーカーIDのメーカーを取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <param name="メーカーID">メーカーID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 顧客ID, string メーカーID)
        {
            return SelectWhere("顧客id = @p0 AND メーカーid = @p1", 顧客ID, メーカーID);
        }

        /// <summary>
        /// 顧客ID・メーカー名のメーカー(部署ごとの行)を取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <param name="メーカー名">メーカー名</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKeyName(int 顧客ID, string メーカー名)
        {
            return SelectWhere("顧客id = @p0 AND メーカー名 = @p1 ORDER BY メーカーid", 顧客ID, メーカー名);
        }

        /// <summary>
        /// 部署の一覧を部署名順に取得する(部署名ごとに1行)
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByBushoName()
        {
            return Select("SELECT DISTINCT ON (部署名) * FROM メーカーマスター WHERE 部署名 IS NOT NULL ORDER BY 部署名, 顧客id, メーカーid");
        }

        /// <summary>
        /// 顧客ID・メーカーIDのメーカーを削除する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <param name="メーカーID">メーカーID</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int DeleteByKey(int 顧客ID, string メーカーID)
        {
            return Execute("DELETE FROM メーカーマスター WHERE 顧客id = @p0 AND メーカーid = @p1", 顧客ID, メーカーID);
        }
    }

    /// <summary>
    /// 作業マスター のアクセサ
    /// </summary>
    public class 作業マスターTableAccessor : DbTableAccessor<作業マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 作業マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工程ID・作業IDの作業を取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <param name="作業ID">作業ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID, int 作業ID)
        {
            return SelectWhere("工程id = @p0 AND 作業id = @p1", 工程ID, 作業ID);
        }

        /// <summary>
        /// 工程の作業を作業ID順に取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID)
        {
            return SelectWhere("工程id = @p0 ORDER BY 作業id", 工程ID);
        }
    }

    /// <summary>
    /// 作業予定設定テーブル のアクセサ
    /// </summary>
    public class 作業予定設定テーブルTableAccessor : DbTableAccessor<作業予定設定テーブルTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 作業予定設定テーブルTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 社員の作業予定を予定日・作業順に取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByIdAndDay(int 社員ID)
        {
            return SelectWhere("社員id = @p0 ORDER BY 予定日, 作業順, 作業予定id", 社員ID);
        }

        /// <summary>
        /// 社員の作業予定を、社員IDの条件に appendSQL をそのまま続けて取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <param name="appendSQL">appendSQL</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByIdAndDay3(int 社員ID, string appendSQL)
        {
            return SelectWhere("社員id = @p0 " + appendSQL, 社員ID);
        }
    }

    /// <summary>
    /// 作業詳細マスター のアクセサ
    /// </summary>
    public class 作業詳細マスターTableAccessor : DbTableAccessor<作業詳細マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 作業詳細マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工程ID・作業ID・作業詳細IDの作業詳細を取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <param name="作業ID">作業ID</param>
        /// <param name="作業詳細ID">作業詳細ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID, int 作業ID, int 作業詳細ID)
        {
            return SelectWhere("工程id = @p0 AND 作業id = @p1 AND 作業詳細id = @p2", 工程ID, 作業ID, 作業詳細ID);
        }

        /// <summary>
        /// 工程ID・作業IDの作業詳細を作業詳細ID順に取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <param name="作業ID">作業ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID, int 作業ID)
        {
            return SelectWhere("工程id = @p0 AND 作業id = @p1 ORDER BY 作業詳細id", 工程ID, 作業ID);
        }

        /// <summary>
        /// 工程の作業詳細を作業ID・作業詳細ID順に取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID)
        {
            return SelectWhere("工程id = @p0 ORDER BY 作業id, 作業詳細id", 工程ID);
        }
    }

    /// <summary>
    /// 入手資料マスター のアクセサ
    /// </summary>
    public class 入手資料マスターTableAccessor : DbTableAccessor<入手資料マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 入手資料マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 入手資料IDの行を取得する
        /// </summary>
        /// <param name="入手資料ID">入手資料ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 入手資料ID)
        {
            return SelectWhere("入手資料id = @p0", 入手資料ID);
        }
    }

    /// <summary>
    /// 塗装仕様マスター のアクセサ
    /// </summary>
    public class 塗装仕様マスターTableAccessor : DbTableAccessor<塗装仕様マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 塗装仕様マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 塗装仕様IDの行を取得する
        /// </summary>
        /// <param name="塗装仕様ID">塗装仕様ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 塗装仕様ID)
        {
            return SelectWhere("塗装仕様id = @p0", 塗装仕様ID);
        }
    }

    /// <summary>
    /// 工数マスター のアクセサ
    /// </summary>
    public class 工数マスターTableAccessor : DbTableAccessor<工数マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 工数マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工数IDの行を取得する
        /// </summary>
        /// <param name="工数ID">工数ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工数ID)
        {
            return SelectWhere("工数id = @p0", 工数ID);
        }

        /// <summary>
        /// 社員ID・日付の行を取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <param name="日付">日付</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 社員ID, DateTime 日付)
        {
            return SelectWhere("社員id = @p0 AND 日付 = CAST(@p1 AS date) ORDER BY 工数id", 社員ID, 日付);
        }

        /// <summary>
        /// 工数IDの行を削除する
        /// </summary>
        /// <param name="工数ID">工数ID</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int DeleteByKey(int 工数ID)
        {
            return Execute("DELETE FROM 工数マスター WHERE 工数id = @p0", 工数ID);
        }
    }

    /// <summary>
    /// 工数詳細マスター のアクセサ
    /// </summary>
    public class 工数詳細マスターTableAccessor : DbTableAccessor<工数詳細マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 工数詳細マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工数詳細IDの行を取得する
        /// </summary>
        /// <param name="工数詳細ID">工数詳細ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工数詳細ID)
        {
            return SelectWhere("工数詳細id = @p0", 工数詳細ID);
        }

        /// <summary>
        /// 工数ID・NO3・NO4・開始時間の行を取得する
        /// </summary>
        /// <param name="工数ID">工数ID</param>
        /// <param name="NO3">NO3</param>
        /// <param name="NO4">NO4</param>
        /// <param name="開始時間">開始時間</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey2(int 工数ID, int NO3, int NO4, DateTime 開始時間)
        {
            return SelectWhere("工数id = @p0 AND no3 = @p1 AND no4 = @p2 AND 開始時間 = @p3 ORDER BY 工数詳細id", 工数ID, NO3, NO4, 開始時間);
        }
    }

    /// <summary>
    /// 工程マスター のアクセサ
    /// </summary>
    public class 工程マスターTableAccessor : DbTableAccessor<工程マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 工程マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工程IDの行を取得する
        /// </summary>
        /// <param name="工程ID">工程ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 工程ID)
        {
            return SelectWhere("工程id = @p0", 工程ID);
        }
    }

    /// <summary>
    /// 工程概要マスター のアクセサ
    /// </summary>
    public class 工程概要マスターTableAccessor : DbTableAccessor<工程概要マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 工程概要マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 工程概要IDの行を取得する
        /// </summary>
        /// <param name="工程概要ID">工程概要ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 工程概要ID)
        {
            return SelectWhere("工程概要id = @p0", 工程概要ID);
        }
    }

    /// <summary>
    /// 手配先マスター のアクセサ
    /// </summary>
    public class 手配先マスターTableAccessor : DbTableAccessor<手配先マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 手配先マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 手配先IDの行を取得する
        /// </summary>
        /// <param name="手配先ID">手配先ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 手配先ID)
        {
            return SelectWhere("手配先id = @p0", 手配先ID);
        }
    }

    /// <summary>
    /// 日報データテーブル のアクセサ
    /// </summary>
    public class 日報データテーブルTableAccessor : DbTableAccessor<日報データテーブルTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 日報データテーブルTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 社員の、開始時刻～終了時刻の間に収まる日報を開始時刻順に取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <param name="開始時刻">開始時刻</param>
        /// <param name="終了時刻">終了時刻</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByIdAndDay(int 社員ID, DateTime 開始時刻, DateTime 終了時刻)
        {
            return SelectWhere("社員id = @p0 AND 開始時刻 >= @p1 AND 終了時刻 <= @p2 ORDER BY 開始時刻, 日報id", 社員ID, 開始時刻, 終了時刻);
        }

        /// <summary>
        /// 社員の、開始時刻～終了時刻の間に始まり終了時刻が NULL(作業中)の日報を開始時刻順に取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <param name="開始時刻">開始時刻</param>
        /// <param name="終了時刻">終了時刻</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByIdAndDay2(int 社員ID, DateTime 開始時刻, DateTime 終了時刻)
        {
            return SelectWhere("社員id = @p0 AND 開始時刻 >= @p1 AND 開始時刻 <= @p2 AND 終了時刻 IS NULL ORDER BY 開始時刻, 日報id", 社員ID, 開始時刻, 終了時刻);
        }

        /// <summary>
        /// SelectByIdAndDay の条件に appendSQL をそのまま続けて取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <param name="開始時刻">開始時刻</param>
        /// <param name="終了時刻">終了時刻</param>
        /// <param name="appendSQL">appendSQL</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByIdAndDay3(int 社員ID, DateTime 開始時刻, DateTime 終了時刻, string appendSQL)
        {
            return SelectWhere("社員id = @p0 AND 開始時刻 >= @p1 AND 終了時刻 <= @p2 " + appendSQL, 社員ID, 開始時刻, 終了時刻);
        }
    }

    /// <summary>
    /// 材質硬度マスター のアクセサ
    /// </summary>
    public class 材質硬度マスターTableAccessor : DbTableAccessor<材質硬度マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 材質硬度マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 材質硬度IDの行を取得する
        /// </summary>
        /// <param name="材質硬度ID">材質硬度ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 材質硬度ID)
        {
            return SelectWhere("材質硬度id = @p0", 材質硬度ID);
        }
    }

    /// <summary>
    /// 業務マスター のアクセサ
    /// </summary>
    public class 業務マスターTableAccessor : DbTableAccessor<業務マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 業務マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 業務IDの行を取得する
        /// </summary>
        /// <param name="業務ID">業務ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 業務ID)
        {
            return SelectWhere("業務id = @p0", 業務ID);
        }

        /// <summary>
        /// 指示書Noの行を業務ID順に取得する
        /// </summary>
        /// <param name="指示書No">指示書No</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByDirectionsNO(string 指示書No)
        {
            return SelectWhere("指示書no = @p0 ORDER BY 業務id", 指示書No);
        }

        /// <summary>
        /// 指示書Noの行の、日報に要る列(業務ID・指示書No・顧客ID・ジョブ名)だけを取得する
        /// </summary>
        /// <param name="指示書No">指示書No</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByDirectionsNoForDailyReport(string 指示書No)
        {
            return Select("SELECT 業務id, 指示書no, 顧客id, ジョブ名 FROM 業務マスター WHERE 指示書no = @p0 ORDER BY 業務id", 指示書No);
        }

        /// <summary>
        /// 指示書Noの行の、作業予定に要る列(業務ID・指示書No・ジョブ名・納期)だけを取得する
        /// </summary>
        /// <param name="指示書No">指示書No</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByDirectionsNoForWrkPln(string 指示書No)
        {
            return Select("SELECT 業務id, 指示書no, ジョブ名, 納期 FROM 業務マスター WHERE 指示書no = @p0 ORDER BY 業務id", 指示書No);
        }

        /// <summary>
        /// 指示書Noを含む行(あいまい検索)を指示書No順に取得する
        /// </summary>
        /// <param name="指示書No">指示書No</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByLikeDirectionNoData(string 指示書No)
        {
            return SelectWhere("指示書no LIKE '%' || @p0 || '%' ORDER BY 指示書no, 業務id", 指示書No);
        }

        /// <summary>
        /// 進行中(完了日が NULL)の行を指示書No順に取得する
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByProgressData()
        {
            return SelectWhere("完了日 IS NULL ORDER BY 指示書no, 業務id");
        }

        /// <summary>
        /// 集計対象(完了日が Start～End、flag が true なら完了日 NULL の進行中も)の行を指示書No順に取得する
        /// </summary>
        /// <param name="Start">Start</param>
        /// <param name="End">End</param>
        /// <param name="flag">flag</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectBySuumaryData(DateTime Start, DateTime End, bool flag)
        {
            return SelectWhere("(完了日 BETWEEN CAST(@p0 AS date) AND CAST(@p1 AS date) OR (@p2 AND 完了日 IS NULL)) ORDER BY 指示書no, 業務id", Start, End, flag);
        }

        /// <summary>
        /// 入力日が statDay～endDay(日付として解釈できる文字列)の行を入力日順に取得する
        /// </summary>
        /// <param name="statDay">statDay</param>
        /// <param name="endDay">endDay</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByInputData(string statDay, string endDay)
        {
            return SelectWhere("入力日 BETWEEN CAST(@p0 AS date) AND CAST(@p1 AS date) ORDER BY 入力日, 業務id", statDay, endDay);
        }

        /// <summary>
        /// 指示書noの行を業務ID順に取得する
        /// </summary>
        /// <param name="directionno">directionno</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByDirectionNoData(string directionno)
        {
            return SelectWhere("指示書no = @p0 ORDER BY 業務id", directionno);
        }

        /// <summary>
        /// 最新の指示書no(指示書noが最大)の行を1行取得する
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByNewDirectionData()
        {
            return Select("SELECT * FROM 業務マスター ORDER BY 指示書no DESC, 業務id DESC LIMIT 1");
        }

        /// <summary>
        /// 業務IDの行を削除する
        /// </summary>
        /// <param name="業務ID">業務ID</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int DeleteByKey(int 業務ID)
        {
            return Execute("DELETE FROM 業務マスター WHERE 業務id = @p0", 業務ID);
        }
    }

    /// <summary>
    /// 業務詳細マスター のアクセサ
    /// </summary>
    public class 業務詳細マスターTableAccessor : DbTableAccessor<業務詳細マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 業務詳細マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 業務IDの業務詳細を順番順に取得する
        /// </summary>
        /// <param name="業務ID">業務ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByWorkId(int 業務ID)
        {
            return SelectWhere("業務id = @p0 ORDER BY 順番, 業務詳細id", 業務ID);
        }

        /// <summary>
        /// 業務IDの業務詳細を全て削除する
        /// </summary>
        /// <param name="業務ID">業務ID</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int DeleteByKey(int 業務ID)
        {
            return Execute("DELETE FROM 業務詳細マスター WHERE 業務id = @p0", 業務ID);
        }
    }

    /// <summary>
    /// 社員マスター のアクセサ
    /// </summary>
    public class 社員マスターTableAccessor : DbTableAccessor<社員マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 社員マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 社員IDの行を取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 社員ID)
        {
            return SelectWhere("社員id = @p0", 社員ID);
        }

        /// <summary>
        /// 社員番号の行を社員ID順に取得する
        /// </summary>
        /// <param name="社員番号">社員番号</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectBy社員番号(string 社員番号)
        {
            return SelectWhere("社員番号 = @p0 ORDER BY 社員id", 社員番号);
        }

        /// <summary>
        /// 退職日の無い社員を社員ID順に取得する
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectAllWithout()
        {
            return SelectWhere("退職日 IS NULL ORDER BY 社員id");
        }
    }

    /// <summary>
    /// 社員情報マスター のアクセサ
    /// </summary>
    public class 社員情報マスターTableAccessor : DbTableAccessor<社員情報マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 社員情報マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 社員IDの行を取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 社員ID)
        {
            return SelectWhere("社員id = @p0", 社員ID);
        }
    }

    /// <summary>
    /// 納入方法マスター のアクセサ
    /// </summary>
    public class 納入方法マスターTableAccessor : DbTableAccessor<納入方法マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 納入方法マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 納入方法IDの行を取得する
        /// </summary>
        /// <param name="納入方法ID">納入方法ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 納入方法ID)
        {
            return SelectWhere("納入方法id = @p0", 納入方法ID);
        }
    }

    /// <summary>
    /// 色マスター のアクセサ
    /// </summary>
    public class 色マスターTableAccessor : DbTableAccessor<色マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 色マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 色ID・区分コードの行を取得する
        /// </summary>
        /// <param name="色ID">色ID</param>
        /// <param name="区分コード">区分コード</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 色ID, string 区分コード)
        {
            return SelectWhere("色id = @p0 AND 区分コード = @p1", 色ID, 区分コード);
        }

        /// <summary>
        /// 区分コードの色を色ID順に取得する
        /// </summary>
        /// <param name="区分コード">区分コード</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectBySection(string 区分コード)
        {
            return SelectWhere("区分コード = @p0 ORDER BY 色id", 区分コード);
        }
    }

    /// <summary>
    /// 表面処理マスター のアクセサ
    /// </summary>
    public class 表面処理マスターTableAccessor : DbTableAccessor<表面処理マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 表面処理マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 表面処理IDの行を取得する
        /// </summary>
        /// <param name="表面処理ID">表面処理ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 表面処理ID)
        {
            return SelectWhere("表面処理id = @p0", 表面処理ID);
        }
    }

    /// <summary>
    /// 訪問ランクマスター のアクセサ
    /// </summary>
    public class 訪問ランクマスターTableAccessor : DbTableAccessor<訪問ランクマスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 訪問ランクマスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 訪問ランクIDの行を取得する
        /// </summary>
        /// <param name="訪問ランクID">訪問ランクID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(string 訪問ランクID)
        {
            return SelectWhere("訪問ランクid = @p0", 訪問ランクID);
        }
    }

    /// <summary>
    /// 集計日マスター のアクセサ
    /// </summary>
    public class 集計日マスターTableAccessor : DbTableAccessor<集計日マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 集計日マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 最新年度(FY最大)の行を月順に取得する
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByMaxFY()
        {
            return SelectWhere("fy = (SELECT MAX(fy) FROM 集計日マスター) ORDER BY 月");
        }

        /// <summary>
        /// 年度の行を月順に取得する
        /// </summary>
        /// <param name="FY">FY</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int FY)
        {
            return SelectWhere("fy = @p0 ORDER BY 月", FY);
        }
    }

    /// <summary>
    /// 顧客マスター のアクセサ
    /// </summary>
    public class 顧客マスターTableAccessor : DbTableAccessor<顧客マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 顧客マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 顧客IDの行を取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 顧客ID)
        {
            return SelectWhere("顧客id = @p0", 顧客ID);
        }

        /// <summary>
        /// 取引区分の顧客をフリガナ昇順で取得する
        /// </summary>
        /// <param name="取引区分">取引区分</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectBy取引区分フリガナ昇順(string 取引区分)
        {
            return SelectWhere("取引区分 = CAST(@p0 AS integer) ORDER BY フリガナ, 顧客id", 取引区分);
        }

        /// <summary>
        /// 取引区分の顧客を取得する(順序指定なし)
        /// </summary>
        /// <param name="取引区分">取引区分</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectBy取引区分(string 取引区分)
        {
            return SelectWhere("取引区分 = CAST(@p0 AS integer)", 取引区分);
        }

        /// <summary>
        /// 顧客IDの行の列(values の列名・値)を更新する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <param name="values">values</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int UpdateByKey(int 顧客ID, List<FieldValueType> values)
        {
            return UpdateWhere(values, "顧客id = @p0", 顧客ID);
        }
    }

    /// <summary>
    /// 顧客ランクマスター のアクセサ
    /// </summary>
    public class 顧客ランクマスターTableAccessor : DbTableAccessor<顧客ランクマスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 顧客ランクマスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }
    }

    /// <summary>
    /// 顧客担当者マスター のアクセサ
    /// </summary>
    public class 顧客担当者マスターTableAccessor : DbTableAccessor<顧客担当者マスターTableDataSetType>
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続</param>
        public 顧客担当者マスターTableAccessor(PostgreSQLAccess db) : base(db)
        {
        }

        /// <summary>
        /// 顧客ID・担当者IDの行を取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <param name="担当者ID">担当者ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 顧客ID, int 担当者ID)
        {
            return SelectWhere("顧客id = @p0 AND 担当者id = @p1", 顧客ID, 担当者ID);
        }

        /// <summary>
        /// 担当者IDの行を取得する
        /// </summary>
        /// <param name="担当者ID">担当者ID</param>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectByKey(int 担当者ID)
        {
            return SelectWhere("担当者id = @p0", 担当者ID);
        }

        /// <summary>
        /// 担当者ID・顧客IDの行を削除する(担当者IDが先)
        /// </summary>
        /// <param name="担当者ID">担当者ID</param>
        /// <param name="顧客ID">顧客ID</param>
        /// <returns>対象件数、失敗時は -1</returns>
        public int DeleteByKey(int 担当者ID, int 顧客ID)
        {
            return Execute("DELETE FROM 顧客担当者マスター WHERE 担当者id = @p0 AND 顧客id = @p1", 担当者ID, 顧客ID);
        }
    }
}
