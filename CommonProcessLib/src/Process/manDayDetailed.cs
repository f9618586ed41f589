/*
 * Looks up single rows of the man-hour detail master in two ways: by 工数ID, NO3, NO4 and 開始時間
 * through SelectByKey2, or by 工数詳細ID through SelectByKey. Each lookup comes in two forms. The
 * plain form connects the shared global PostgreSQL accessor and disconnects it in finally, and the
 * form with a trailing 2 does neither, leaving the connection to the caller. All four methods
 * throw when the select returns false and return null when it succeeds with no rows; otherwise
 * they return only the first row.
 */
using System;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 工数詳細情報テーブルの処理を行うクラス
    /// </summary>
    public class manDayDetailed
    {
        /// <summary>
        /// 指定IDの情報を取得します
        /// </summary>
        /// <param name="工数ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType GetDatasBy(int 工数ID,int NO3, int NO4, DateTime 開始時間)
        {
            // Connect is outside the try, so if it throws, Disconnect in finally is not run.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                // The result starts as null rather than a new row, so unlike the customer and
                // coating lookups, callers must null-check the result.
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor manDayDetailedAccessor;
                manDayDetailedAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // All four key parts go to SelectByKey2. A false return is reported with only 工数ID
                // in the message.
                if (!manDayDetailedAccessor.SelectByKey2(工数ID, NO3, NO4, 開始時間))
                {
                    throw new Exception(string.Format("{0}から工数ID[{1}]の業務詳細情報取得に失敗しました。", "工数詳細マスター", 工数ID));
                }
                // When several rows match, only the first is returned, and the rest are ignored.
                if (manDayDetailedAccessor.getData().Count > 0)
                {
                    data = manDayDetailedAccessor.getData(0);
                }

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 指定IDの情報を取得します
        /// </summary>
        /// <param name="工数ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType GetDatasBy2(int 工数ID, int NO3, int NO4, DateTime 開始時間)
        {
            // Same lookup as GetDatasBy with no Connect or Disconnect, so it can run while the
            // caller keeps the connection open; the empty finally does nothing.
            try
            {
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor manDayDetailedAccessor;
                manDayDetailedAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!manDayDetailedAccessor.SelectByKey2(工数ID, NO3, NO4, 開始時間))
                {
                    throw new Exception(string.Format("{0}から工数ID[{1}]の業務詳細情報取得に失敗しました。", "工数詳細マスター", 工数ID));
                }
                if (manDayDetailedAccessor.getData().Count > 0)
                {
                    data = manDayDetailedAccessor.getData(0);
                }

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
            }
        }
        /// <summary>
        /// 指定工数詳細IDの情報を取得します
        /// </summary>
        /// <param name="工数詳細ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType GetDatasByWorkDetailID(int 工数詳細ID)
        {
            // Connects like GetDatasBy, then looks up by the single 工数詳細ID key through
            // SelectByKey.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor manDayDetailedAccessor;
                manDayDetailedAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!manDayDetailedAccessor.SelectByKey(工数詳細ID))
                {
                    throw new Exception(string.Format("{0}から工数詳細ID[{1}]の業務詳細情報取得に失敗しました。", "工数詳細マスター", 工数詳細ID));
                }
                // A successful select with no rows leaves data null, so an unknown ID returns null
                // rather than throwing.
                if (manDayDetailedAccessor.getData().Count > 0)
                {
                    data = manDayDetailedAccessor.getData(0);
                }

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 指定工数詳細IDの情報を取得します
        /// </summary>
        /// <param name="工数詳細ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType GetDatasByWorkDetailID2(int 工数詳細ID)
        {
            // Connectionless form of GetDatasByWorkDetailID, with the same null-on-no-rows and
            // throw-on-false behavior.
            try
            {
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数詳細マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor manDayDetailedAccessor;
                manDayDetailedAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!manDayDetailedAccessor.SelectByKey(工数詳細ID))
                {
                    throw new Exception(string.Format("{0}から工数詳細ID[{1}]の業務詳細情報取得に失敗しました。", "工数詳細マスター", 工数詳細ID));
                }
                if (manDayDetailedAccessor.getData().Count > 0)
                {
                    data = manDayDetailedAccessor.getData(0);
                }

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
            }
        }
    }
}
