/*
 * Keeps a single 工程概要マスター record, the type ProcessOutline's readers return, in a holder with get,
 * set and Dispose.
 */
using System;

namespace CommonProcessLib.Types
{
    public class ProcessOutlineData : IDisposable
    {
        #region データメンバ

        //工程概要データ
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType _工程概要 = null;
        #endregion
        #region アクセサ
        public CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType Get工程概要()
        { return _工程概要; }
        public void Set工程概要(CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType 工程概要)
        {_工程概要 = 工程概要;}
        #endregion
        #region コンストラクタ
        public ProcessOutlineData()
        { }
        
        public ProcessOutlineData(CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType 工程概要)
        { _工程概要 = 工程概要; } 
        #endregion

        #region 破棄処理（インターフェイスを継承）
        /// <summary>
        /// このクラスのデータを完全と破棄する
        /// </summary>
        public void Dispose()
        {
            // Clearing the field is all Dispose does; after it, Get工程概要 returns null until Set工程概要
            // is called again.
            this._工程概要 = null;
        }
        #endregion
    }
}
