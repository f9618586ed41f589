/*
 * Reads rows of the daily report data table through a table accessor on the shared global
 * PostgreSQL connection. Every method except GetDataForNoConnect opens that connection first and
 * closes it in a finally block, so each call is one self-contained session. Each method runs one
 * select, throws if the accessor reports failure, and returns the accessor's rows or a new empty
 * list. GetDataForNoConnect skips both connection steps, so its caller must connect before and
 * disconnect after, which lets several queries share one session.
 */
using System;
using System.Collections.Generic;


namespace CommonProcessLib.Process
{
    using Accessor = CommonClassLib.Accessor.Db.Tables.PostgreSQL;
    using Types = CommonClassLib.Types.Db.Tables.PostgreSQL;
    /// <summary>
    /// 日報データテーブル情報を操作するクラス
    /// </summary>
    public class DailyReportDataInfo
    {
        /// <summary>
        /// 社員IDと期間を条件に日報データテーブル情報を取得
        /// </summary>
        /// <returns>日報データテーブル情報リスト</returns>
        public static List<Types.日報データテーブルTableDataSetType> GetDatasBy(int 社員ID, DateTime 開始時刻, DateTime 終了時刻)
        {
            // Connect runs before the try, so if it throws, the finally block and its Disconnect
            // are not reached.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<Types.日報データテーブルTableDataSetType> datas = new List<Types.日報データテーブルTableDataSetType>();

                Accessor.日報データテーブルTableAccessor accessor = new Accessor.日報データテーブルTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // The accessor signals a failed query by returning false, which is turned into an
                // exception naming the employee ID and the time span.
                if (!accessor.SelectByIdAndDay(社員ID, 開始時刻, 終了時刻))
                {
                    throw new Exception(string.Format("{0}から社員ID[{1}]、開始時刻[{2}]終了時刻[{3}]の社員情報取得に失敗しました。", "日報データテーブル", 社員ID, 開始時刻, 終了時刻));
                }

                // With no rows, the freshly created empty list is returned, so callers get an
                // empty list rather than null.
                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
                return datas;
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                // Runs on success and on any exception, closing the connection this method opened.
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        public static List<Types.日報データテーブルTableDataSetType> GetDatasByForRepetition(int 社員ID, DateTime 開始時刻, DateTime 終了時刻, string appendSQL)
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<Types.日報データテーブルTableDataSetType> datas = new List<Types.日報データテーブルTableDataSetType>();

                Accessor.日報データテーブルTableAccessor accessor = new Accessor.日報データテーブルTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // appendSQL is handed unchanged to SelectByIdAndDay3; apart from that query, this
                // method follows GetDatasBy step for step.
                if (!accessor.SelectByIdAndDay3(社員ID, 開始時刻, 終了時刻, appendSQL))
                {
                    throw new Exception(string.Format("{0}から社員ID[{1}]、開始時刻[{2}]終了時刻[{3}]の社員情報取得に失敗しました。", "日報データテーブル", 社員ID, 開始時刻, 終了時刻));
                }

                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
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
        /// 社員IDと期間を条件に日報データを取得
        /// </summary>
        /// <returns>日報データテーブル情報リスト</returns>
        public static List<Types.日報データテーブルTableDataSetType> GetDatasByForNULL(int 社員ID, DateTime 開始時刻, DateTime 終了時刻)
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<Types.日報データテーブルTableDataSetType> datas = new List<Types.日報データテーブルTableDataSetType>();

                Accessor.日報データテーブルTableAccessor accessor = new Accessor.日報データテーブルTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // Differs from GetDatasBy only in calling SelectByIdAndDay2.
                if (!accessor.SelectByIdAndDay2(社員ID, 開始時刻, 終了時刻))
                {
                    throw new Exception(string.Format("{0}から社員ID[{1}]、開始時刻[{2}]終了時刻[{3}]の社員情報取得に失敗しました。", "日報データテーブル", 社員ID, 開始時刻, 終了時刻));
                }

                if (accessor.getData().Count > 0)
                {
                    datas = accessor.getData();
                }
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
        /// 日報データテーブル情報を全件取得
        /// </summary>
        /// <returns>日報データテーブル情報リスト</returns>
        public static List<Types.日報データテーブルTableDataSetType> GetData()
        {
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            try
            {
                List<Types.日報データテーブルTableDataSetType> datas = new List<Types.日報データテーブルTableDataSetType>();

                Accessor.日報データテーブルTableAccessor accessor = new Accessor.日報データテーブルTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                // SelectAll takes no conditions, so the whole table is loaded into one list.
                if (!accessor.SelectAll())
                {
                    throw new Exception(string.Format("{0}からの日報データテーブル情報取得に失敗しました。", "日報データテーブル"));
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
        /// 社員IDと期間を条件に日報データテーブル情報を取得（切断しない用バージョン）
        /// </summary>
        /// <returns>日報データテーブル情報リスト</returns>
        public static List<Types.日報データテーブルTableDataSetType> GetDataForNoConnect(int 社員ID, DateTime 開始時刻, DateTime 終了時刻)
        {
            // Runs the same SelectByIdAndDay query as GetDatasBy on a connection the caller must
            // already have opened; nothing here connects or disconnects.
            try
            {
                List<Types.日報データテーブルTableDataSetType> datas = new List<Types.日報データテーブルTableDataSetType>();

                Accessor.日報データテーブルTableAccessor accessor = new Accessor.日報データテーブルTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                if (!accessor.SelectByIdAndDay(社員ID, 開始時刻, 終了時刻))
                {
                    throw new Exception(string.Format("{0}からの日報データテーブル情報取得に失敗しました。", "日報データテーブル"));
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
    }
}
