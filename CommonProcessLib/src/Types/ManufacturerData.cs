using System;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Types
{
    /// <summary>
    /// メーカーデータ
    /// </summary>
    public class ManufacturerData : IDisposable
    {
        /// <summary>
        /// メーカー情報
        /// </summary>
        protected メーカーマスターTableDataSetType _メーカー = null; 
        /// <summary>
        /// メーカー情報を取得する
        /// </summary>
        public メーカーマスターTableDataSetType Getメーカー() { return _メーカー; }
        /// <summary>
        /// メーカー情報を設定する
        /// </summary>
        public void Setメーカー(メーカーマスターTableDataSetType メーカー) { this._メーカー = メーカー; }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ManufacturerData(){}

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ManufacturerData(メーカーマスターTableDataSetType メーカー) 
        { 
            _メーカー = メーカー;
        }

        /// <summary>
        /// 解放処理
        /// </summary>
        public void Dispose()
        {
            // Only drops the reference; the record object itself is not disposed.
            _メーカー = null;
        }
    }
}
