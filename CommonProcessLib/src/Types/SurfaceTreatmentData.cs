/*
 * Holds one 表面処理マスター record by reference, set through the constructor or Set表面処理 and read back
 * with Get表面処理. Dispose only drops that reference, so Get表面処理 returns null afterwards until a new
 * record is set.
 */
using System;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

using System.Windows.Forms;

using CommonClassLib;

namespace CommonProcessLib.Types
{
	/// <summary>
	/// 表面処理（基準等）を保持するレコードクラス
	/// </summary>
    public class SurfaceTreatmentData : IDisposable
    {
		protected 表面処理マスターTableDataSetType _表面処理 = null;

		public 表面処理マスターTableDataSetType Get表面処理()
		{
			return this._表面処理;
		}

		public void Set表面処理( 表面処理マスターTableDataSetType 表面処理 )
		{
			this._表面処理 = 表面処理;
		}

		/// <summary>
		/// ｲﾝｽﾀﾝｽを初期化します
		/// </summary>
		public SurfaceTreatmentData()
		{
		}
		/// <summary>
		/// ｲﾝｽﾀﾝｽを初期化します
		/// </summary>
        public SurfaceTreatmentData(表面処理マスターTableDataSetType 表面処理)
		{
            this._表面処理 = 表面処理;
		}

		/// <summary>
		/// ﾘｿｰｽ解放
		/// </summary>
		public void Dispose()
		{
			// リソース解放
            _表面処理 = null;
		}
    }
}
