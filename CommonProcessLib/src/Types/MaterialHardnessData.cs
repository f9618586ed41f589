namespace CommonProcessLib.Types
{
	using CommonClassLib.Types.Db.Tables.PostgreSQL;

	/// <summary>
	/// 材質硬度情報
	/// </summary>
	public class MaterialHardnessData
		: System.IDisposable
	{
		/// <summary>
		/// This holds a reference only. It neither copies nor owns the record.
		/// </summary>
		protected 材質硬度マスターTableDataSetType _材質硬度 = null;
		/// <summary>
		/// 材質硬度情報を取得する。
		/// </summary>
		/// <returns>
		/// 材質硬度情報
		/// </returns>
		public 材質硬度マスターTableDataSetType Get材質硬度()
		{
			return this._材質硬度;
		}
		/// <summary>
		/// 材質硬度情報を設定する。
		/// </summary>
		/// <param name="材質硬度">
		/// 材質硬度情報。
		/// </param>
		public void Set材質硬度(材質硬度マスターTableDataSetType 材質硬度)
		{
			this._材質硬度 = 材質硬度;
		}

		/// <summary>
		/// 材質硬度情報を初期化する。
		/// </summary>
		public MaterialHardnessData()
		{
		}

		/// <summary>
		/// 材質硬度情報を設定して初期化する。
		/// </summary>
		/// <param name="材質硬度">
		/// 材質硬度情報。
		/// </param>
		public MaterialHardnessData(材質硬度マスターTableDataSetType 材質硬度)
		{
			this._材質硬度 = 材質硬度;
		}
		/// <summary>
		/// 外部ﾘｿｰｽを解放する。
		/// </summary>
		public void Dispose()
		{
				// Dispose only drops the reference. It releases no database or unmanaged resource,
				// and calling it twice is harmless.
				this._材質硬度 = null;

		}
	}
}
