/*
 * Inserts one row into the customer rank master through its table accessor on the shared global
 * PostgreSQL accessor, and never connects or disconnects it itself. A null row returns false with
 * no database call. A result of -1 from Insert becomes an exception, and any other result returns
 * true.
 */
using System;

namespace CommonProcessLib.Process
{
    /// <summary>
    /// 顧客ランクテーブルの処理を行うクラス
    /// </summary>
    public class ClientRank
    {
        /// <summary>
        /// 新規データ情報の登録を行います
        /// </summary>
        /// <param name="data">登録するデータ情報</param>
        /// <returns>登録結果</returns>
        public static bool InsertData(CommonClassLib.Types.Db.Tables.PostgreSQL.顧客ランクマスターTableDataSetType data)
        {
            try
            {
                if (data == null)
                {
                    return false;
                }

                CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客ランクマスターTableAccessor clientRankAccessor = new CommonClassLib.Accessor.Db.Tables.PostgreSQL.顧客ランクマスターTableAccessor(CommonClassLib.Globals.Accessor.Db.PostgreSQL);
                int result = clientRankAccessor.Insert(data);
                if (result == -1)
                {
                    throw new Exception(string.Format("{0}から顧客ランク情報の登録に失敗しました。", "顧客ランクマスター"));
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
