/*
 * Provides static reads and writes for 業務詳細マスター rows keyed by 業務ID, plus a read of every 作業マスター
 * row, all on the shared Accessor.Db.PostgreSQL connection. The two read methods connect on entry
 * and disconnect in finally. InsertData and DeleteData neither connect nor disconnect, so a caller
 * must open the connection around them, for example to run a delete followed by inserts on one
 * connection. A false select result, or -1 from an insert or delete, becomes an Exception that
 * names the table.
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
	/// 業務詳細情報
	/// </summary>
	public class WorkDetailMasterInfo
	{
		/// <summary>
		/// 業務詳細情報を取得する。
		/// </summary>
		/// <param name="業務ID">業務ID</param>
		/// <returns>業務詳細情報</returns>
		public static List<業務詳細マスターTableDataSetType> GetDatasBy(int 業務ID)
		{
			// Connect is outside the try, so if it throws, the Disconnect in finally does not run.
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務詳細マスターTableDataSetType> 業務詳細マスターTableDataSetTypeList = new List<業務詳細マスターTableDataSetType>();
				業務詳細マスターTableAccessor 業務詳細マスターTableAccessor = new 業務詳細マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Looks rows up by 業務ID through SelectByWorkId; a false return throws with the
				// table name and the ID in the message.
				if (!業務詳細マスターTableAccessor.SelectByWorkId(業務ID))
				{
					throw new Exception(string.Format("{0}から業務ID[{1}]の業務詳細情報取得に失敗しました。","業務詳細マスター",業務ID));
				}
				// Without braces, only the assignment on the next line depends on this Count
				// check; the return below runs in both cases, giving an empty list when no rows
				// matched.
				if (業務詳細マスターTableAccessor.getData().Count > 0) 
				業務詳細マスターTableDataSetTypeList = 業務詳細マスターTableAccessor.getData();
				return 業務詳細マスターTableDataSetTypeList;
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
		/// 工程情報を取得する。
		/// </summary>
		/// <returns>工程情報</returns>
		public static List<作業マスターTableDataSetType> GetDatas()
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<作業マスターTableDataSetType> productMS = new List<作業マスターTableDataSetType>();
				作業マスターTableAccessor productMSAccessor = new 作業マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Despite living in the 業務詳細 class, this reads every row of 作業マスター through its own
				// accessor.
				if (!productMSAccessor.SelectAll())
				{
					throw new Exception(string.Format("{0}からの工程情報取得に失敗しました。","作業マスター"));
				}
				if (productMSAccessor.getData().Count > 0)
				{
					productMS = productMSAccessor.getData();
				}
				return productMS;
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
		/// 業務詳細情報を更新する。
		/// </summary>
		/// <param name="data">業務詳細情報</param>
		/// <returns>成功：true 失敗：エラー</returns>
		public static bool InsertData(業務詳細マスターTableDataSetType data)
		{
			try
			{
				// Null input returns false before any accessor is created, so nothing is written.
				if (data == null) {
					return false;
				}
				業務詳細マスターTableAccessor 業務詳細マスターTableAccessor = new 業務詳細マスターTableAccessor(Accessor.Db.PostgreSQL);
				int ret = 業務詳細マスターTableAccessor.Insert(data);
				// Only -1 from Insert is treated as failure and thrown; any other count is
				// reported as true.
				if (ret == -1)
				{
					throw new Exception(string.Format("{0}から業務詳細情報の登録に失敗しました。","業務詳細マスター"));
				}
				return true;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}


		/// <summary>
		/// 業務詳細情報を削除する。
		/// </summary>
		/// <param name="業務ID">業務ID</param>
		/// <returns>成功：true 失敗：エラー</returns>
		public static bool DeleteData(int 業務ID)
		{
			try
			{
				業務詳細マスターTableAccessor 業務詳細マスターTableAccessor = new 業務詳細マスターTableAccessor(Accessor.Db.PostgreSQL);
				// DeleteByKey receives 業務ID; a return of -1 throws, while any other value,
				// including zero rows removed, returns true.
				int ret = 業務詳細マスターTableAccessor.DeleteByKey(業務ID);
				if (ret == -1)
				{
					throw new Exception(string.Format("{0}から業務詳細情報の削除に失敗しました。", "業務詳細マスター"));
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
