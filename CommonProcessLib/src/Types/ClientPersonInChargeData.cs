using System;
using CommonClassLib.Types.Db.Tables.PostgreSQL;


namespace CommonProcessLib.Types
{
	/// <summary>
	/// 得意先担当者の型（TableDataSetType 型)を、BindingSource　のDataSourceに指定する場合に使用するクラス
	/// </summary>
	public class ClientPersonInChargeData : IDisposable
	{
		/// <summary>
		/// 顧客担当者データ
		/// </summary>
		protected 顧客担当者マスターTableDataSetType _顧客担当者 = null;
		/// <summary>
		/// 顧客担当者: 顧客担当者マスター
		/// </summary>
		public 顧客担当者マスターTableDataSetType Get顧客担当者()
		{
			return _顧客担当者;
		}
		/// <summary>
		/// 顧客担当者: 顧客担当者マスター
		/// </summary>
		public void Set顧客担当者(顧客担当者マスターTableDataSetType 顧客担当者)
		{
			_顧客担当者 = 顧客担当者;
		}

		/// <summary>
		/// コンストラクター
		/// </summary>
		public ClientPersonInChargeData()
		{
		}

		/// <summary>
		/// コンストラクター
		/// </summary>
		public ClientPersonInChargeData(顧客担当者マスターTableDataSetType 顧客担当者)
		{
			_顧客担当者 = 顧客担当者;
		}

		/// <summary>
		/// デストラクタ
		/// </summary>
		public void Dispose()
		{
			// Holds no unmanaged resource; this only clears the reference.
			_顧客担当者 = null;
		}
	}
}
