/*
 * Reads 作業詳細マスター rows through a 作業詳細マスターTableAccessor on the shared global PostgreSQL accessor,
 * narrowing by one to three key parts. GetData takes 工程ID, 作業ID and 作業詳細ID and returns one record.
 * GetDatasBy with two keys or one key, and GetDatas with none, return lists. All of these connect
 * before their query and disconnect in finally, except GetData2, which repeats GetData's query
 * without touching the connection. A false from any select throws an exception, and no matches
 * give an empty record or list rather than null.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;


namespace CommonProcessLib.Process
{
    /// <summary>
    /// Static methods only; each builds its own accessor and keeps nothing between calls.
    /// </summary>
    public class WorkDetailInfo
    {
        /// <summary>
        /// The three ints go straight to SelectByKey with no range check. For example, (1, 2, 3)
        /// returns row 0 of whatever matched, or a new empty record when nothing did.
        /// </summary>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType GetData(int 工程ID, int 作業ID, int 作業詳細ID)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Disconnect in the finally runs on both the return path and the rethrow path of this
            // try.
            try
            {
                // 作業詳細マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType 作業詳細マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType();

                // 作業詳細マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor 作業詳細マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業詳細マスターテーブルアクセサより、工程情報を取得する
                if (!作業詳細マスターテーブルアクセサ.SelectByKey(工程ID, 作業ID, 作業詳細ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から工程ID[{1}]と作業ID[{2}]と作業詳細ID[{3}]の工程情報取得に失敗しました。", "作業詳細マスター", 工程ID, 作業ID, 作業詳細ID));
                }

                // 取得結果を確認
                if (作業詳細マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    作業詳細マスターデータ = 作業詳細マスターテーブルアクセサ.getData(0);

                // Rows after the first are not returned.
                return 作業詳細マスターデータ;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
            finally
            {
                // DBを切断する
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
            
        /// <summary>
        /// Same lookup and empty-record rule as GetData, but with no Connect or Disconnect. It runs
        /// on the shared accessor as the caller left it, for use inside a connection the caller
        /// holds.
        /// </summary>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType GetData2(int 工程ID, int 作業ID, int 作業詳細ID)
        {
            // The finally attached to this try is empty, so nothing is released on exit.
            try
            {
                // 作業詳細マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType 作業詳細マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType();

                // 作業詳細マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor 作業詳細マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業詳細マスターテーブルアクセサより、工程情報を取得する
                if (!作業詳細マスターテーブルアクセサ.SelectByKey(工程ID, 作業ID, 作業詳細ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から工程ID[{1}]と作業ID[{2}]と作業詳細ID[{3}]の工程情報取得に失敗しました。", "作業詳細マスター", 工程ID, 作業ID, 作業詳細ID));
                }

                // 取得結果を確認
                if (作業詳細マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    作業詳細マスターデータ = 作業詳細マスターテーブルアクセサ.getData(0);

                // Either the placeholder record or the first row matched by the three keys.
                return 作業詳細マスターデータ;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
            finally
            {
            }
        }


        /// <summary>
        /// 作業詳細マスターデータリストを取得する
        /// </summary>
        /// <param name="工程ID"></param>
        /// <param name="作業ID"></param>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> GetDatasBy(int 工程ID, int 作業ID)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Passes 工程ID and 作業ID to the two-argument SelectByKey and keeps all returned rows,
            // not just the first.
            try
            {
                // 作業詳細マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> 作業詳細マスターデータリスト = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType>();

                // 作業詳細マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor 作業詳細マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業詳細マスターテーブルアクセサより、工程情報を取得する
                if (!作業詳細マスターテーブルアクセサ.SelectByKey(工程ID, 作業ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から工程ID[{1}]の工程情報取得に失敗しました。", "作業詳細マスター", 工程ID));
                }

                // 取得結果を確認
                if (作業詳細マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    作業詳細マスターデータリスト = 作業詳細マスターテーブルアクセサ.getData();
                }

                // An empty list when the pair matched nothing; a select failure has already
                // thrown.
                return 作業詳細マスターデータリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
            finally
            {
                // DBを切断する
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 作業詳細マスターデータリストを取得する
        /// </summary>
        /// <param name="工程ID"></param>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> GetDatasBy(int 工程ID)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // The one-argument overload: only 工程ID goes to SelectByKey, and every returned row is
            // kept.
            try
            {
                // 作業詳細マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> 作業詳細マスターデータリスト = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType>();

                // 作業詳細マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor 作業詳細マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業詳細マスターテーブルアクセサより、工程情報を取得する
                if (!作業詳細マスターテーブルアクセサ.SelectByKey(工程ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から工程ID[{1}]の工程情報取得に失敗しました。", "作業詳細マスター", 工程ID));
                }

                // 取得結果を確認
                if (作業詳細マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    作業詳細マスターデータリスト = 作業詳細マスターテーブルアクセサ.getData();
                }

                // An empty list when no rows came back for 工程ID.
                return 作業詳細マスターデータリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
            finally
            {
                // DBを切断する
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
        /// <summary>
        /// 作業詳細マスターデータリストを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> GetDatas()
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // No key at all: SelectAll, under its own Connect and finally Disconnect.
            try
            {
                // 作業詳細マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType> 作業詳細マスターデータリスト = new List<CommonClassLib.Types.Db.Tables.PostgreSQL.作業詳細マスターTableDataSetType>();

                // 作業詳細マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor 作業詳細マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.作業詳細マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 作業詳細マスターテーブルアクセサより、工程情報を取得する
                if (!作業詳細マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの工程情報取得に失敗しました。", "作業詳細マスター"));
                }

                // 取得結果を確認
                if (作業詳細マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    作業詳細マスターデータリスト = 作業詳細マスターテーブルアクセサ.getData();
                }

                // An empty list for an empty table; otherwise, the list getData() returns.
                return 作業詳細マスターデータリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
            finally
            {
                // DBを切断する
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }
    }
}
