/*
 * Reads and inserts 納入方法マスター rows through a 納入方法マスターTableAccessor built on the shared global
 * PostgreSQL accessor. GetData and GetDatas each wrap their query in Connect and a finally
 * Disconnect. _GetDatas and InsertData do neither and leave the connection to the caller. A false
 * from a select is rethrown as an exception, and an empty match yields an empty object or list
 * instead of null. InsertData returns false for null input and throws when Insert reports -1.
 */
using System;
using System.Collections.Generic;

using System.Windows.Forms;


namespace CommonProcessLib.Process
{
    /// <summary>
    /// Holds no state; every method creates a fresh accessor for each call.
    /// </summary>
    public class HowToDelivery
    {
        /// <summary>
        /// Looks up one record by 納入方法ID and returns row 0 of the result, or a newly built empty
        /// record when nothing matched. The ID is put into the exception text when SelectByKey
        /// reports false.
        /// </summary>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType GetData(string 納入方法ID)
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Connect is called before this try, so the finally below disconnects only once
            // Connect has returned.
            try
            {
                // 納入方法マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType 納入方法マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType();

                // 納入方法マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor 納入方法マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 納入方法マスターテーブルアクセサより、納入方法情報を取得する
                if (!納入方法マスターテーブルアクセサ.SelectByKey(納入方法ID))
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}から納入方法ID[{1}]の納入方法情報取得に失敗しました。", "納入方法マスター", 納入方法ID));
                }

                // 取得結果を確認
                if (納入方法マスターテーブルアクセサ.getData().Count > 0)
                    // データが存在する場合は、取得結果を設定
                    納入方法マスターデータ = 納入方法マスターテーブルアクセサ.getData(0);

                // Never null here: it is either the empty placeholder or the first fetched row.
                return 納入方法マスターデータ;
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
        /// 納入方法マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType> GetDatas()
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Fetches all rows with SelectAll; no key is taken.
            try
            {
                // 納入方法マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType> 納入方法マスターデータリスト =
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType>();

                // 納入方法マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor 納入方法マスターテーブルアクセサ =
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 納入方法マスターテーブルアクセサより、納入方法情報を取得する
                if (!納入方法マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの納入方法情報取得に失敗しました。", "納入方法マスター"));
                }

                // 取得結果を確認
                if (納入方法マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    納入方法マスターデータリスト = 納入方法マスターテーブルアクセサ.getData();
                }

                // An empty list stands for an empty table, which is distinct from a select
                // failure, since that throws.
                return 納入方法マスターデータリスト;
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
        /// 納入方法マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType> _GetDatas()
        {
            // Same query as GetDatas but without Connect or Disconnect, so a caller can run it
            // inside a connection it has already opened.
            try
            {
                // 納入方法マスターデータを格納するデータテープルを作成
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType> 納入方法マスターデータリスト =
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType>();

                // 納入方法マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor 納入方法マスターテーブルアクセサ =
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // 納入方法マスターテーブルアクセサより、納入方法情報を取得する
                if (!納入方法マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの納入方法情報取得に失敗しました。", "納入方法マスター"));
                }

                // 取得結果を確認
                if (納入方法マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、表示結果を設定
                    納入方法マスターデータリスト = 納入方法マスターテーブルアクセサ.getData();
                }

                // Same empty-list rule as GetDatas.
                return 納入方法マスターデータリスト;
            }
            catch (Exception except)
            {
                // 上位処理のeventハンドラにthrow
                throw except;
            }
        }
        /// <summary>
        /// 納入方法データを登録する
        /// </summary>
        /// <param name="data"></param>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.納入方法マスターTableDataSetType data)
        {
            // No connection handling here either. A null data argument returns false before any
            // accessor is made.
            try
            {
                // データがNULLの場合は、処理終了
                if (data == null) return false;

                // 納入方法マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor 納入方法マスターテーブルアクセサ = 
                    new CommonClassLib.Accessor.Db.Tables.PostgreSQL.納入方法マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // データベースに追加
                int DB変更有無 = 納入方法マスターテーブルアクセサ.Insert(data);

                //データベースの登録失敗は発生した場合は、エラースロ
                if (DB変更有無 == -1)
                {
                    // Raised only for a -1 from Insert; other counts, 0 included, are returned as
                    // success below.
                    throw new Exception(string.Format("{0}から納入方法の登録に失敗しました。", "納入方法マスター"));
                }

                // The caller gets true whenever data was non-null and Insert did not return -1.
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
