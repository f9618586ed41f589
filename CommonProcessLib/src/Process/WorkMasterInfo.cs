/*
 * Reads the process master table through a 工程マスターTableAccessor on the shared global PostgreSQL
 * accessor, returning either every row or the one row for a 工程ID. Both methods connect before the
 * query and disconnect in finally, whether the query succeeds or throws.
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
    public class WorkMasterInfo
    {

        /// <summary>
        /// 全マスタ情報を取得します。
        /// </summary>
        /// <returns>工程情報</returns>
        public static System.Collections.Generic.List<工程マスターTableDataSetType> GetDatas()
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Connect runs before try, so a failed connect never reaches Disconnect.
            try
            {
                System.Collections.Generic.List<工程マスターTableDataSetType> retData = new System.Collections.Generic.List<工程マスターTableDataSetType>();

                工程マスターTableAccessor accessor = new 工程マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 工程情報取得
                bool ret = accessor.SelectAll();
                if (ret == false)
                {
                    throw (new Exception(string.Format("{0}からマスタ情報取得に失敗しました。",
                        "工程マスター")));
                }

                // With no rows, the new empty list created above is returned.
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
        /// 所定の工程IDに対するマスタ情報を取得します。
        /// </summary>
        /// <returns>工程情報</returns>
        public static 工程マスターTableDataSetType GetData(int 工程ID)
        {
            // db open(PostgreSQL)
            // ----------------------------------
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            try
            {
                // Returned when the 工程ID is not found, so callers get a blank record, not null.
                工程マスターTableDataSetType retData = new 工程マスターTableDataSetType();

                工程マスターTableAccessor accessor = new 工程マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 工程ID指定でテープル取得
                bool ret = accessor.SelectByKey(工程ID);
                if (ret == false)
                {
                    // False becomes an exception naming the table and the 工程ID.
                    throw (new Exception(string.Format("{0}から工程ID[{1}]のマスタ情報取得に失敗しました。",
                        "工程マスター", 工程ID)));
                }

                // Only the first row is taken.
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
                // db close(PostgreSQL)
                // ----------------------------------
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }


    }

  
}
