/*
 * Holds one coating specification master row behind Get and Set methods, supplied through the
 * constructor or through Set塗装仕様. Dispose only sets the reference to null and calls nothing on the
 * row, so after Dispose, Get塗装仕様 returns null until Set塗装仕様 is called again.
 */
using System;

namespace CommonProcessLib.Types
{
    /// <summary>
    /// 塗装情報テーブルの処理を行うクラス
    /// </summary>
    public class CoatingSpecificationData : IDisposable
    {
        #region メンバ変数

        /// <summary>
        /// 塗装仕様情報テーブル情報格納用変数
        /// </summary>
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType _塗装仕様 = null;

        #endregion

        #region プロパティ
        /// <summary>
        /// 塗装仕様テーブル情報を取得します
        /// </summary>
        /// <returns>情報格納用テーブル情報変数</returns>
        public CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType Get塗装仕様()
        {
            // Returns the stored reference itself, so changes made through it affect the row this
            // object holds.
            return _塗装仕様;
        }
        /// <summary>
        /// 塗装仕様テーブル情報を設定します
        /// </summary>
        /// <param name="塗装仕様">設定値</param>
        public void Set塗装仕様(CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType 塗装仕様)
        {
            _塗装仕様 = 塗装仕様;
        }

        #endregion

        #region コンストラクタ/デストラクタ

        /// <summary>
        /// デフォルトコンストラクタ
        /// </summary>
        public CoatingSpecificationData() { }
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="塗装仕様">塗装仕様テーブルデータクラス</param>
        public CoatingSpecificationData(CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType 塗装仕様)
        {
            _塗装仕様 = 塗装仕様;
        }

        #endregion

        #region メソッド

        /// <summary>
        /// デストラクタ
        /// </summary>
        public void Dispose()
        {
            _塗装仕様 = null;
        }

        #endregion

    }
}
