/*
 * Reads and inserts rows of the coating specification master through its table accessor on the
 * shared global PostgreSQL accessor. GetData and GetDatas connect themselves and disconnect in
 * finally. _GetDatas runs the same select-all without touching the connection, and InsertData
 * likewise leaves the connection to the caller. A false result from a select throws with the table
 * name, while a successful select with no rows gives a blank row object or an empty list.
 */
using System;
using System.Collections.Generic;

namespace CommonProcessLib.Process
{
    public class CoatingSpecification
    {
        /// <summary>
        /// 指定IDの情報を取得します
        /// </summary>
        /// <param name="塗装仕様ID">情報取得対象ID</param>
        /// <returns>取得結果</returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType GetData(string 塗装仕様ID)
        {
            // Connect is outside the try, so a failure while connecting skips the Disconnect in
            // finally.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType data = new CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor coatingSpecificationAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // The key here is a string, passed straight to SelectByKey. A false return is
                // turned into an exception that includes the key.
                if (!coatingSpecificationAccessor.SelectByKey(塗装仕様ID))
                {
                    throw new Exception(string.Format("{0}から塗装仕様ID[{1}]の塗装仕様情報取得に失敗しました。", "塗装仕様マスター", 塗装仕様ID));
                }
                // Only the first row is kept. With no rows, the freshly constructed row object is
                // returned rather than null.
                if (coatingSpecificationAccessor.getData().Count > 0) data = coatingSpecificationAccessor.getData(0);

                return data;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 塗装マスターから全ての情報を取得します
        /// </summary>
        /// <returns>取得結果</returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType> GetDatas()
        {
            // Same connect, select, check and disconnect flow as GetData, but over SelectAll and
            // returning a list.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType> datas = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType>();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor coatingSpecificationAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!coatingSpecificationAccessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの塗装仕様情報取得に失敗しました。", "塗装仕様マスター"));
                }
                // With rows, the accessor's list object is returned; otherwise the empty list
                // created above is returned.
                if (coatingSpecificationAccessor.getData().Count > 0) datas = coatingSpecificationAccessor.getData();

                return datas;
            }
            catch (Exception ex) { throw ex; }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// Same select-all as GetDatas but with no Connect or Disconnect, for use where the caller
        /// has already connected and will disconnect itself.
        /// </summary>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType> _GetDatas()
        {
            try
            {
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType> datas = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType>();
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor coatingSpecificationAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!coatingSpecificationAccessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの塗装仕様情報取得に失敗しました。", "塗装仕様マスター"));
                }
                if (coatingSpecificationAccessor.getData().Count > 0) datas = coatingSpecificationAccessor.getData();

                return datas;
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// 新規データ情報の登録を行います
        /// </summary>
        /// <param name="data">登録するデータ情報</param>
        /// <returns>登録結果</returns>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.塗装仕様マスターTableDataSetType data)
        {
            try
            {
                // A null row returns false before any accessor is created, while a failed insert
                // throws, so the two failures reach the caller differently.
                if (data == null)
                {
                    return false;
                }

                CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor coatingSpecificationAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.塗装仕様マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                int result = coatingSpecificationAccessor.Insert(data);
                // Only -1 from Insert throws, and any other result returns true. There is no
                // Connect, Disconnect or transaction here.
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から塗装仕様情報の登録に失敗しました。", "塗装仕様マスター"));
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
