/*
 * Holds one 入手資料マスター record behind Get入手資料 and Set入手資料; the field starts as null unless the
 * constructor is given a record.
 */
using System;

namespace CommonProcessLib.Types
{
    public class ObtainingMaterialData : IDisposable
    {
        #region データメンバ
        
        //入手資料データ
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.入手資料マスターTableDataSetType _入手資料 = null;
        #endregion
        #region アクセサ
        public CommonClassLib.Types.Db.Tables.PostgreSQL.入手資料マスターTableDataSetType Get入手資料()
        {return _入手資料;}
        public void Set入手資料(CommonClassLib.Types.Db.Tables.PostgreSQL.入手資料マスターTableDataSetType 入手資料)
        {_入手資料 = 入手資料;}
        #endregion
        #region コンストラクタ
        public ObtainingMaterialData()
        {}
        public ObtainingMaterialData(CommonClassLib.Types.Db.Tables.PostgreSQL.入手資料マスターTableDataSetType 入手資料)
        {_入手資料 = 入手資料;} 
        #endregion

        #region 破棄処理（インターフェイスを継承）
        /// <summary>
        /// このクラスのデータを完全と破棄する
        /// </summary>
        public void Dispose()
        {
            // Dispose only drops the reference, so Get入手資料 returns null afterwards; the record
            // itself is neither disposed nor changed.
            this._入手資料 = null;
        }
        #endregion
    }
}
