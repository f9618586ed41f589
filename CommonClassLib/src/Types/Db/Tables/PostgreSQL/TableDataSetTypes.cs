using System;

namespace CommonClassLib.Types.Db.Tables.PostgreSQL
{
    /// <summary>
    /// システム情報マスター の1行(列は public フィールド)
    /// </summary>
    public class システム情報マスターTableDataSetType : DataSet
    {
        /// <summary>システム情報ID</summary>
        public int システム情報ID;
        /// <summary>会社名</summary>
        public string 会社名;
    }

    /// <summary>
    /// メーカーマスター(一メーカーに部署ごとの行) の1行(列は public フィールド)
    /// </summary>
    public class メーカーマスターTableDataSetType : DataSet
    {
        /// <summary>顧客ID</summary>
        public int 顧客ID;
        /// <summary>メーカーID</summary>
        public string メーカーID;
        /// <summary>メーカー名</summary>
        public string メーカー名;
        /// <summary>部署名</summary>
        public string 部署名;
    }

    /// <summary>
    /// 作業マスター の1行(列は public フィールド)
    /// </summary>
    public class 作業マスターTableDataSetType : DataSet
    {
        /// <summary>工程ID</summary>
        public int 工程ID;
        /// <summary>作業ID</summary>
        public int 作業ID;
        /// <summary>作業名</summary>
        public string 作業名;
    }

    /// <summary>
    /// 作業予定設定テーブル の1行(列は public フィールド)
    /// </summary>
    public class 作業予定設定テーブルTableDataSetType : DataSet
    {
        /// <summary>作業予定ID(連番)</summary>
        public int? 作業予定ID;
        /// <summary>社員ID</summary>
        public int 社員ID;
        /// <summary>予定日</summary>
        public DateTime? 予定日;
        /// <summary>作業順</summary>
        public int? 作業順;
        /// <summary>指示書No</summary>
        public string 指示書No;
        /// <summary>工程ID</summary>
        public int? 工程ID;
        /// <summary>作業ID</summary>
        public int? 作業ID;
        /// <summary>備考</summary>
        public string 備考;
    }

    /// <summary>
    /// 作業詳細マスター の1行(列は public フィールド)
    /// </summary>
    public class 作業詳細マスターTableDataSetType : DataSet
    {
        /// <summary>工程ID</summary>
        public int 工程ID;
        /// <summary>作業ID</summary>
        public int 作業ID;
        /// <summary>作業詳細ID</summary>
        public int 作業詳細ID;
        /// <summary>作業詳細名</summary>
        public string 作業詳細名;
    }

    /// <summary>
    /// 入手資料マスター の1行(列は public フィールド)
    /// </summary>
    public class 入手資料マスターTableDataSetType : DataSet
    {
        /// <summary>入手資料ID</summary>
        public string 入手資料ID;
        /// <summary>入手資料名</summary>
        public string 入手資料名;
    }

    /// <summary>
    /// 塗装仕様マスター の1行(列は public フィールド)
    /// </summary>
    public class 塗装仕様マスターTableDataSetType : DataSet
    {
        /// <summary>塗装仕様ID</summary>
        public string 塗装仕様ID;
        /// <summary>塗装仕様名</summary>
        public string 塗装仕様名;
    }

    /// <summary>
    /// 工数マスター の1行(列は public フィールド)
    /// </summary>
    public class 工数マスターTableDataSetType : DataSet
    {
        /// <summary>工数ID(連番)</summary>
        public int? 工数ID;
        /// <summary>社員ID</summary>
        public int 社員ID;
        /// <summary>日付</summary>
        public DateTime 日付;
        /// <summary>工数</summary>
        public decimal? 工数;
        /// <summary>備考</summary>
        public string 備考;
    }

    /// <summary>
    /// 工数詳細マスター の1行(列は public フィールド)
    /// </summary>
    public class 工数詳細マスターTableDataSetType : DataSet
    {
        /// <summary>工数詳細ID(連番)</summary>
        public int? 工数詳細ID;
        /// <summary>工数ID</summary>
        public int 工数ID;
        /// <summary>NO3</summary>
        public int NO3;
        /// <summary>NO4</summary>
        public int NO4;
        /// <summary>開始時間</summary>
        public DateTime 開始時間;
        /// <summary>指示書No</summary>
        public string 指示書No;
    }

