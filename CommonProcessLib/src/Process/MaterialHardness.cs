/*
 * Wraps the 材質硬度マスター table's accessor in static helpers that fetch one record by 材質硬度ID, fetch all
 * records, or insert a record on the shared Accessor.Db.PostgreSQL connection. GetData and
 * GetDatas connect on entry and disconnect in finally. _GetDatas and InsertData leave the
 * connection as they found it, so the caller must connect first. Select failures and an Insert
 * result of -1 are turned into Exceptions that carry the table name.
 */
namespace CommonProcessLib.Process
{
	using System;
	using System.Collections.Generic;
	using CommonClassLib.Globals;
	using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
	using CommonClassLib.Types.Db.Tables.PostgreSQL;

	/// <summary>
	/// 材質硬度情報
	/// </summary>
	public class MaterialHardness
	{

		/// <summary>
		/// 材質硬度情報を取得する。
		/// </summary>
		/// <param name="材質硬度ID">材質硬度ID</param>
		/// <returns>材質硬度情報</returns>
		public static 材質硬度マスターTableDataSetType GetData(string 材質硬度ID)
		{
			// Connect happens outside the try; a connection failure propagates without the
			// finally's Disconnect running.
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				// The default instance is returned unchanged when no row matches, so an unknown ID
				// yields an empty record, not null.
				材質硬度マスターTableDataSetType 処理材質硬度マスターTableDataSetType = new 材質硬度マスターTableDataSetType();
				材質硬度マスターTableAccessor 処理材質硬度マスターTableAccessor = new 材質硬度マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Only a false return from SelectByKey throws, with the table name and the
				// requested ID in the message; an empty result falls through to the Count check
				// below.
				if (!処理材質硬度マスターTableAccessor.SelectByKey(材質硬度ID))
				{
					throw new Exception(string.Format("{0}から材質硬度ID[{1}]の材質硬度情報取得に失敗しました。","材質硬度マスター",材質硬度ID));
				}
				// Only the row at index 0 is used when the key matched more than one.
				if (処理材質硬度マスターTableAccessor.getData().Count > 0) 処理材質硬度マスターTableDataSetType = 処理材質硬度マスターTableAccessor.getData(0);
				return 処理材質硬度マスターTableDataSetType;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				// Always runs once the try is entered, closing the connection after both success
				// and failure.
				Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 材質硬度情報を取得する。
		/// </summary>
		/// <returns>材質硬度情報ﾘｽﾄ</returns>
		public static List<材質硬度マスターTableDataSetType> GetDatas()
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<材質硬度マスターTableDataSetType> 処理材質硬度マスターTableDataSetTypeList = new List<材質硬度マスターTableDataSetType>();
				材質硬度マスターTableAccessor 処理材質硬度マスターTableAccessor = new 材質硬度マスターTableAccessor(Accessor.Db.PostgreSQL);
				// A false return means the select failed and is rethrown as an Exception naming
				// 材質硬度マスター.
				if (!処理材質硬度マスターTableAccessor.SelectAll()) 
				{
					throw new Exception(string.Format("{0}からの材質硬度情報取得に失敗しました。","材質硬度マスター"));
				}
				// With zero rows the empty list created above is returned, so callers can iterate
				// it without a null check.
				if (処理材質硬度マスターTableAccessor.getData().Count > 0) 処理材質硬度マスターTableDataSetTypeList = 処理材質硬度マスターTableAccessor.getData();
				return 処理材質硬度マスターTableDataSetTypeList;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 材質硬度情報を取得する。
		/// </summary>
		/// <returns>材質硬度情報ﾘｽﾄ</returns>
		public static List<材質硬度マスターTableDataSetType> _GetDatas()
		{
			// Runs the same query as GetDatas without opening or closing the connection, so it
			// must be called while the caller holds Accessor.Db.PostgreSQL open.
			try
			{
				List<材質硬度マスターTableDataSetType> 処理材質硬度マスターTableDataSetTypeList = new List<材質硬度マスターTableDataSetType>();
				材質硬度マスターTableAccessor 処理材質硬度マスターTableAccessor = new 材質硬度マスターTableAccessor(Accessor.Db.PostgreSQL);
				if (!処理材質硬度マスターTableAccessor.SelectAll()) 
				{
					throw new Exception(string.Format("{0}からの材質硬度情報取得に失敗しました。","材質硬度マスター"));
				}
				if (処理材質硬度マスターTableAccessor.getData().Count > 0) 処理材質硬度マスターTableDataSetTypeList = 処理材質硬度マスターTableAccessor.getData();
				return 処理材質硬度マスターTableDataSetTypeList;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// 材質硬度情報を更新する。
		/// </summary>
		/// <param name="data">材質硬度情報</param>
		/// <returns>成功：true 失敗：エラー</returns>
		public static bool InsertData(材質硬度マスターTableDataSetType data)
		{
			try
			{
				// A null argument returns false and no insert is attempted; the exception path is
				// kept for real insert failures.
				if (data == null) {
					return false;
				}
				材質硬度マスターTableAccessor 処理材質硬度マスターTableAccessor = new 材質硬度マスターTableAccessor(Accessor.Db.PostgreSQL);
				int ret = 処理材質硬度マスターTableAccessor.Insert(data);
				// Insert returning -1 is the only result treated as failure; every other value is
				// reported as success.
				if (ret == -1)
				{
					throw new Exception(string.Format("{0}から材質硬度情報の登録に失敗しました。","材質硬度マスター"));
				}
				return true;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
	}
}
