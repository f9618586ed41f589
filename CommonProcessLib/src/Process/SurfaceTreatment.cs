/*
 * Reads and writes the 表面処理マスター table through 表面処理マスターTableAccessor and the shared PostgreSQL
 * connection. GetData and GetDatas open that connection and close it in finally. _GetDatas and
 * InsertData call neither Connect nor Disconnect, so they need a caller that has already connected
 * and will disconnect afterwards. A failed select, or an insert result of -1, becomes an exception
 * that names the table.
 */
using System;
using System.Collections.Generic;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using static CommonClassLib.Globals.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 表面処理
    /// </summary>
    public class SurfaceTreatment
    {
        /// <summary>
        /// 表面処理情報の取得
        /// </summary>
        /// <param name="表面処理ID">表面処理ID</param>
        /// <returns>表面処理情報</returns>
        public static 表面処理マスターTableDataSetType GetData(string 表面処理ID)
        {
            PostgreSQL.Connect();

            try
            {
                // A key with no row returns this blank record rather than null, so callers must
                // test its fields, not test for null.
                var ret = new 表面処理マスターTableDataSetType();
                var accessor = new 表面処理マスターTableAccessor(PostgreSQL);
                // 表面処理マスター
                if (!accessor.SelectByKey(表面処理ID)) throw new Exception(string.Format("{0}から表面処理ID[{1}]の表面処理情報取得に失敗しました。", "表面処理マスター", 表面処理ID));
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
        /// 表面処理情報の取得
        /// </summary>
        /// <returns>表面処理情報リスト</returns>
        public static List<表面処理マスターTableDataSetType> GetDatas()
        {
            PostgreSQL.Connect();

            try
            {
                var ret = new List<表面処理マスターTableDataSetType>();
                var accessor = new 表面処理マスターTableAccessor(PostgreSQL);
                // 表面処理マスター
                if (!accessor.SelectAll()) throw new Exception(string.Format("{0}からの表面処理情報取得に失敗しました。", "表面処理マスター"));
                // With zero rows the new empty list is returned; otherwise the list from
                // accessor.getData() is returned.
                if (accessor.getData().Count > 0) ret = accessor.getData();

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
        /// 表面処理情報の取得(PostgreSQL未接続バーション)
        /// </summary>
        /// <returns>表面処理情報リスト</returns>
        public static List<表面処理マスターTableDataSetType> _GetDatas()
        {
            try
            {
                var ret = new List<表面処理マスターTableDataSetType>();
                // There is no Connect here, so this must run inside a block that has already
                // opened PostgreSQL and closes it later.
                var accessor = new 表面処理マスターTableAccessor(PostgreSQL);
                // 表面処理マスター
                if (!accessor.SelectAll()) throw new Exception(string.Format("{0}からの表面処理情報取得に失敗しました。", "表面処理マスター"));
                if (accessor.getData().Count > 0) ret = accessor.getData();

                return ret;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 表面処理情報を保存する
        /// </summary>
        /// <param name="data">表面処理情報</param>
        /// <returns>保存結果</returns>
        public static bool InsertData(表面処理マスターTableDataSetType data)
        {
            try
            {
                // A null record returns false before any accessor is created, so the database is
                // not touched.
                if (data == null)
                {
                    // 保存なし
                    return false;
                }
                var accessor = new 表面処理マスターTableAccessor(PostgreSQL);
                int ret = accessor.Insert(data);
                // Only -1 counts as failure. Any other Insert result, including 0, returns true.
                if (ret == -1) { throw new Exception(string.Format("{0}から表面処理情報の登録に失敗しました。", "表面処理マスター")); }

                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
