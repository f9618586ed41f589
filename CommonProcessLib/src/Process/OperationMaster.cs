/*
 * Reads lists of 業務マスター rows through 業務マスターTableAccessor, each method choosing one accessor query:
 * by 指示書NO, rows in progress, rows in a date range with a flag, rows between two input days, rows
 * for a given direction number, and the newest direction number. Every method follows the same
 * sequence: connect the shared Accessor.Db.PostgreSQL, run the select, copy the accessor's rows
 * into the result, and disconnect in finally. A false select result becomes an Exception, while an
 * empty result comes back as an empty list rather than null.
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
	/// 工程情報
	/// </summary>
	public class OperationMaster
	{
		/// <summary>
		/// 工程情報を取得する。
		/// </summary>
		/// <param name="指示書NO">指示書NO</param>
		/// <returns>工程情報</returns>
		public static List<業務マスターTableDataSetType> GetDatasBy(string 指示書NO)
		{
			// Connect runs before the try, so a connection failure throws without the finally's
			// Disconnect being reached.
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> productMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// The 指示書NO string goes to SelectByDirectionsNO unchanged; a false return throws
				// with the table name and the number in the message.
				if (!productMSAccessor.SelectByDirectionsNO(指示書NO))
				{
					throw new Exception(string.Format("{0}から指示書NO[{1}]の工程情報取得に失敗しました。","業務マスター",指示書NO));
				}
				if (productMSAccessor.getData().Count > 0)
				{
					// The accessor's list replaces the empty one only when it holds rows, so an
					// empty result returns the freshly created empty list.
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
				// Closes the connection after a return or a rethrow alike, so no method in this
				// class leaves it open once its try has been entered.
				Accessor.Db.PostgreSQL.Disconnect();
			}
		}
		/// <summary>
		/// 進行中の工程情報を取得する。
		/// </summary>
		/// <returns>工程情報</returns>
		public static List<業務マスターTableDataSetType> GetProgresDatas()
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> progressMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// SelectByProgressData takes no arguments; which rows count as in progress is
				// decided inside the accessor.
				if (!productMSAccessor.SelectByProgressData())
				{
					// The format string has no placeholders, so the table name and the empty
					// string passed with it do not appear in the message.
					throw new Exception(string.Format("進行中の工程情報取得に失敗しました。", "業務マスター",""));
				}
				if (productMSAccessor.getData().Count > 0)
				{
					progressMS = productMSAccessor.getData();
				}
				return progressMS;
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
		public static List<業務マスターTableDataSetType> GetSummaryDatas(DateTime Start, DateTime End, bool flag)
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> progressMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Start, End and flag go straight to SelectBySuumaryData; nothing here checks that
				// Start precedes End or interprets flag.
				if (!productMSAccessor.SelectBySuumaryData(Start, End, flag))
				{
					throw new Exception(string.Format("集計対象の工程情報取得に失敗しました。", "業務マスター", ""));
				}
				if (productMSAccessor.getData().Count > 0)
				{
					// A non-empty result replaces the initial empty list; otherwise that empty
					// list is returned.
					progressMS = productMSAccessor.getData();
				}
				return progressMS;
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
		public static List<業務マスターTableDataSetType> GetInputDayDatas(string statDay, string endDay)
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> productMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// statDay and endDay are passed on as strings, so their format must be whatever
				// SelectByInputData expects; nothing here parses or checks them.
				if (!productMSAccessor.SelectByInputData( statDay,  endDay))
				{
					throw new Exception(string.Format("入力日からの工程情報取得に失敗しました。", "業務マスター", ""));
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
		/// 工程情報を取得する。
		/// </summary>
		/// <returns>工程情報</returns>
		public static List<業務マスターTableDataSetType> GetDirectionNoDatas(string directionno)
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> productMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// The directionno argument is forwarded unchanged to SelectByDirectionNoData, a
				// different accessor query from the one GetDatasBy uses.
				if (!productMSAccessor.SelectByDirectionNoData(directionno))
				{
					throw new Exception(string.Format("指示書noからの工程情報取得に失敗しました。", "業務マスター", ""));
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
		/// 工程情報を取得する。
		/// </summary>
		/// <returns>工程情報</returns>
		public static List<業務マスターTableDataSetType> GetNewDirectionNoDatas()
		{
			Accessor.Db.PostgreSQL.Connect();
			try
			{
				List<業務マスターTableDataSetType> productMS = new List<業務マスターTableDataSetType>();
				業務マスターTableAccessor productMSAccessor = new 業務マスターTableAccessor(Accessor.Db.PostgreSQL);
				// Takes no parameters; the returned list holds whatever rows
				// SelectByNewDirectionData selects, and is empty when it selects none.
				if (!productMSAccessor.SelectByNewDirectionData())
				{
					throw new Exception(string.Format("最新指示書no取得に失敗しました。", "業務マスター", ""));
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
				// Disconnects on every exit from the try, matching the Connect made on entry.
				Accessor.Db.PostgreSQL.Disconnect();
			}
		}

	}
}
