namespace CommonProcessLib.Types
{
	using CommonClassLib.Types.Db.Tables.PostgreSQL;

	/// <summary>
	/// 色情報
	/// </summary>
	public class ColorData
		: System.IDisposable
	{
		/// <summary>
		/// This holds a reference to the colour record and does not copy it.
		/// </summary>
		protected 色マスターTableDataSetType _色 = null;
		/// <summary>
		/// 色情報を取得する。
		/// </summary>
		/// <returns>
		/// 色情報
		/// </returns>
		public 色マスターTableDataSetType Get色()
		{
			return this._色;
		}
		/// <summary>
		/// 色情報を設定する。
		/// </summary>
		/// <param name="色">
		/// 色情報。
		/// </param>
		public void Set色(色マスターTableDataSetType 色)
		{
			this._色 = 色;
		}

		/// <summary>
		/// 色情報を初期化する。
		/// </summary>
		public ColorData()
		{
		}

		/// <summary>
		/// 色情報を設定して初期化する。
		/// </summary>
		/// <param name="色">
		/// 色情報。
		/// </param>
		public ColorData(色マスターTableDataSetType 色)
		{
			this._色 = 色;
		}
		/// <summary>
		/// 外部ﾘｿｰｽを解放する。
		/// </summary>
		public void Dispose()
		{
				// This only clears the reference. There is nothing else to release, and repeated
				// calls are harmless.
				this._色 = null;

		}
	}
}
