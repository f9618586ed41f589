/*
 * Reads 工程マスター rows through 工程マスターTableAccessor over the shared Globals.Accessor.Db.PostgreSQL
 * connection. GetData and GetDatas connect first and disconnect in finally. GetData2 runs the same
 * single-row lookup with neither, leaving the caller to hold the connection open across repeated
 * calls. A failed select throws, and an empty result gives a new empty record or an empty list.
 */
using System;
using System.Collections.Generic;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonClassLib.Globals;
using Globals = CommonClassLib.Globals;

namespace CommonProcessLib.Process
{
	public static class ProductionInfo
	{
		/// <summary>
		/// Returns the first row for 工程ID, or a new empty record when the select succeeds with no
		/// rows.
		/// </summary>
		static public 工程マスターTableDataSetType GetData(int 工程ID)
		{
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				工程マスターTableDataSetType data = new 工程マスターTableDataSetType();
				工程マスターTableAccessor accessor = new 工程マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(工程ID) == false)
				{
					throw new Exception(string.Format("{0}から工程ID[{1}]の工程情報取得に失敗しました。", 工程マスターTableAccessor.TableName, 工程ID));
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
		/// 工程情報を返す（パフォーマンス重視用）
		/// </summary>
		/// <param name="工程ID"></param>
		/// <returns></returns>
		static public 工程マスターTableDataSetType GetData2(int 工程ID)
		{
			// The shared connection must already be open, since nothing here connects or
			// disconnects it.
			try
			{
				工程マスターTableDataSetType data = new 工程マスターTableDataSetType();
				工程マスターTableAccessor accessor = new 工程マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				if (accessor.SelectByKey(工程ID) == false)
				{
					throw new Exception(string.Format("{0}から工程ID[{1}]の工程情報取得に失敗しました。", 工程マスターTableAccessor.TableName, 工程ID));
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
		/// 工程情報を返す
		/// </summary>
		/// <returns></returns>
		static public List<工程マスターTableDataSetType> GetDatas()
		{
			Globals.Accessor.Db.PostgreSQL.Connect();

			try
			{
				List<工程マスターTableDataSetType> datas = new List<工程マスターTableDataSetType>();
				工程マスターTableAccessor accessor = new 工程マスターTableAccessor(Globals.Accessor.Db.PostgreSQL);

				// SelectAll loads every row; an empty table gives the empty list created above.
				if (accessor.SelectAll() == false)
				{
					throw new Exception(string.Format("{0}からの工程情報取得に失敗しました。", 工程マスターTableAccessor.TableName));
				}

				if (accessor.getData().Count > 0)
				{
					datas = accessor.getData();
				}
				return datas;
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
	}
}