    /// <summary>
    /// 工程マスター の1行(列は public フィールド)
    /// </summary>
    public class 工程マスターTableDataSetType : DataSet
    {
        /// <summary>工程ID</summary>
        public int 工程ID;
        /// <summary>工程名</summary>
        public string 工程名;
    }

    /// <summary>
    /// 工程概要マスター の1行(列は public フィールド)
    /// </summary>
    public class 工程概要マスターTableDataSetType : DataSet
    {
        /// <summary>工程概要ID</summary>
        public string 工程概要ID;
        /// <summary>工程概要名</summary>
        public string 工程概要名;
    }

    /// <summary>
    /// 手配先マスター の1行(列は public フィールド)
    /// </summary>
    public class 手配先マスターTableDataSetType : DataSet
    {
        /// <summary>手配先ID</summary>
        public string 手配先ID;
        /// <summary>手配先名</summary>
        public string 手配先名;
    }

    /// <summary>
    /// 日報データテーブル(終了時刻 NULL は作業中) の1行(列は public フィールド)
    /// </summary>
    public class 日報データテーブルTableDataSetType : DataSet
    {
        /// <summary>日報ID(連番)</summary>
        public int? 日報ID;
        /// <summary>社員ID</summary>
        public int 社員ID;
        /// <summary>指示書No</summary>
        public string 指示書No;
        /// <summary>工程ID</summary>
        public int? 工程ID;
        /// <summary>作業ID</summary>
        public int? 作業ID;
        /// <summary>開始時刻</summary>
        public DateTime 開始時刻;
        /// <summary>終了時刻</summary>
        public DateTime? 終了時刻;
    }

    /// <summary>
    /// 材質硬度マスター の1行(列は public フィールド)
    /// </summary>
    public class 材質硬度マスターTableDataSetType : DataSet
    {
        /// <summary>材質硬度ID</summary>
        public string 材質硬度ID;
        /// <summary>材質硬度名</summary>
        public string 材質硬度名;
    }

    /// <summary>
    /// 業務マスター の1行(列は public フィールド)
    /// </summary>
    public class 業務マスターTableDataSetType : DataSet
    {
        /// <summary>業務ID(連番)</summary>
        public int? 業務ID;
        /// <summary>指示書No</summary>
        public string 指示書No;
        /// <summary>顧客ID</summary>
        public int? 顧客ID;
        /// <summary>ジョブ名</summary>
        public string ジョブ名;
        /// <summary>入力日</summary>
        public DateTime? 入力日;
        /// <summary>納期</summary>
        public DateTime? 納期;
        /// <summary>完了日(NULL は進行中)</summary>
        public DateTime? 完了日;
        /// <summary>備考</summary>
        public string 備考;
        /// <summary>受注日</summary>
        public DateTime? 受注日;
        /// <summary>出荷予定時刻(NULL は未入力)</summary>
        public TimeSpan? 出荷予定時刻;
        /// <summary>担当者ID(顧客担当者)</summary>
        public int? 担当者ID;
        /// <summary>メーカー名</summary>
        public string メーカー名;
        /// <summary>部署名</summary>
        public string 部署名;
        /// <summary>納入方法ID</summary>
        public string 納入方法ID;
        /// <summary>工程概要ID1</summary>
        public string 工程概要ID1;
        /// <summary>工程概要ID2</summary>
        public string 工程概要ID2;
        /// <summary>工程概要ID3</summary>
        public string 工程概要ID3;
        /// <summary>工程概要ID4</summary>
        public string 工程概要ID4;
        /// <summary>工程概要ID5</summary>
        public string 工程概要ID5;
        /// <summary>入手資料ID1</summary>
        public string 入手資料ID1;
        /// <summary>入手資料ID2</summary>
        public string 入手資料ID2;
        /// <summary>入手資料ID3</summary>
        public string 入手資料ID3;
        /// <summary>入手資料ID4</summary>
        public string 入手資料ID4;
        /// <summary>営業担当者(社員ID)</summary>
        public int? 営業担当者;
    }

    /// <summary>
    /// 業務詳細マスター の1行(列は public フィールド)
    /// </summary>
    public class 業務詳細マスターTableDataSetType : DataSet
    {
        /// <summary>業務詳細ID(連番)</summary>
        public int? 業務詳細ID;
        /// <summary>業務ID</summary>
        public int 業務ID;
        /// <summary>工程ID</summary>
        public int? 工程ID;
        /// <summary>作業ID</summary>
        public int? 作業ID;
        /// <summary>作業詳細ID</summary>
        public int? 作業詳細ID;
        /// <summary>順番</summary>
        public int? 順番;
        /// <summary>備考</summary>
        public string 備考;
        /// <summary>部品名称</summary>
        public string 部品名称;
        /// <summary>データ名</summary>
        public string データ名;
        /// <summary>手配先ID</summary>
        public string 手配先ID;
    }

