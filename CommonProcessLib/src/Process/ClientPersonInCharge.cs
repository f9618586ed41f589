/*
 * Reads, inserts and deletes 顧客担当者マスター rows by two routes. The list readers create their own
 * DBAccess, connect it, and disconnect it in finally, apart from the shared connection. The
 * single-row readers use 顧客担当者マスターTableAccessor over Globals.Accessor.Db.PostgreSQL: GetData and
 * GetCIPDatas open and close it, while _GetData, InsertData and DeleteData leave that to the
 * caller. Failed selects, and inserts or deletes returning -1, become exceptions.
 */
using System;
using System.Collections.Generic;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonClassLib.Globals;
using Globals = CommonClassLib.Globals;

using CommonProcessLib.Types;
using CommonClassLib.Db;

namespace CommonProcessLib.Process
{
	/// <summary>
	/// 顧客担当者情報処理クラス
	/// </summary>
	public class ClientPersonInCharge
	{
		#region 顧客担当者データ取得
		/// <summary>
		/// 顧客IDを指定して、顧客担当者データを取得し返す
		/// </summary>
		/// <param name="顧客ID"></param>
		/// <returns></returns>
		static public List<顧客担当者マスターTableDataSetType> GetData(int 顧客ID)
		{
			// da stays null if the DBAccess constructor throws, which is why finally checks it
			// before calling Disconnect.
			DBAccess da = null;
			List<顧客担当者マスターTableDataSetType> data = new List<顧客担当者マスターTableDataSetType>();

			try
			{
				da = new DBAccess();
				da.Connect();
				data = da.Select顧客担当者マスターFor氏名昇順(顧客ID);
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				if(da != null)
				{
					da.Disconnect();
				}
			}
			return data;
		}

		/// <summary>
		/// 顧客IDと担当者ID指定で、顧客担当者データを取得し返す
		/// </summary>
		/// <param name="顧客ID"></param>
		/// <param name="担当者id"></param>
		/// <returns></returns>
		static public 顧客担当者マスターTableDataSetType GetData(int 顧客ID, int 担当者id)
		{
			// Uses the shared connection rather than a DBAccess, opening it here and disconnecting
			// it in finally.
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				顧客担当者マスターTableDataSetType data = new 顧客担当者マスターTableDataSetType();
				顧客担当者マスターTableAccessor accessor = new 顧客担当者マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(顧客ID, 担当者id) == false)
				{
					throw new Exception(string.Format("{0}から顧客ID[{1}]の顧客担当者情報取得に失敗しました。", 顧客担当者マスターTableAccessor.TableName, 顧客ID));
				}

				// The key is the customer and person ID pair; an empty successful result gives a
				// new empty object, not null.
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
		/// 顧客担当者情報を顧客ID・担当者ID指定で取得
		/// </summary>
		/// <param name="顧客ID"></param>
		/// <param name="担当者id"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		static public 顧客担当者マスターTableDataSetType _GetData(int 顧客ID, int 担当者id)
		{
			// Same as GetData(int, int) without Connect or Disconnect; the shared connection must
			// already be open.
			try
			{
				顧客担当者マスターTableDataSetType data = new 顧客担当者マスターTableDataSetType();
				顧客担当者マスターTableAccessor accessor = new 顧客担当者マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(顧客ID, 担当者id) == false)
				{
					throw new Exception(string.Format("{0}から顧客ID[{1}]の顧客担当者情報取得に失敗しました。", 顧客担当者マスターTableAccessor.TableName, 顧客ID));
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
		/// 顧客担当者情報一覧を取得、返す
		/// </summary>
		/// <returns></returns>
		static public List<顧客担当者マスターTableDataSetType> GetDatas()
		{
			DBAccess da = null;
			List<顧客担当者マスターTableDataSetType> datas = new List<顧客担当者マスターTableDataSetType>();

			try
			{
				da = new DBAccess();
				da.Connect();
				// The parameterless select loads person rows for all customers, not one customer.
				datas = da.Select顧客担当者マスターFor氏名昇順();
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				if(da != null)
				{
					da.Disconnect();
				}
			}
			return datas;
		}
		#endregion

		#region 顧客担当者データ作成/削除

		/// <summary>
		/// 担当者IDを指定して、顧客担当者データを取得し返す
		/// </summary>
		/// <param name="担当者ID"></param>
		/// <returns></returns>
		static public ClientPersonInChargeData GetCIPDatas(int 担当者ID)
		{
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				ClientPersonInChargeData data = new ClientPersonInChargeData();
				顧客担当者マスターTableAccessor accessor = new 顧客担当者マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				// The one-argument SelectByKey looks up by person ID alone.
				if (accessor.SelectByKey(担当者ID) == false)
				{
					throw new Exception(string.Format("{0}から担当者ID[{1}]の顧客情報取得に失敗しました。", 顧客担当者マスターTableAccessor.TableName, 担当者ID));
				}

				if (accessor.getData().Count > 0)
				{
					// Without a row the wrapper is returned with its inner record still null,
					// since its parameterless constructor sets nothing.
					data.Set顧客担当者(accessor.getData(0));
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
		/// 顧客担当者情報登録（Insert）
		/// </summary>
		/// <param name="data">顧客担当者データ</param>
		/// <returns></returns>
		static public Boolean InsertData(顧客担当者マスターTableDataSetType data)
		{
			try
			{
				// Null data returns false without touching the database; a true result means
				// Insert did not return -1.
				if (data == null)
				{
					return false;
				}

				顧客担当者マスターTableAccessor accessor = new 顧客担当者マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				int result = accessor.Insert(data);
				if (result == -1)
				{
					throw new Exception(string.Format("{0}から顧客担当者情報の登録に失敗しました。", 顧客担当者マスターTableAccessor.TableName));
				}
				return true;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}

		/// <summary>
		/// 顧客担当者情報削除
		/// </summary>
		/// <param name="tantouId">担当者ID</param>
		/// <param name="kokyakuID">顧客ID</param>
		/// <returns></returns>
		public static bool DeleteData(int tantouId, int kokyakuID)
		{
			try
			{
				顧客担当者マスターTableAccessor accessor = new 顧客担当者マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				// DeleteByKey receives the person ID first and the customer ID second.
				int result = accessor.DeleteByKey(tantouId,kokyakuID);
				if (result == -1)
				{
					throw new Exception(string.Format("{0}から顧客担当者情報の削除に失敗しました。", 顧客担当者マスターTableAccessor.TableName));
				}
				return true;
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		#endregion
	}
}
