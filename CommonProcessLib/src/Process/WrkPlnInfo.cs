/*
 * Loads 作業予定設定テーブル records through 作業予定設定テーブルTableAccessor on the shared PostgreSQL connection.
 * Every method turns a false select into an exception and returns an empty list, not null, when
 * nothing is found. All but GetDataForNoConnect connect first and disconnect in finally.
 * GetDataForNoConnect never calls Connect or Disconnect, so it relies on whatever connection state
 * PostgreSQL already has when it is called.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;
using static CommonClassLib.Globals.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 作業予定情報
    /// </summary>
    public class WrkPlnInfo
    {
        /// <summary>
        /// Selects by employee ID through SelectByIdAndDay; a failure throws with that ID in the
        /// message.
        /// </summary>
        public static List<作業予定設定テーブルTableDataSetType> GetDatasBy(int 社員ID)
        {
            PostgreSQL.Connect();
            try
            {
                List<作業予定設定テーブルTableDataSetType> datas = new List<作業予定設定テーブルTableDataSetType>();
                作業予定設定テーブルTableAccessor accessor = new 作業予定設定テーブルTableAccessor(PostgreSQL);

                if (accessor.SelectByIdAndDay(社員ID) == false)
                {
                    string error = string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "作業予定設定テーブル", 社員ID);
                    throw new Exception(error);
                }
                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
                return datas;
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
        /// appendSQL is passed unchanged to SelectByIdAndDay3 together with the employee ID, and
        /// otherwise this works like GetDatasBy.
        /// </summary>
        public static List<作業予定設定テーブルTableDataSetType> GetDatasByForRepetition(int 社員ID, string appendSQL)
        {
            PostgreSQL.Connect();
            try
            {
                List<作業予定設定テーブルTableDataSetType> datas = new List<作業予定設定テーブルTableDataSetType>();
                作業予定設定テーブルTableAccessor accessor = new 作業予定設定テーブルTableAccessor(PostgreSQL);

                // A false result throws with the same message as GetDatasBy, so the text does not
                // show which of the two queries failed.
                if (accessor.SelectByIdAndDay3(社員ID, appendSQL) == false)
                {
                    string error = string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "作業予定設定テーブル", 社員ID);
                    throw new Exception(error);
                }
                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
                return datas;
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
        /// Makes the same SelectByIdAndDay call, with the same connection handling and errors, as
        /// GetDatasBy.
        /// </summary>
        public static List<作業予定設定テーブルTableDataSetType> WrkPlnGetDatas(int 社員ID)
        {
            PostgreSQL.Connect();
            try
            {
                List<作業予定設定テーブルTableDataSetType> datas = new List<作業予定設定テーブルTableDataSetType>();
                作業予定設定テーブルTableAccessor accessor = new 作業予定設定テーブルTableAccessor(PostgreSQL);

                if (accessor.SelectByIdAndDay(社員ID) == false)
                {
                    string error = string.Format("{0}から社員ID[{1}]の社員情報取得に失敗しました。", "作業予定設定テーブル", 社員ID);
                    throw new Exception(error);
                }
                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
                return datas;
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

        public static List<作業予定設定テーブルTableDataSetType> GetData()
        {
            PostgreSQL.Connect();
            try
            {
                // Starts empty so a table with no rows returns an empty list.
                List<作業予定設定テーブルTableDataSetType> Datas = new List<作業予定設定テーブルTableDataSetType>();
                作業予定設定テーブルTableAccessor accessor = new 作業予定設定テーブルTableAccessor(PostgreSQL);
                // The failure message names the table but no employee.
                if (accessor.SelectAll() == false)
                {
                    throw new Exception(string.Format("{0}からの作業予定設定テーブル情報取得に失敗しました。", "作業予定設定テーブル"));
                }
                if (accessor.getData().Count > 0) Datas = accessor.getData();
                return Datas;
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
        /// Used when the caller already controls the connection; nothing here opens or closes it,
        /// including on failure.
        /// </summary>
        public static List<作業予定設定テーブルTableDataSetType> GetDataForNoConnect(int 社員ID)
        {
            try
            {
                List<作業予定設定テーブルTableDataSetType> Datas = new List<作業予定設定テーブルTableDataSetType>();
                作業予定設定テーブルTableAccessor accessor = new 作業予定設定テーブルTableAccessor(PostgreSQL);
                if (accessor.SelectByIdAndDay(社員ID) == false)
                {
                    // Unlike the other employee queries, this message leaves out the employee ID.
                    throw new Exception(string.Format("{0}からの作業予定設定テーブル情報取得に失敗しました。", "作業予定設定テーブル"));
                }
                if (accessor.getData().Count > 0) Datas = accessor.getData();
                return Datas;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
