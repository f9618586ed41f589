/*
 * Wraps one 手配先マスター record in a disposable holder with get and set methods. Dispose only clears
 * the reference and calls nothing on the held record.
 */
using System;

namespace CommonProcessLib.Types
{
    public class ArrangementsAheadData : IDisposable
    {
        #region データメンバ

        //手配先データ
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.手配先マスターTableDataSetType _手配先 = null;
        #endregion
        #region アクセサ
        public CommonClassLib.Types.Db.Tables.PostgreSQL.手配先マスターTableDataSetType Get手配先()
        {return _手配先;}
        public void Set手配先(CommonClassLib.Types.Db.Tables.PostgreSQL.手配先マスターTableDataSetType 手配先)
        {_手配先 = 手配先;}
        #endregion
        #region コンストラクタ
        public ArrangementsAheadData()
        {}
        /// <summary>
        /// Stores the given record as is. A null is accepted and leaves the holder empty, the same
        /// as the parameterless constructor.
        /// </summary>
        public ArrangementsAheadData(CommonClassLib.Types.Db.Tables.PostgreSQL.手配先マスターTableDataSetType 手配先)
        {_手配先 = 手配先;} 
        #endregion

        #region 破棄処理（インターフェイスを継承）
        /// <summary>
        /// このクラスのデータを完全と破棄する
        /// </summary>
        public void Dispose()
        {
            this._手配先 = null;
        }
        #endregion
    }
}
