/*
 * Reads and inserts rows of the 入手資料マスター table through a table accessor on the shared global
 * PostgreSQL connection. GetData and GetDatas open that connection and close it in a finally
 * block. _GetDatas and InsertData use the connection as it is, so their caller must connect before
 * and disconnect after. Lookups throw when the accessor reports failure and otherwise return a
 * non-null result.
 */
using System;
using System.Collections.Generic;



namespace CommonProcessLib.Process
{
    using Accessor = CommonClassLib.Accessor.Db.Tables.PostgreSQL;
    using Types = CommonClassLib.Types.Db.Tables.PostgreSQL;
    /// <summary>
    /// 入手資料を操作するクラス
    /// </summary>
    public class ObtainingMaterial
    {
        /// <summary>
        /// 入手資料IDを条件に入手資料情報を検索
        /// </summary>
        /// <param name="入手資料ID">入手資料ID</param>
        /// <returns>入手資料情報</returns>
        public static Types.入手資料マスターTableDataSetType GetData(string 入手資料ID)
        {
            // Connect runs before the try, so a failed connect skips the Disconnect in the finally
            // block.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                Types.入手資料マスターTableDataSetType data = new Types.入手資料マスターTableDataSetType();

                Accessor.入手資料マスターTableAccessor accessor = new Accessor.入手資料マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!accessor.SelectByKey(入手資料ID))
                {
                    throw new Exception(string.Format("{0}から入手資料ID[{1}]の入手資料情報取得に失敗しました。", "入手資料マスター", 入手資料ID));
                }
                // A missing ID leaves the new default-constructed object as the result, so callers
                // get an empty record instead of null; with several matches, only the first row,
                // index 0, is returned.
                if (accessor.getData().Count > 0)
                    data = accessor.getData(0);
                return data;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 入手資料情報を全件取得
        /// </summary>
        /// <returns>入手資料情報リスト</returns>
        public static List<Types.入手資料マスターTableDataSetType> GetDatas()
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<Types.入手資料マスターTableDataSetType> datas = new List<Types.入手資料マスターTableDataSetType>();

                Accessor.入手資料マスターTableAccessor accessor = new Accessor.入手資料マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // SelectAll loads every row; when there are none, the new empty list is returned.
                if (!accessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの入手資料情報取得に失敗しました。", "入手資料マスター"));
                }
                if (accessor.getData().Count > 0)
                    datas = accessor.getData();
                return datas;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// 入手資料情報を全件取得（切断しない用バージョン）
        /// </summary>
        /// <returns>入手資料情報リスト</returns>
        public static List<Types.入手資料マスターTableDataSetType> _GetDatas()
        {
            try
            {
                List<Types.入手資料マスターTableDataSetType> datas = new List<Types.入手資料マスターTableDataSetType>();

                // Runs the same query as GetDatas, but on a connection the caller has already
                // opened, and leaves that connection open.
                Accessor.入手資料マスターTableAccessor accessor = new Accessor.入手資料マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!accessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの入手資料情報取得に失敗しました。", "入手資料マスター"));
                }
                if (accessor.getData().Count > 0)
                    datas = accessor.getData();
                return datas;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// 入手資料情報を登録
        /// </summary>
        /// <param name="data">入手資料情報</param>
        /// <returns></returns>
        public static bool InsertData(Types.入手資料マスターTableDataSetType data)
        {
            try
            {
                // A null argument returns false without touching the database, while a failed
                // insert throws, so false and an exception mean different things to the caller.
                if (data == null)
                {
                    return false; // 引数エラー
                }

                // There is no Connect here, so the caller must already hold the shared connection.
                Accessor.入手資料マスターTableAccessor accessor = new Accessor.入手資料マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // Insert reports failure as -1; any other value is treated as success, and the
                // method returns true.
                int result = accessor.Insert(data);
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から入手資料情報の登録に失敗しました。", "入手資料マスター"));
                }
                return true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }
}
