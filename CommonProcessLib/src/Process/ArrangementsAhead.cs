/*
 * Reads and writes rows of the 手配先マスター table through 手配先マスターTableAccessor on the shared
 * Accessor.Db.PostgreSQL connection. GetData and GetDatas open that connection themselves and
 * close it in finally. _GetDatas and InsertData use the connection without opening or closing it,
 * so the caller has to connect before calling them and disconnect afterwards. A failed select, or
 * an insert that returns -1, becomes an Exception whose message names the table.
 */
namespace CommonProcessLib.Process
{
	using System;
	using System.Collections.Generic;
	using System.Windows.Forms;
	using CommonClassLib.Globals;
	using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
	using CommonClassLib.Types.Db.Tables.PostgreSQL;

	/// <summary>
	/// 手配先情報
	/// </summary>
	public class ArrangementsAhead
	{

		/// <summary>
		/// 手配先情報を取得する。
		/// </summary>
		/// <param name="手配先ID">手配先ID</param>
		/// <returns>手配先情報</returns>
		public static 手配先マスターTableDataSetType GetData(string 手配先ID)
		{
			// Connect is called before the try, so if Connect itself throws, the Disconnect in
			// finally is never reached.
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				// Starts as a new, empty record, so when the key matches no row the caller gets
				// this empty object rather than null.
				手配先マスターTableDataSetType 処理手配先マスターTableDataSetType = new 手配先マスターTableDataSetType();
				手配先マスターTableAccessor 処理手配先マスターTableAccessor = new 手配先マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Only a false return from SelectByKey throws, with the table name and the
				// requested ID in the message; an empty result is handled by the Count check
				// below.
				if (!処理手配先マスターTableAccessor.SelectByKey(手配先ID))
				{
					throw new Exception(string.Format("{0}から手配先ID[{1}]の手配先情報取得に失敗しました。","手配先マスター",手配先ID));
				}
				// When rows came back, only the row at index 0 is returned, even if the key
				// matched more than one.
				if (処理手配先マスターTableAccessor.getData().Count > 0) 処理手配先マスターTableDataSetType = 処理手配先マスターTableAccessor.getData(0);
				return 処理手配先マスターTableDataSetType;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				// Runs on both the normal return and the rethrow, so every call that reached the
				// try closes the connection.
				Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 手配先情報を取得する。
		/// </summary>
		/// <returns>手配先情報ﾘｽﾄ</returns>
		public static List<手配先マスターTableDataSetType> GetDatas()
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<手配先マスターTableDataSetType> 処理手配先マスターTableDataSetTypeList = new List<手配先マスターTableDataSetType>();
				手配先マスターTableAccessor 処理手配先マスターTableAccessor = new 手配先マスターTableAccessor(Accessor.Db.PostgreSQL);
				// A false return from SelectAll raises an Exception naming the table; the message
				// has no key because this query takes none.
				if (!処理手配先マスターTableAccessor.SelectAll()) 
				{
					throw new Exception(string.Format("{0}からの手配先情報取得に失敗しました。","手配先マスター"));
				}
				// With zero rows the empty list created above is returned, so callers never
				// receive null.
				if (処理手配先マスターTableAccessor.getData().Count > 0) 処理手配先マスターTableDataSetTypeList = 処理手配先マスターTableAccessor.getData();
				return 処理手配先マスターTableDataSetTypeList;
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
		/// 手配先情報を取得する。
		/// </summary>
		/// <returns>手配先情報ﾘｽﾄ</returns>
		public static List<手配先マスターTableDataSetType> _GetDatas()
		{
			// Performs the same select as GetDatas but without Connect or Disconnect, so it
			// depends on a connection the caller has already opened.
			try
			{
				List<手配先マスターTableDataSetType> 処理手配先マスターTableDataSetTypeList = new List<手配先マスターTableDataSetType>();
				手配先マスターTableAccessor 処理手配先マスターTableAccessor = new 手配先マスターTableAccessor(Accessor.Db.PostgreSQL);
				if (!処理手配先マスターTableAccessor.SelectAll()) 
				{
					throw new Exception(string.Format("{0}からの手配先情報取得に失敗しました。","手配先マスター"));
				}
				if (処理手配先マスターTableAccessor.getData().Count > 0) 処理手配先マスターTableDataSetTypeList = 処理手配先マスターTableAccessor.getData();
				return 処理手配先マスターTableDataSetTypeList;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		/// <summary>
		/// 手配先情報を更新する。
		/// </summary>
		/// <param name="data">手配先情報</param>
		/// <returns>成功：true 失敗：エラー</returns>
		public static bool InsertData(手配先マスターTableDataSetType data)
		{
			try
			{
				// A null record returns false without touching the database, unlike a failed
				// insert, which throws.
				if (data == null) {
					return false;
				}
				手配先マスターTableAccessor 処理手配先マスターTableAccessor = new 手配先マスターTableAccessor(Accessor.Db.PostgreSQL);
				int ret = 処理手配先マスターTableAccessor.Insert(data);
				// Only -1 from Insert counts as failure; any other return value is reported as
				// true.
				if (ret == -1)
				{
					throw new Exception(string.Format("{0}から手配先情報の登録に失敗しました。","手配先マスター"));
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
