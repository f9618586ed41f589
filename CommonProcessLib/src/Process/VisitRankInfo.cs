/*
 * Looks up visit-rank records in 訪問ランクマスター through 訪問ランクマスターTableAccessor. GetData and GetDatas
 * open the shared PostgreSQL connection and close it in finally. GetData2 runs the same key lookup
 * without touching the connection, for callers that already hold it open. A select that returns
 * false becomes an exception naming the table and key.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using static CommonClassLib.Globals.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 訪問ランク情報
    /// </summary>
    public class VisitRankInfo
    {
        /// <summary>
        /// 訪問ランク情報の取得
        /// </summary>
        /// <param name="訪問ランクID">訪問ランクID</param>
        /// <returns>訪問ランク情報</returns>
        public static 訪問ランクマスターTableDataSetType GetData(string 訪問ランクID)
        {
            PostgreSQL.Connect();

            try
            {
                // A key with no matching row returns this blank record, not null.
                var ret = new 訪問ランクマスターTableDataSetType();
                var accessor = new 訪問ランクマスターTableAccessor(PostgreSQL);
                // 訪問ランクマスター
                if (!accessor.SelectByKey(訪問ランクID)) throw new Exception(string.Format("{0}から訪問ランクID[{1}]の訪問ランク情報取得に失敗しました。", "訪問ランクマスター", 訪問ランクID));
                if (accessor.getData().Count > 0) ret = accessor.getData(0);

                return ret;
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
        /// 訪問ランク情報の取得
        /// </summary>
        /// <param name="訪問ランクID">訪問ランクID</param>
        /// <returns>訪問ランク情報</returns>
        public static 訪問ランクマスターTableDataSetType GetData2(string 訪問ランクID)
        {
            try
            {
                // Same lookup as GetData but without Connect and Disconnect. Calling GetData
                // instead would close the shared connection in its finally while the caller still
                // needs it.
                var ret = new 訪問ランクマスターTableDataSetType();
                var accessor = new 訪問ランクマスターTableAccessor(PostgreSQL);
                // 訪問ランクマスター
                if (!accessor.SelectByKey(訪問ランクID)) throw new Exception(string.Format("{0}から訪問ランクID[{1}]の訪問ランク情報取得に失敗しました。", "訪問ランクマスター", 訪問ランクID));
                if (accessor.getData().Count > 0) ret = accessor.getData(0);

                return ret;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 訪問ランク情報の取得
        /// </summary>
        /// <returns>訪問ランク情報リスト</returns>
        public static List<訪問ランクマスターTableDataSetType> GetDatas()
        {
            PostgreSQL.Connect();

            try
            {
                var ret = new List<訪問ランクマスターTableDataSetType>();
                var accessor = new 訪問ランクマスターTableAccessor(PostgreSQL);
                // 訪問ランクマスター
                if (!accessor.SelectAll()) throw new Exception(string.Format("{0}からの訪問ランク情報取得に失敗しました。", "訪問ランクマスター"));
                // An empty result keeps the new list, so the caller gets an empty list rather than
                // null.
                if (accessor.getData().Count > 0)
                {
                    ret = accessor.getData();
                }

                return ret;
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
