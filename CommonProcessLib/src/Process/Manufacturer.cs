/*
 * Reads and writes the maker master table through a メーカーマスターTableAccessor created per call on the
 * shared global PostgreSQL accessor. GetData, GetNameData, GetBushoData and GetDatas connect first
 * and disconnect in finally; _GetData, _GetDatas, InsertData and DeleteData leave the connection
 * alone, so the caller must connect before and disconnect after, which also lets several of them
 * share one session. A false or -1 from the accessor becomes an exception, while a query with no
 * rows returns an empty list or a new blank record.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

using System.Windows.Forms;

using CommonClassLib;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// メーカー情報の取得クラスです。
    /// </summary>
    public class Manufacturer
    {
        /// <summary>
        /// 所定の顧客IDに対するメーカー情報を取得します。
        /// </summary>
        /// <param name="顧客ID">メーカー情報を取得する顧客ID</param>
        /// <returns>メーカー情報</returns>
        public static System.Collections.Generic.List<メーカーマスターTableDataSetType> GetData(int 顧客ID)
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Connect is called before the try, so if it fails, Disconnect is not run.
            try
            {
                // Starts as a new empty list, which is what the caller gets when the query returns
                // no rows.
                System.Collections.Generic.List<メーカーマスターTableDataSetType> retData = new System.Collections.Generic.List<メーカーマスターTableDataSetType>();

                // A fresh accessor per call; the rows it reads stay inside it until fetched with
                // getData.
                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // キーからメーカー情報取得
                bool ret = accessor.SelectByKey(顧客ID);
                // A false result is raised as an exception naming the table and the 顧客ID; an empty
                // result is not treated as an error and is handled by the count check below.
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}から顧客ID[{1}]のメーカー情報取得に失敗しました。",
                        "メーカーマスター",
                        顧客ID)));
                }
                // When rows exist, the list returned by getData is handed back as is; otherwise
                // the empty list created above is kept.
                if (accessor.getData().Count > 0)
                    retData = accessor.getData();

                return retData;
            }
            catch (Exception ex)
            {
                // The finally below still disconnects before the exception reaches the caller.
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
        /// 所定の顧客ID・メーカー名に対するメーカー情報を取得します。
        /// </summary>
        /// <param name="顧客ID">メーカー情報を取得する顧客ID</param>
        /// <param name="メーカー名">メーカー情報を取得するメーカー名</param>
        /// <returns>メーカー情報</returns>
        public static System.Collections.Generic.List<メーカーマスターTableDataSetType> GetNameData(int 顧客ID, string メーカー名)
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Same open, query and close flow as GetData, but filtered by 顧客ID and メーカー名 together.
            try
            {
                System.Collections.Generic.List<メーカーマスターTableDataSetType> retData = new System.Collections.Generic.List<メーカーマスターTableDataSetType>();

                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 顧客ID・メーカー名からメーカー情報取得
                bool ret = accessor.SelectByKeyName(顧客ID, メーカー名);
                if (ret == false)
                {
                    // This message quotes the メーカー名, not the 顧客ID.
                    throw (new Exception(string.Format("{0}からメーカー名[{1}]のメーカー情報取得に失敗しました。",
                        "メーカーマスター",
                        メーカー名)));
                }
                if (accessor.getData().Count > 0)
                    retData = accessor.getData();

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
        /// 部署情報を取得します。
        /// </summary>
        /// <returns>メーカー情報</returns>
        public static System.Collections.Generic.List<メーカーマスターTableDataSetType> GetBushoData()
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Same open, query and close flow as GetData, using a query that takes no key at all.
            try
            {
                System.Collections.Generic.List<メーカーマスターTableDataSetType> retData = new System.Collections.Generic.List<メーカーマスターTableDataSetType>();

                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 部署名からメーカー情報取得
                bool ret = accessor.SelectByBushoName();
                if (ret == false)
                {
                    // The format string has no placeholders, so string.Format ignores the two
                    // extra arguments and the message is the fixed text.
                    throw (new Exception(string.Format("メーカー部署情報取得に失敗しました。",
                        "メーカーマスター",
                        "")));
                }
                if (accessor.getData().Count > 0)
                    retData = accessor.getData();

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
        /// 所定の顧客ID・メーカーIDに対するメーカー情報を取得します。
        /// </summary>
        /// <param name="顧客ID">メーカー情報を取得する顧客ID</param>
        /// <param name="メーカーID">メーカー情報を取得するメーカーID</param>
        /// <returns>メーカー情報</returns>
        public static メーカーマスターTableDataSetType _GetData(int 顧客ID, string メーカーID)
        {
            // Neither Connect nor Disconnect is called here: the shared connection must already be
            // open, and it stays open for further calls.
            try
            {
                // Returned when no row matches, so a 顧客ID of 5 with an unknown メーカーID yields this
                // fresh record, not null.
                メーカーマスターTableDataSetType retData = new メーカーマスターTableDataSetType();

                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // キーからメーカー情報取得
                bool ret = accessor.SelectByKey(顧客ID, メーカーID);
                if (ret == false)
                {
                    // The message names only the 顧客ID even though the メーカーID is also part of the
                    // lookup.
                    throw (new Exception(string.Format("{0}から顧客ID[{1}]のメーカーマスター情報取得に失敗しました。",
                        "メーカーマスター",
                        顧客ID)));
                }

                // Only the first matching row is kept; any further rows are dropped.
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
        /// 全メーカー情報を取得します。
        /// </summary>
        /// <returns>メーカー情報</returns>
        public static System.Collections.Generic.List<メーカーマスターTableDataSetType> GetDatas()
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Reads every row like _GetDatas, but opens and closes the connection itself.
            try
            {
                System.Collections.Generic.List<メーカーマスターTableDataSetType> retData = new System.Collections.Generic.List<メーカーマスターTableDataSetType>();

                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // メーカー情報取得
                bool ret = accessor.SelectAll();
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}からのメーカー情報取得に失敗しました。",
                        "メーカーマスター")));
                }

                if (accessor.getData().Count > 0)
                    retData = accessor.getData();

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
        /// 全メーカー情報を取得します。
        /// </summary>
        /// <returns>メーカー情報</returns>
        public static System.Collections.Generic.List<メーカーマスターTableDataSetType> _GetDatas()
        {
            // Reads every row like GetDatas, but on a connection the caller has already opened and
            // will close.
            try
            {
                System.Collections.Generic.List<メーカーマスターTableDataSetType> retData = new System.Collections.Generic.List<メーカーマスターTableDataSetType>();

                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // メーカー情報取得
                bool ret = accessor.SelectAll();
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}からのメーカー情報取得に失敗しました。",
                        "メーカーマスター")));
                }

                if (accessor.getData().Count > 0)
                    retData = accessor.getData();

                return retData;
            }
            catch (Exception ex)
            {
                throw ex;

            }
        }

        /// <summary>
        /// メーカー情報を登録します。
        /// </summary>
        /// <returns>登録結果</returns>
        public static bool InsertData(メーカーマスターTableDataSetType data)
        {
            // Inserts one record on the caller's open connection.
            try
            {
                // A null record returns false without touching the database; this is the only path
                // to a false result.
                if (data == null)
                {
                    return false;
                }
                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                int result = accessor.Insert(data);
                // Only -1 counts as failure: a result of 1 returns true, a result of 0 also
                // returns true, and -1 throws.
                if (result == -1)
                {
                    throw (new Exception(string.Format("{0}からメーカー情報の登録に失敗しました。",
                        "メーカーマスター")));
                }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;

            }
        }

        /// <summary>
        /// メーカー情報を削除します。
        /// </summary>
        /// <returns>削除結果</returns>
        public static bool DeleteData(int kokyakuId, string makerId)
        {
            // Deletes by 顧客ID and メーカーID on the caller's open connection.
            try
            {
                メーカーマスターTableAccessor accessor = new メーカーマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                int result = accessor.DeleteByKey(kokyakuId, makerId);
                // As with InsertData, -1 throws and any other value returns true, so a result of 0
                // still returns true.
                if (result == -1)
                {
                    throw (new Exception(string.Format("{0}からメーカー情報の削除に失敗しました。",
                        "メーカーマスター")));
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