    /// <summary>
    /// 社員マスター の1行(列は public フィールド)
    /// </summary>
    public class 社員マスターTableDataSetType : DataSet
    {
        /// <summary>社員ID</summary>
        public int 社員ID;
        /// <summary>社員番号</summary>
        public string 社員番号;
        /// <summary>氏名</summary>
        public string 氏名;
        /// <summary>フリガナ</summary>
        public string フリガナ;
        /// <summary>退職日</summary>
        public DateTime? 退職日;
    }

    /// <summary>
    /// 社員情報マスター の1行(列は public フィールド)
    /// </summary>
    public class 社員情報マスターTableDataSetType : DataSet
    {
        /// <summary>社員ID</summary>
        public int 社員ID;
        /// <summary>部署名</summary>
        public string 部署名;
    }

    /// <summary>
    /// 納入方法マスター の1行(列は public フィールド)
    /// </summary>
    public class 納入方法マスターTableDataSetType : DataSet
    {
        /// <summary>納入方法ID</summary>
        public string 納入方法ID;
        /// <summary>納入方法名</summary>
        public string 納入方法名;
    }

    /// <summary>
    /// 色マスター の1行(列は public フィールド)
    /// </summary>
    public class 色マスターTableDataSetType : DataSet
    {
        /// <summary>色ID</summary>
        public string 色ID;
        /// <summary>区分コード</summary>
        public string 区分コード;
        /// <summary>色名</summary>
        public string 色名;
    }

    /// <summary>
    /// 表面処理マスター の1行(列は public フィールド)
    /// </summary>
    public class 表面処理マスターTableDataSetType : DataSet
    {
        /// <summary>表面処理ID</summary>
        public string 表面処理ID;
        /// <summary>表面処理名</summary>
        public string 表面処理名;
    }

    /// <summary>
    /// 訪問ランクマスター の1行(列は public フィールド)
    /// </summary>
    public class 訪問ランクマスターTableDataSetType : DataSet
    {
        /// <summary>訪問ランクID</summary>
        public string 訪問ランクID;
        /// <summary>訪問ランク名</summary>
        public string 訪問ランク名;
    }

    /// <summary>
    /// 集計日マスター(年度ごとの月の集計期間) の1行(列は public フィールド)
    /// </summary>
    public class 集計日マスターTableDataSetType : DataSet
    {
        /// <summary>年度</summary>
        public int FY;
        /// <summary>月</summary>
        public int 月;
        /// <summary>開始日</summary>
        public DateTime? 開始日;
        /// <summary>終了日</summary>
        public DateTime? 終了日;
    }

    /// <summary>
    /// 顧客マスター の1行(列は public フィールド)
    /// </summary>
    public class 顧客マスターTableDataSetType : DataSet
    {
        /// <summary>顧客ID(連番)</summary>
        public int? 顧客ID;
        /// <summary>得意先コード</summary>
        public string 得意先コード;
        /// <summary>会社名</summary>
        public string 会社名;
        /// <summary>フリガナ</summary>
        public string フリガナ;
        /// <summary>取引区分(1:取引有)</summary>
        public int? 取引区分;
        /// <summary>顧客ランクID</summary>
        public string 顧客ランクID;
    }

    /// <summary>
    /// 顧客ランクマスター の1行(列は public フィールド)
    /// </summary>
    public class 顧客ランクマスターTableDataSetType : DataSet
    {
        /// <summary>顧客ランクID</summary>
        public string 顧客ランクID;
        /// <summary>顧客ランク名</summary>
        public string 顧客ランク名;
    }

    /// <summary>
    /// 顧客担当者マスター の1行(列は public フィールド)
    /// </summary>
    public class 顧客担当者マスターTableDataSetType : DataSet
    {
        /// <summary>顧客ID</summary>
        public int 顧客ID;
        /// <summary>担当者ID(連番)</summary>
        public int? 担当者ID;
        /// <summary>氏名</summary>
        public string 氏名;
        /// <summary>フリガナ</summary>
        public string フリガナ;
        /// <summary>部署名</summary>
        public string 部署名;
    }
}
