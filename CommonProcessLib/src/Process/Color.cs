/*
 * Reads and inserts 色マスター rows through a 色マスターTableAccessor built on the shared global PostgreSQL
 * accessor. GetData, GetDataBySection and GetDatas each call Connect first and Disconnect in
 * finally, so they stand alone. _GetDataBySection and InsertData open no connection of their own
 * and leave connecting and disconnecting to the caller. When the accessor's select returns false,
 * the readers throw an exception carrying the key. When no rows match, they return an empty object
 * or list rather than null. InsertData throws when Insert returns -1.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;


namespace CommonProcessLib.Process
{
    /// <summary>
    /// Static methods only, with no instance state; each call builds its own table accessor.
    /// </summary>
    public class Color
    {
        /// <summary>
        /// Returns the first row that matches 色ID and 区分コード, or a newly constructed empty
        /// 色マスターTableDataSetType when nothing matches, so an empty result never comes back as null.
        /// A false from SelectByKey becomes an exception naming the 色ID. The connection opened here
        /// is closed in finally on every path out of the try.
        /// </summary>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType GetData(string 色ID, string 区分コード)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            try
            {
                // 色マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType 色マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType();

                // 色マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor 色マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 色マスターテーブルアクセサより、色情報を取得する
                if (!色マスターテーブルアクセサ.SelectByKey(色ID, 区分コード))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から色ID[{1}]の色情報取得に失敗しました。", "色マスター", 色ID));
                }

                // 取得結果を確認
                if (色マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    色マスターデータ = 色マスターテーブルアクセサ.getData(0);

                // Only row 0 is kept, even if the lookup returned several rows.
                return 色マスターデータ;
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
        /// 色マスター情報を区分コードより取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> GetDataBySection(string 区分コード)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Same connect, select and check flow as GetData, but keyed by 区分コード alone, and every
            // returned row is kept.
            try
            {
                // 色情報データを格納するデータテーブルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> 色情報データリスト = 
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType>();

                // 色マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor 色マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 色マスターテーブルアクセサより、色情報を取得する
                if (!色マスターテーブルアクセサ.SelectBySection(区分コード))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から区分コード[{1}]の色情報取得に失敗しました。", "色マスター", 区分コード));
                }

                // 取得結果を確認
                if (色マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    色情報データリスト = 色マスターテーブルアクセサ.getData();

                // This is either the empty list made above or, when rows exist, the list object
                // that getData() hands back.
                return 色情報データリスト;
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
        /// Same query and result handling as GetDataBySection, but with no Connect or Disconnect.
        /// It works on the shared accessor in whatever state the caller left it, which lets a
        /// caller run it between its own Connect and Disconnect.
        /// </summary>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> _GetDataBySection(string 区分コード)
        {
            try
            {
                // 色情報データを格納するデータテーブルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> 色情報データリスト =
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType>();

                // 色マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor 色マスターテーブルアクセサ =
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 色マスターテーブルアクセサより、色情報を取得する
                if (!色マスターテーブルアクセサ.SelectBySection(区分コード))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から区分コード[{1}]の色情報取得に失敗しました。", "色マスター", 区分コード));
                }

                // 取得結果を確認
                if (色マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    色情報データリスト = 色マスターテーブルアクセサ.getData();

                // An empty list means no rows matched; a failed select has already thrown.
                return 色情報データリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
        }
        /// <summary>
        /// 色マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> GetDatas()
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Reads every row through SelectAll under its own connection; no filter is applied.
            try
            {
                // 色マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType> 色マスターデータリスト = 
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType>();

                // 色マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor 色マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 色マスターテーブルアクセサより、色情報を取得する
                if (!色マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの色情報取得に失敗しました。", "色マスター"));
                }

                // 取得結果を確認
                if (色マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    色マスターデータリスト = 色マスターテーブルアクセサ.getData();

                // An empty list when the table has no rows.
                return 色マスターデータリスト;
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
        /// 色マスターデータを登録する
        /// </summary>
        /// <param name="data"></param>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.色マスターTableDataSetType data)
        {
            // Opens no connection itself. A null data argument returns false before any accessor
            // is created.
            try
            {
                // データがNULLの場合は、処理終了
                if (data == null) return false;

                // 色マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor 色マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.色マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // データベースに追加
                int DB変更有無 = 色マスターテーブルアクセサ.Insert(data);

                //データベースの登録失敗は発生した場合は、エラースロ
                if (DB変更有無 == -1)
                {
                    // Only -1 counts as failure; any other return value from Insert, 0 included,
                    // falls through to success.
                    throw new Exception(string.Format("{0}から色情報の登録に失敗しました。", "色マスター"));
                }

                // true means Insert did not return -1; false is returned only for null data.
                return true;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
        }
    }
}
