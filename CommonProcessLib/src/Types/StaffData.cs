/*
 * Pairs an employee master row with an employee info master row, each held by reference and
 * exposed through its own Get and Set method. Either row may be null: the default constructor
 * leaves both null, and the two-argument constructor stores whatever it is given without checks.
 * Dispose sets both references to null and calls nothing on the rows, so after it both getters
 * return null until the rows are set again.
 */
using System;

namespace CommonProcessLib.Types
{
    /// <summary>
    /// 社員テーブルの処理を行うクラス
    /// </summary>
    public class StaffData : IDisposable
    {
        #region メンバ変数

        /// <summary>
        /// 社員テーブル情報格納用変数
        /// </summary>
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType _社員 = null;
        /// <summary>
        /// 社員情報テーブル情報格納用変数
        /// </summary>
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.社員情報マスターTableDataSetType _社員情報 = null;

        #endregion

        #region プロパティ
        /// <summary>
        /// 社員テーブル情報を取得します
        /// </summary>
        /// <returns>情報格納用テーブル情報変数</returns>
        public CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType Get社員()
        {
            // Both getters return the held reference itself, so edits made through it change the
            // row this object holds.
            return _社員;
        }
        /// <summary>
        /// 社員テーブル情報を設定します
        /// </summary>
        /// <param name="社員">設定値</param>
        public void Set社員(CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType 社員)
        {
            _社員 = 社員;
        }
        /// <summary>
        /// 社員情報テーブル情報を取得します
        /// </summary>
        /// <returns>情報格納用テーブル情報変数</returns>
        public CommonClassLib.Types.Db.Tables.PostgreSQL.社員情報マスターTableDataSetType Get社員情報()
        {
            return _社員情報;
        }
        /// <summary>
        /// 社員情報テーブル情報を設定します
        /// </summary>
        /// <param name="社員情報">設定値</param>
        public void Set社員情報(CommonClassLib.Types.Db.Tables.PostgreSQL.社員情報マスターTableDataSetType 社員情報)
        {
            _社員情報 = 社員情報;
        }
        #endregion

        #region コンストラクタ/デストラクタ

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public StaffData() { }
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="社員">社員情報テーブルデータクラス</param>
        /// <param name="社員情報">社員情報情報テーブルデータクラス</param>
        public StaffData(CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType 社員, CommonClassLib.Types.Db.Tables.PostgreSQL.社員情報マスターTableDataSetType 社員情報)
        {
            // The two rows are stored independently, and nothing checks that they belong to the
            // same employee.
            _社員 = 社員;
            _社員情報 = 社員情報;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// デストラクタ
        /// </summary>
        public void Dispose()
        {
            _社員 = null;
            _社員情報 = null;
        }

        #endregion

    }
}
