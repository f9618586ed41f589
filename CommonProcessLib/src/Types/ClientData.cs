/*
 * Holds one 顧客マスター record behind get and set methods. Dispose only drops the reference; the record
 * itself is not disposed.
 */
using System;

namespace CommonProcessLib.Types
{
    public class ClientData : IDisposable
    {
        #region 属性関連
        /// <summary>
        /// 顧客データの取得
        /// </summary>
        public CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType Get顧客()
        {
            return _顧客;
        }

        /// <summary>
        /// 顧客データの設定
        /// </summary>
        /// <param name="顧客"></param>
        public void Set顧客(CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType 顧客)
        {
            _顧客 = 顧客;
        }
        #endregion


        /// <summary>
        /// Null after the parameterless constructor or after Dispose, so Get顧客 can return null.
        /// </summary>
        protected CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType _顧客;

        public ClientData()
        {
            _顧客 = null;
        }

        public ClientData(CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType 顧客)
        {
            _顧客 = 顧客;
        }

        public void Dispose()
        {
            // Only the reference is dropped, and the object can still be used afterwards with
            // Set顧客.
            _顧客 = null;
        }
    }
}
