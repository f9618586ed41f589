/*
 * Reads and inserts 工程概要マスター rows through a 工程概要マスターTableAccessor bound to the shared global
 * PostgreSQL accessor. GetData (one record by 工程概要ID) and GetDatas (all records) open the
 * connection themselves and release it in finally. _GetDatas and InsertData run without touching
 * the connection, leaving that to the caller. Select failures become exceptions, and no matches
 * give an empty record or list, never null. An Insert result of -1 throws, and a null record makes
 * InsertData return false.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;


namespace CommonProcessLib.Process
{
    /// <summary>
    /// Static helpers only, with no fields; nothing carries over between calls.
    /// </summary>
    public class ProcessOutline
    {
        /// <summary>
        /// Returns the first row found for 工程概要ID, otherwise a freshly constructed empty record. An
        /// unknown ID therefore yields an empty record rather than null or an exception; only a
        /// false from SelectByKey throws.
        /// </summary>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType GetData(string 工程概要ID)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // The finally below runs Disconnect on every exit from this try, including the
            // rethrow.
            try
            {
                // 工程概要マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType 工程概要マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType();

                // 工程概要マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor 工程概要マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 工程概要マスターテーブルアクセサより、工程概要情報を取得する
                if (!工程概要マスターテーブルアクセサ.SelectByKey(工程概要ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から工程概要ID[{1}]の工程概要情報取得に失敗しました。", "工程概要マスター", 工程概要ID));
                }

                // 取得結果を確認
                if (工程概要マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    工程概要マスターデータ = 工程概要マスターテーブルアクセサ.getData(0);

                // Rows beyond index 0 are ignored.
                return 工程概要マスターデータ;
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
        /// 工程概要マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType> GetDatas()
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // SelectAll with no filter; the Connect above pairs with the Disconnect in finally.
            try
            {
                // 工程概要マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType> 工程概要マスターデータリスト = 
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType>();

                // 工程概要マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor 工程概要マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 工程概要マスターテーブルアクセサより、工程情報を取得する
                if (!工程概要マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの工程概要情報取得に失敗しました。", "工程概要マスター"));
                }

                // 取得結果を確認
                if (工程概要マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    工程概要マスターデータリスト = 工程概要マスターテーブルアクセサ.getData();
                }

                // An empty list for an empty table; otherwise, the list from getData().
                return 工程概要マスターデータリスト;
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
        /// 工程概要マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType> _GetDatas()
        {
            // Same steps as GetDatas minus Connect and Disconnect, so it can be called while a
            // caller keeps the shared connection open across several reads.
            try
            {
                // 工程概要マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType> 工程概要マスターデータリスト =
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType>();

                // 工程概要マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor 工程概要マスターテーブルアクセサ =
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 工程概要マスターテーブルアクセサより、工程情報を取得する
                if (!工程概要マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの工程概要情報取得に失敗しました。", "工程概要マスター"));
                }

                // 取得結果を確認
                if (工程概要マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    工程概要マスターデータリスト = 工程概要マスターテーブルアクセサ.getData();
                }

                // Empty when SelectAll returns no rows.
                return 工程概要マスターデータリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
        }
        /// <summary>
        /// 工程概要データを登録する
        /// </summary>
        /// <param name="data"></param>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.工程概要マスターTableDataSetType data)
        {
            // No Connect here. A null record returns false before the accessor is created.
            try
            {
                // データがNULLの場合は、処理終了
                if (data == null) return false;

                // 工程概要マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor 工程概要マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.工程概要マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // データベースに追加
                int DB変更有無 = 工程概要マスターテーブルアクセサ.Insert(data);

                //データベースの登録失敗は発生した場合は、エラースロ
                if (DB変更有無 == -1)
                {
                    // A -1 from Insert is the only value treated as failure.
                    throw new Exception(string.Format("{0}から工程概要情報の登録に失敗しました。", "工程概要マスター"));
                }

                // Any other Insert result, including zero, reaches this true.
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
