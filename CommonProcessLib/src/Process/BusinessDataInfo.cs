/*
 * Reads, inserts and deletes 業務マスター rows through a 業務マスターTableAccessor built per call over the
 * shared Globals.Accessor.Db.PostgreSQL connection. GetData, GetDataForDailyReport,
 * GetDataForWrkPln and GetLikeData call Connect first and Disconnect in finally. GetData2, both
 * _GetData overloads, InsertData and DeleteData never connect, so the caller must already hold the
 * shared connection open and decides when to close it. Single-row readers return the first row, or
 * a new empty object when nothing comes back. A false from the accessor becomes an exception.
 */
using System;
using System.Collections.Generic;

using CommonClassLib.Globals;
using Globals = CommonClassLib.Globals;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
	/// <summary>
	/// 業務情報取扱い
	/// </summary>
	public class BusinessDataInfo
	{
		/// <summary>
		/// 業務情報を取得
		/// </summary>
		/// <param name="業務ID">業務ID</param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType GetData(int 業務ID)
		{
			// The finally block disconnects the shared connection whether the lookup returns or
			// throws.
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(業務ID) == false)
				{
					throw new Exception(string.Format("{0}から作業ID[{1}]の工程情報取得に失敗しました。", "作業マスター", 業務ID));
				}

				// When the select succeeds with no rows, the empty object created above is
				// returned instead of null.
				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}

				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Globals.Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 業務情報を取得
		/// </summary>
		/// <param name="指示書No">指示書No</param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType GetData(string 指示書No)
		{
			// Looks up by instruction number instead of ID, with the same connect, throw and
			// empty-result handling as the ID overload.
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByDirectionsNO(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。",業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					// Only the first row is kept if several rows match the instruction number.
					data = accessor.getData(0);
				}
				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Globals.Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 業務情報を取得（パフォーマンス重視用）
		/// </summary>
		/// <param name="指示書No">指示書No</param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType GetData2(string 指示書No)
		{
			// Same lookup as GetData(string) without Connect or Disconnect, so a caller can run
			// many lookups on one connection it opened itself.
			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByDirectionsNO(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。", 業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}
				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				
			}
		}

		/// <summary>
		/// 指示書番号から必要データのみ取得
		/// </summary>
		/// <param name="指示書No"></param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType GetDataForDailyReport(string 指示書No)
		{
			// Same flow as GetData(string), but through the accessor's
			// SelectByDirectionsNoForDailyReport query.
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByDirectionsNoForDailyReport(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。", 業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}

				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Globals.Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 指示書番号から指定データを取得（製造作業予定）
		/// </summary>
		/// <param name="指示書No"></param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType GetDataForWrkPln(string 指示書No)
		{
			// Same flow as GetData(string), but through SelectByDirectionsNoForWrkPln.
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByDirectionsNoForWrkPln(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。", 業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}

				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Globals.Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 指示書番号のあいまい検索で業務情報一覧を取得
		/// </summary>
		/// <param name="指示書No"></param>
		/// <returns></returns>
		static public List<業務マスターTableDataSetType> GetLikeData(string 指示書No)
		{
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				// Starts as an empty list, so a successful search with no hits returns an empty
				// list; otherwise the accessor's whole result list is returned.
				List<業務マスターTableDataSetType> data = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByLikeDirectionNoData(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。", 業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData();
				}

				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				Globals.Accessor.Db.PostgreSQL.Disconnect();
			}
		}

		/// <summary>
		/// 業務情報を取得
		/// </summary>
		/// <param name="業務ID">業務ID</param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType _GetData(int 業務ID)
		{
			// Same as GetData(int) without Connect or Disconnect; the shared connection must
			// already be open.
			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(業務ID) == false)
				{
					throw new Exception(string.Format("{0}から作業ID[{1}]の工程情報取得に失敗しました。", "作業マスター", 業務ID));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}

				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// 業務情報を取得
		/// </summary>
		/// <param name="指示書No">指示書No</param>
		/// <returns></returns>
		static public 業務マスターTableDataSetType _GetData(string 指示書No)
		{
			// Same as GetData(string) without Connect or Disconnect.
			try
			{
				業務マスターTableDataSetType data = new 業務マスターTableDataSetType();
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByDirectionsNO(指示書No) == false)
				{
					throw new Exception(string.Format("{0}から指示書No[{1}]の業務情報取得に失敗しました。", 業務マスターTableAccessor.TableName, 指示書No));
				}

				if (accessor.getData().Count > 0)
				{
					data = accessor.getData(0);
				}
				return data;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// 業務情報登録（Insert）
		/// </summary>
		/// <param name="data">業務データ</param>
		/// <returns></returns>
		static public Boolean InsertData(業務マスターTableDataSetType data)
		{
			try
			{
				// Null data returns false without touching the database; every other failure
				// surfaces as an exception, so true means the insert ran.
				if (data == null)
				{
					return false;
				}

				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				int result = accessor.Insert(data);
				// Only -1 counts as failure; any other return value, including 0, gives true.
				if (result == -1)
				{
					throw new Exception(string.Format("{0}から業務情報の登録に失敗しました。", 業務マスターTableAccessor.TableName));
				}
				return true;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// 業務データ削除
		/// </summary>
		/// <param name="業務ID">業務ID</param>
		/// <returns></returns>
		public static bool DeleteData(int 業務ID)
		{
			try
			{
				業務マスターTableAccessor accessor = new 業務マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				int result = accessor.DeleteByKey(業務ID);
				// As with InsertData, only -1 is a failure; any other value from DeleteByKey,
				// including 0, returns true.
				if (result == -1)
				{
					throw new Exception(string.Format("{0}から業務情報の削除に失敗しました。", 業務マスターTableAccessor.TableName));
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
