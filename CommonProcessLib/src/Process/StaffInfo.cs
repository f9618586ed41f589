/*
 * Loads employee records from two PostgreSQL tables, 社員マスター and 社員情報マスター, and combines them into
 * StaffData objects, one per employee. Every method opens the shared PostgreSQL connection from
 * CommonClassLib.Globals.Accessor.Db on entry and closes it in a finally block, so the connection
 * is closed after each call. A select that returns false becomes an exception whose message names
 * the table and key. A select that succeeds with no rows leaves that part of StaffData unset.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using static CommonClassLib.Globals.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonProcessLib.Types;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 社員情報
    /// </summary>
    public static class StaffInfo
    {
        /// <summary>
        /// 社員データを取得する
        /// </summary>
        /// <param name="社員ID">社員ID</param>
        /// <returns>社員データ</returns>
        public static StaffData GetData(int 社員ID)
        {
            PostgreSQL.Connect();

            try
            {
                var ret = new StaffData();

                // 社員マスター
                var 社員Accessor = new 社員マスターTableAccessor(PostgreSQL);
                // False from SelectByKey means the query failed, not that nothing matched. Zero
                // rows passes this test and leaves StaffData without 社員 data, and the code still
                // goes on to 社員情報マスター.
                if (!社員Accessor.SelectByKey(社員ID)) throw new Exception(string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "社員マスター", 社員ID));
                if (社員Accessor.getData().Count > 0) ret.Set社員(社員Accessor.getData(0));

                // 社員情報マスター
                var 社員情報Accessor = new 社員情報マスターTableAccessor(PostgreSQL);
                if (!社員情報Accessor.SelectByKey(社員ID)) throw new Exception(string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "社員情報マスター", 社員ID));
                if (社員情報Accessor.getData().Count > 0) ret.Set社員情報(社員情報Accessor.getData(0));

                return ret;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // This runs after the return and after any exception, so every call leaves the
                // shared connection closed.
                PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 社員データを取得する
        /// </summary>
        /// <param name="社員番号">社員番号</param>
        /// <returns>社員データ</returns>
        public static List<StaffData> GetDatas(string 社員番号)
        {
            PostgreSQL.Connect();

            try
            {
                var ret = new List<StaffData>();

                // 社員マスター
                var 社員Accessor = new 社員マスターTableAccessor(PostgreSQL);
                // Each employee row returned by SelectBy社員番号 becomes one StaffData. A number with
                // no match returns an empty list.
                if (!社員Accessor.SelectBy社員番号(社員番号)) throw new Exception(string.Format("{0}から社員番号[{1}]の社員情報取得に失敗しました。", "社員マスター", 社員番号));
                foreach (var 社員 in 社員Accessor.getData())
                {
                    var retData = new StaffData();
                    retData.Set社員(社員);

                    // 社員情報マスター
                    var 社員情報Accessor = new 社員情報マスターTableAccessor(PostgreSQL);
                    // A new 社員情報 accessor for each row means one extra query per employee, all on
                    // the connection opened above. A failure on any row throws and discards the
                    // rows built so far.
                    if (!社員情報Accessor.SelectByKey(社員.社員ID)) throw new Exception(string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "社員情報マスター", 社員.社員ID));
                    if (社員情報Accessor.getData().Count > 0) retData.Set社員情報(社員情報Accessor.getData(0));

                    ret.Add(retData);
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

        /// <summary>
        /// 全ての社員データを取得する
        /// </summary>
        /// <returns>社員データ</returns>
        public static List<StaffData> GetDatas()
        {
            PostgreSQL.Connect();

            try
            {
                // The dictionary is keyed by 社員ID so that rows from the second table can be merged
                // into the objects created from the first.
                var ret = new Dictionary<int, StaffData>();

                // 社員マスター
                var 社員Accessor = new 社員マスターTableAccessor(PostgreSQL);
                if (!社員Accessor.SelectAll()) throw new Exception(string.Format("{0}からの社員情報取得に失敗しました。", "社員マスター"));
                foreach (var item in 社員Accessor.getData())
                {
                    // Dictionary.Add throws ArgumentException if the 社員マスター result holds the same
                    // 社員ID twice.
                    ret.Add(item.社員ID, new StaffData());
                    ret[item.社員ID].Set社員(item);
                }

                // 社員情報マスター
                var 社員情報Accessor = new 社員情報マスターTableAccessor(PostgreSQL);
                if (!社員情報Accessor.SelectAll()) throw new Exception(string.Format("{0}からの社員情報取得に失敗しました。", "社員情報マスター"));
                foreach (var item in 社員情報Accessor.getData())
                {
                    // A 社員情報 row with no matching employee still gets its own StaffData with only
                    // 社員情報 set. If an ID repeats in this table, the last row read wins.
                    if (!ret.ContainsKey(item.社員ID)) ret.Add(item.社員ID, new StaffData());
                    ret[item.社員ID].Set社員情報(item);
                }

                var ret2 = new List<StaffData>();
                // The list follows the dictionary's enumeration order; nothing here sorts it.
                foreach (var item in ret.Values)
                {
                    ret2.Add(item);
                }
                return ret2;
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
        /// 退職日の無い社員データを取得する
        /// </summary>
        /// <returns>社員データ</returns>
        public static List<StaffData> GetWithoutGoOffWorkDay()
        {
            PostgreSQL.Connect();

            try
            {
                var ret = new List<StaffData>();

                // 社員マスター
                var 社員Accessor = new 社員マスターTableAccessor(PostgreSQL);
                // The accessor decides which rows SelectAllWithout returns. Each of those rows
                // then has its 社員情報 loaded one at a time, as in the 社員番号 lookup.
                if (!社員Accessor.SelectAllWithout()) throw new Exception(string.Format("{0}から社員番号[{1}]の社員情報取得に失敗しました。", "社員マスター", ""));
                foreach (var 社員 in 社員Accessor.getData())
                {
                    var retData = new StaffData();
                    retData.Set社員(社員);

                    // 社員情報マスター
                    var 社員情報Accessor = new 社員情報マスターTableAccessor(PostgreSQL);
                    if (!社員情報Accessor.SelectByKey(社員.社員ID)) throw new Exception(string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "社員情報マスター", 社員.社員ID));
                    if (社員情報Accessor.getData().Count > 0) retData.Set社員情報(社員情報Accessor.getData(0));

                    ret.Add(retData);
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
