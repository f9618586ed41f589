/*
 * Static wrappers over the customer master table accessor, working on the shared global PostgreSQL
 * accessor. Each read connects, runs one select, turns a false result from the select into an
 * exception naming the table, and disconnects in finally. UpdateData and InsertData use the same
 * global accessor but never connect or disconnect themselves. A select that succeeds with no rows
 * yields an empty result, either a blank ClientData or an empty list, rather than null. The writes
 * treat only a return of -1 as failure.
 */
using System;
using System.Collections.Generic;

namespace CommonProcessLib.Process
{
    public class Client
    {
        /// <summary>
        /// 指定IDの情報を取得します
        /// </summary>
        /// <param name="顧客ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonProcessLib.Types.ClientData GetData(int 顧客ID)
        {
            // Connect sits outside the try, so if Connect itself throws, the finally block and its
            // Disconnect are not reached.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                CommonProcessLib.Types.ClientData data = new CommonProcessLib.Types.ClientData();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // A false return from the select becomes an exception carrying the table name and
                // the ID. A true result with zero rows falls through to the Count check instead.
                if (!clientAccessor.SelectByKey(顧客ID))
                {
                    throw new Exception(string.Format("{0}から顧客ID[{1}]の顧客情報取得に失敗しました。", "顧客マスター", 顧客ID));
                }
                // Only the first row is copied into the result, through Set顧客. With no rows, the
                // ClientData is returned as constructed.
                if (clientAccessor.getData().Count > 0) data.Set顧客(clientAccessor.getData(0));

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 顧客マスターから取引有りの情報をフリガナ昇順で取得します
        /// </summary>
        /// <returns>取得結果</returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> GetDatasFor取引有りフリガナ昇順()
        {
            // Same connect, select, check and disconnect flow as GetData. It returns a list, and
            // the selection and sort are left to SelectBy取引区分フリガナ昇順.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> datas = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType>();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!clientAccessor.SelectBy取引区分フリガナ昇順("1"))
                {
                    throw new Exception(string.Format("{0}からの顧客情報取得に失敗しました。", "顧客マスター"));
                }
                // With rows, the list object from getData() is returned; otherwise the fresh empty
                // list is returned, so an empty result is an empty list rather than null.
                if (clientAccessor.getData().Count > 0) datas = clientAccessor.getData();

                return datas;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 顧客マスターから取引有りの情報を取得します
        /// </summary>
        /// <returns>取得結果</returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> GetDatasFor取引有り()
        {
            // Same flow as GetDatasFor取引有りフリガナ昇順, but it calls SelectBy取引区分 with the same "1"
            // argument instead of the sorted select.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> datas = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType>();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!clientAccessor.SelectBy取引区分("1"))
                {
                    throw new Exception(string.Format("{0}からの顧客情報取得に失敗しました。", "顧客マスター"));
                }
                if (clientAccessor.getData().Count > 0) datas = clientAccessor.getData();

                return datas;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 顧客マスターから全ての情報を取得します
        /// </summary>
        /// <returns>取得結果</returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> GetDatas()
        {
            // Same flow again with SelectAll, so the result holds every row the accessor returns.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType> datas = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType>();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!clientAccessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの顧客情報取得に失敗しました。", "顧客マスター"));
                }
                if (clientAccessor.getData().Count > 0) datas = clientAccessor.getData();

                return datas;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 指定IDの顧客情報の変更登録を行います
        /// </summary>
        /// <param name="顧客ID">変更対象ID</param>
        /// <param name="data">変更データ情報</param>
        /// <returns>変更結果(true:成功/false:失敗)</returns>
        public static bool UpdateData(int 顧客ID, CommonClassLib.Types.Db.FieldValueType data)
        {
            // No Connect or Disconnect here. The update runs on the global PostgreSQL accessor in
            // whatever connection state the caller has set up.
            try
            {
                // A null value returns false without touching the database, whereas a failed
                // update throws, so callers must handle both outcomes.
                if (data == null)
                {
                    return false;
                }

                // UpdateByKey takes a list of field values, so the single value is wrapped in a
                // one-element list.
                List<CommonClassLib.Types.Db.FieldValueType> updVal = new List<CommonClassLib.Types.Db.FieldValueType>();
                updVal.Add(data);

                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                int result = clientAccessor.UpdateByKey(顧客ID, updVal);
                // Only -1 counts as failure. Any other result, for example 0, still returns true.
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から顧客情報の登録に失敗しました。", "顧客マスター"));
                }
                return true;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// 新規データ情報の登録を行います
        /// </summary>
        /// <param name="data">登録するデータ情報</param>
        /// <returns>登録結果</returns>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.顧客マスターTableDataSetType data)
        {
            // Like UpdateData, this neither connects nor disconnects, and it relies on the
            // caller's connection state.
            try
            {
                if (data == null)
                {
                    return false;
                }

                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor clientAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // The row object is handed to the accessor as is; a null row never gets here
                // because of the check above.
                int result = clientAccessor.Insert(data);
                // As with the update, only -1 throws, and any other result returns true.
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から顧客情報の登録に失敗しました。", "顧客マスター"));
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
