/*
 * Reads 集計日マスター records through 集計日マスターTableAccessor on the shared PostgreSQL connection. Each
 * method connects before the query and disconnects in finally, so the connection is closed even
 * when the select fails. A failed select is turned into an exception, and an empty result returns
 * an empty object or list rather than null.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using static CommonClassLib.Globals.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 集計日情報
    /// </summary>
    public class SuumaryDay
    {
        /// <summary>
        /// 集計日データを取得
        /// </summary>
        public static 集計日マスターTableDataSetType GetData()
        {
            PostgreSQL.Connect();
            try
            {
                集計日マスターTableDataSetType data = new 集計日マスターTableDataSetType();
                集計日マスターTableAccessor accessor = new 集計日マスターTableAccessor(PostgreSQL);

                // SelectByMaxFY reports failure as false, and that is turned into an exception
                // here.
                if (accessor.SelectByMaxFY() == false)
                {
                    throw new Exception(string.Format("集計日情報取得に失敗しました。", "集計日マスター", ""));
                }
                // Only the first record is returned; with no records, the newly created empty
                // object comes back instead.
                if (accessor.getData().Count > 0) data = accessor.getData(0);
                return data;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 集計日データを取得
        /// </summary>
        public static List<集計日マスターTableDataSetType> GetDataBySection(int FY)
        {
            PostgreSQL.Connect();
            try
            {
                List<集計日マスターTableDataSetType> data = new List<集計日マスターTableDataSetType>();
                集計日マスターTableAccessor accessor = new 集計日マスターTableAccessor(PostgreSQL);

                // All records for the given FY are fetched; a false result throws before getData
                // is read.
                if (accessor.SelectByKey(FY) == false)
                {
                    throw new Exception(string.Format("集計日情報取得に失敗しました。", "集計日マスター", ""));
                }
                // With no records the empty list created above is returned, so callers never
                // receive null.
                if (accessor.getData().Count > 0) data = accessor.getData();
                return data;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                PostgreSQL.Disconnect();
            }
        }
    }
}
