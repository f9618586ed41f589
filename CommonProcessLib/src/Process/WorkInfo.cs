/*
 * Reads the work master table through a 作業マスターTableAccessor on the shared global PostgreSQL
 * accessor, either by 工程ID and 作業ID, by 工程ID alone, or in full. GetData, GetDatasBy and GetDatas
 * connect first and disconnect in finally; GetData2 does neither, so it must run while the caller
 * holds the connection open. A false from the accessor becomes an exception that carries the keys,
 * and an empty result yields a new blank record or an empty list.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

using CommonClassLib;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 作業情報の取得クラスです。
    /// </summary>
    public class WorkInfo
    {
        /// <summary>
        /// 所定の工程・作業IDに対する作業情報を取得します。
        /// </summary>
        /// <param name="工程ID">作業情報を取得する工程ID</param>
        /// <param name="作業ID">作業情報を取得する作業ID</param>
        /// <returns>工程情報（単一レコード）</returns>
        public static 作業マスターTableDataSetType GetData(int 工程ID, int 作業ID)
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Connect happens before try, so a failed connect skips Disconnect.
            try
            {
                // Returned as is when no row matches, so a missing key pair yields a blank record
                // rather than null.
                作業マスターTableDataSetType retData = new 作業マスターTableDataSetType();

                作業マスターTableAccessor accessor = new 作業マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // キーから作業情報取得
                bool ret = accessor.SelectByKey(工程ID, 作業ID);
                // False becomes an exception carrying both IDs: 工程ID 3 and 作業ID 7 give a message
                // containing [3] and [7].
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}から工程ID[{1}]と作業ID[{2}]の工程情報取得に失敗しました。",
                        "作業マスター",
                        工程ID, 作業ID)));
                }

                // If the key matches more than one row, only the first is used.
                if (accessor.getData().Count > 0)
                    retData = accessor.getData(0);

                return retData;
            }
            catch (Exception ex)
            {
                // Rethrown after the finally has disconnected.
                throw ex;

            }
            finally
            {
                // db close(PostgreSQL)
                // ----------------------------------
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 所定の工程・作業IDに対する作業情報を取得します。
        /// </summary>
        /// <param name="工程ID">作業情報を取得する工程ID</param>
        /// <param name="作業ID">作業情報を取得する作業ID</param>
        /// <returns>工程情報（単一レコード）</returns>
        public static 作業マスターTableDataSetType GetData2(int 工程ID, int 作業ID)
        {
            // Same lookup as GetData but without Connect or Disconnect, so the shared connection
            // must already be open and stays open afterwards.
            try
            {
                作業マスターTableDataSetType retData = new 作業マスターTableDataSetType();

                作業マスターTableAccessor accessor = new 作業マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // キーから作業情報取得
                bool ret = accessor.SelectByKey(工程ID, 作業ID);
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}から工程ID[{1}]と作業ID[{2}]の工程情報取得に失敗しました。",
                        "作業マスター",
                        工程ID, 作業ID)));
                }

                if (accessor.getData().Count > 0)
                    retData = accessor.getData(0);

                return retData;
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
        /// 所定の工程に対する作業情報（複数件）を取得します。
        /// </summary>
        /// <param name="工程ID">作業情報を取得する工程ID</param>
        /// <returns>工程情報（複数レコード）</returns>
        public static System.Collections.Generic.List<作業マスターTableDataSetType> GetDatasBy(int 工程ID)
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            try
            {
                // Stays empty when the 工程ID has no work rows.
                System.Collections.Generic.List<作業マスターTableDataSetType> retData = new System.Collections.Generic.List<作業マスターTableDataSetType>();

                作業マスターTableAccessor accessor = new 作業マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // キーから作業情報取得
                bool ret = accessor.SelectByKey(工程ID);
                // Only a false result is an error; zero rows fall through to the empty list.
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}から工程ID[{1}]の工程情報取得に失敗しました。",
                        "作業マスター",
                        工程ID)));
                }

                if (accessor.getData().Count > 0)
                {
                    retData = accessor.getData();
                }
                return retData;
            }
            catch (Exception ex)
            {
                throw ex;

            }
            finally
            {
                // db close(PostgreSQL)
                // ----------------------------------
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 全作業情報（複数件）を取得します。
        /// </summary>
        /// <returns>工程情報（複数レコード）</returns>
        public static System.Collections.Generic.List<作業マスターTableDataSetType> GetDatas()
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            try
            {
                // Receives every row of the table, or stays empty when the table has none.
                System.Collections.Generic.List<作業マスターTableDataSetType> retData = new System.Collections.Generic.List<作業マスターTableDataSetType>();

                作業マスターTableAccessor accessor = new 作業マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業情報取得
                bool ret = accessor.SelectAll();
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}からの工程情報取得に失敗しました。",
                        "作業マスター")));
                }

                if (accessor.getData().Count > 0)
                {
                    retData = accessor.getData();
                }
                return retData;
            }
            catch (Exception ex)
            {
                throw ex;

            }
            finally
            {
                // db close(PostgreSQL)
                // ----------------------------------
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }

        }
    }

  
}
