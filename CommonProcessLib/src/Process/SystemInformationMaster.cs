/*
 * Loads the システム情報マスター record through a table accessor on the shared global PostgreSQL accessor,
 * opening the connection before the query and closing it in finally. It selects all rows but hands
 * back only the first, or an empty record when the table has none. A false from SelectAll is
 * raised as an exception.
 */
using System;

using System.Windows.Forms;


namespace CommonProcessLib.Process
{
    /// <summary>
    /// システム情報マスター処理クラス
    /// </summary>
    public class SystemInformationMaster
    {
        /// <summary>
        /// システム情報マスターデータを取得する
        /// </summary>
        /// <returns></returns>
        public static CommonClassLib.Types.Db.Tables.PostgreSQL.システム情報マスターTableDataSetType GetData()
        {
            // DBを接続する
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();

            // Disconnect in the finally runs whether the try returns or rethrows.
            try
            {
                // システム情報マスターデータを格納するデータテープルを作成
                CommonClassLib.Types.Db.Tables.PostgreSQL.システム情報マスターTableDataSetType システム情報マスターデータ = new CommonClassLib.Types.Db.Tables.PostgreSQL.システム情報マスターTableDataSetType();

                // システム情報マスターテーブルアクセサを作成
                CommonClassLib.Accessor.Db.Tables.PostgreSQL.システム情報マスターTableAccessor システム情報マスターテーブルアクセサ = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.システム情報マスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);

                // システム情報マスターテーブルアクセサより、システム情報マスターを取得する
                if (!システム情報マスターテーブルアクセサ.SelectAll())
                {
                    // エラー発生
                    throw new Exception(string.Format("{0}からの工程情報取得に失敗しました。", "システム情報マスター"));
                }

                // 取得結果を確認
                if (システム情報マスターテーブルアクセサ.getData().Count > 0)
                {
                    // データが存在する場合は、取得結果を設定
                    システム情報マスターデータ = システム情報マスターテーブルアクセサ.getData(0);
                }

                // When several rows are present, the rows after index 0 are dropped.
                return システム情報マスターデータ;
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
