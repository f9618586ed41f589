/*
 * Reads, inserts and deletes rows of the man-hour master through its table accessor on the shared
 * global PostgreSQL accessor. The lookup by 工数ID returns a blank row object when nothing matches,
 * while both lookups by 社員ID and 日付 return null in that case. GetData2 runs that lookup without
 * connecting, and the GetData overload with the same parameters connects and disconnects around
 * it. DeleteData and InsertData each connect, begin a transaction, commit when the result is not
 * -1, roll back and rethrow on an exception, and disconnect in finally.
 */
using System;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 工数情報テーブルの処理を行うクラス
    /// </summary>
    public class manDayInfo
    {
        /// <summary>
        /// 指定IDの情報を取得します
        /// </summary>
        /// <param name="工数ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType GetData(int 工数ID)
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                // The result starts as a new row object, so a 工数ID with no rows gives a blank row
                // rather than null.
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType data = new CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor manDayInfoAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!manDayInfoAccessor.SelectByKey(工数ID))
                {
                    throw new Exception(string.Format("{0}から工数ID[{1}]の工数情報取得に失敗しました。", "工数マスター", 工数ID));
                }
                if (manDayInfoAccessor.getData().Count > 0) data = manDayInfoAccessor.getData(0);

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 指定ID、日付の情報を取得します
        /// </summary>
        /// <param name="社員ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType GetData2(int 社員ID, DateTime 日付)
        {

            // No Connect or Disconnect here, so the caller must manage the connection; the empty
            // finally does nothing.
            try
            {
                // The result starts as null, so when no row matches 社員ID and 日付, null is returned.
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor manDayInfoAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // This SelectByKey overload takes 社員ID and 日付, not 工数ID. Only the first matching
                // row is kept below.
                if (!manDayInfoAccessor.SelectByKey(社員ID, 日付))
                {
                    throw new Exception(string.Format("{0}から社員ID[{1}]の工数情報取得に失敗しました。", "工数マスター", 社員ID));
                }
                if (manDayInfoAccessor.getData().Count > 0) data = manDayInfoAccessor.getData(0);

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
            }
        }
        /// <summary>
        /// 指定ID、日付の情報を取得します
        /// </summary>
        /// <param name="社員ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType GetData(int 社員ID, DateTime 日付)
        {
            // Same lookup as GetData2, wrapped in Connect and a Disconnect in finally.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType data = null;
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor manDayInfoAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!manDayInfoAccessor.SelectByKey(社員ID, 日付))
                {
                    throw new Exception(string.Format("{0}から社員ID[{1}]の工数情報取得に失敗しました。", "工数マスター", 社員ID));
                }
                if (manDayInfoAccessor.getData().Count > 0) data = manDayInfoAccessor.getData(0);

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 指定IDの情報を削除します
        /// </summary>
        /// <param name="工数ID">情報削除対象ID</param>
        /// <returns>削除結果(True:成功/False:失敗)</returns>
        public static bool DeleteData(int 工数ID)
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            // The transaction is begun on the global accessor right after connecting. Both calls
            // sit outside the try, so a failure in either skips the rollback and the Disconnect.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Begin();
            try
            {
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor manDayAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // Only -1 is treated as failure; any other result, including 0, commits and
                // returns true.
                int result = manDayAccessor.DeleteByKey(工数ID);
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から工数ID[{1}]の工数情報削除に失敗しました。", "工数マスター", 工数ID));
                }
                // Commit runs before return, and Disconnect in finally runs after it, so the
                // delete is committed before the connection closes.
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Commit();
                return true;
            }
            catch (Exception ex)
            {
                // The rollback covers both the exception thrown for -1 above and any exception
                // from the accessor. The exception is then rethrown to the caller.
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Rollback();
                throw ex;
            }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 新規データ情報の登録を行います
        /// </summary>
        /// <param name="data">登録するデータ情報</param>
        /// <returns>登録結果</returns>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.工数マスターTableDataSetType data)
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            // As in DeleteData, the connection and transaction are opened before the try, so a
            // failure in either skips the finally.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Begin();
            try
            {
                if (data == null)
                {
                    return false;
                }

                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor manDayAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工数マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // Insert runs inside the open transaction, and nothing is kept until the Commit
                // below.
                int result = manDayAccessor.Insert(data);
                // A result of -1 throws and leads to the rollback in catch; any other result
                // commits.
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から工数情報の登録に失敗しました。", "工数マスター"));
                }
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Commit();
                return true;
            }
            catch (Exception ex)
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Rollback();
                throw ex;
            }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
    }
}
