/*
 * Runs read-only queries over a connection of its own, opened with the settings that
 * PostgreSQLAccess.MakeConnectionString builds from InitParam, so its commands never join the
 * shared transaction. Each public query passes a SQL string and its values to SelectRows or
 * SelectList. SelectRows returns the rows of a filled DataTable, and SelectList hands a data
 * reader to DataSetReader<T>.ReadAll. Both go through MakeCommand, which binds the values in order
 * as @p0, @p1 and so on. Connect must be called before any query, and Disconnect releases the
 * connection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Npgsql;
using CommonClassLib.Accessor.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonClassLib.Db
{
    /// <summary>
    /// 共有接続とは別の、自前の接続で検索するクラス(接続先は InitParam)
    /// </summary>
    public class DBAccess
    {
        #region メンバ変数

        /// <summary>接続</summary>
        private NpgsqlConnection _connection = null;

        #endregion

        #region 接続

        /// <summary>
        /// 接続する
        /// </summary>
        public void Connect()
        {
            // Open throws if the server cannot be reached or the settings are rejected, and
            // _connection is assigned only after it succeeds.
            NpgsqlConnection connection = new NpgsqlConnection(PostgreSQLAccess.MakeConnectionString());
            connection.Open();
            _connection = connection;
        }

        /// <summary>
        /// 切断する
        /// </summary>
        public void Disconnect()
        {
            // Does nothing when not connected, so it may be called more than once.
            if (_connection != null)
            {
                _connection.Dispose();
                _connection = null;
            }
        }

        #endregion

        #region 検索

        /// <summary>
        /// 顧客の担当者を氏名昇順で取得する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        public List<顧客担当者マスターTableDataSetType> Select顧客担当者マスターFor氏名昇順(int 顧客ID)
        {
            // Sorting by 担当者id after 氏名 keeps people with the same name in a fixed order.
            return SelectList<顧客担当者マスターTableDataSetType>("SELECT * FROM 顧客担当者マスター WHERE 顧客id = @p0 ORDER BY 氏名, 担当者id", 顧客ID);
        }

        /// <summary>
        /// 全担当者を氏名昇順で取得する
        /// </summary>
        public List<顧客担当者マスターTableDataSetType> Select顧客担当者マスターFor氏名昇順()
        {
            return SelectList<顧客担当者マスターTableDataSetType>("SELECT * FROM 顧客担当者マスター ORDER BY 氏名, 担当者id");
        }

        /// <summary>
        /// 伝票番号の売上管理テーブルを取得する
        /// </summary>
        public DataRowCollection Select売上管理テーブルFor伝票番号(int 伝票番号)
        {
            return SelectRows("SELECT * FROM 売上管理テーブル WHERE 伝票番号 = @p0", 伝票番号);
        }

        /// <summary>
        /// 伝票番号の売上マスターを取得する
        /// </summary>
        public DataRowCollection Select売上マスターFor伝票番号(int 伝票番号)
        {
            return SelectRows("SELECT * FROM 売上マスター WHERE 伝票番号 = @p0", 伝票番号);
        }

        /// <summary>
        /// 伝票番号の売上明細テーブルを詳細番号順に取得する
        /// </summary>
        public DataRowCollection Select売上明細テーブルFor伝票番号(int 伝票番号)
        {
            return SelectRows("SELECT * FROM 売上明細テーブル WHERE 伝票番号 = @p0 ORDER BY 詳細番号", 伝票番号);
        }

        /// <summary>
        /// 売上詳細idの売上詳細マスターを取得する
        /// </summary>
        public DataRowCollection Selec売上詳細マスターFor売上詳細id(int 売上詳細id)
        {
            return SelectRows("SELECT * FROM 売上詳細マスター WHERE 売上詳細id = @p0", 売上詳細id);
        }

        /// <summary>
        /// 区分idの区分マスターを区分コード順に取得する
        /// </summary>
        public DataRowCollection Select区分マスターFor区分id(int 区分id)
        {
            return SelectRows("SELECT * FROM 区分マスター WHERE 区分id = @p0 ORDER BY 区分コード", 区分id);
        }

        /// <summary>
        /// 顧客マスターを全件取得する
        /// </summary>
        public DataRowCollection Select顧客マスター()
        {
            return SelectRows("SELECT * FROM 顧客マスター ORDER BY 顧客id");
        }

        #endregion

        #region 検索(売上伝票)

        /// <summary>
        /// 指示書noの業務マスター(見積と売上連絡用メモ)を取得する
        /// </summary>
        public DataRowCollection Select業務マスターFor指示書no(string 指示書no)
        {
            // Several rows may share one 指示書no; they come back in 業務id order.
            return SelectRows("SELECT * FROM 業務マスター WHERE 指示書no = @p0 ORDER BY 業務id", 指示書no);
        }

        /// <summary>
        /// 売上項目マスターを売上項目id順に取得する
        /// </summary>
        public DataRowCollection Select売上項目マスター()
        {
            return SelectRows("SELECT * FROM 売上項目マスター ORDER BY 売上項目id");
        }

        /// <summary>
        /// 顧客の請求先を、請求先となる顧客の会社名とともに請求先no順に取得する
        /// </summary>
        public DataRowCollection Select請求先マスターFor顧客id(int 顧客id)
        {
            // The join is on 請求先顧客id, so 会社名 is the billing customer's name, and a billing row
            // whose 請求先顧客id matches no customer is left out.
            return SelectRows("SELECT b.請求先no, b.顧客id, b.請求先顧客id, c.会社名 FROM 請求先マスター b JOIN 顧客マスター c ON c.顧客id = b.請求先顧客id WHERE b.顧客id = @p0 ORDER BY b.請求先no", 顧客id);
        }

        /// <summary>
        /// 請求先noの請求先と、請求先となる顧客の顧客マスターを取得する
        /// </summary>
        public DataRowCollection Select請求先マスターFor請求先no(int 請求先no)
        {
            return SelectRows("SELECT b.請求先no, b.顧客id, b.請求先顧客id, c.得意先コード, c.会社名, c.締日1, c.締日2, c.請求回収月, c.請求回収日, c.端数 FROM 請求先マスター b JOIN 顧客マスター c ON c.顧客id = b.請求先顧客id WHERE b.請求先no = @p0", 請求先no);
        }

        /// <summary>
        /// 日付に適用される消費税率(適用開始日がその日以前で最も新しい行)を取得する
        /// </summary>
        public DataRowCollection Select消費税テーブルFor日付(DateTime 日付)
        {
            // .Date drops the time of day, so a rate whose 適用開始日 falls on the given day still
            // applies. DESC with LIMIT 1 keeps only the newest qualifying rate, and the collection
            // is empty when no rate has started yet.
            return SelectRows("SELECT * FROM 消費税テーブル WHERE 適用開始日 <= @p0 ORDER BY 適用開始日 DESC LIMIT 1", 日付.Date);
        }

        #endregion

        #region 内部メソッド

        /// <summary>
        /// この接続のコマンドを作る。値は順に @p0, @p1 … として渡す。
        /// </summary>
        private NpgsqlCommand MakeCommand(string sql, object[] values)
        {
            // The command uses _connection with no transaction set, so it fails if Connect has not
            // been called.
            NpgsqlCommand command = new NpgsqlCommand(sql, _connection);
            for (int i = 0; i < values.Length; i++)
            {
                // Names follow the array index: values {5, "x"} become p0 = 5 and p1 = "x",
                // matching @p0 and @p1 in the SQL.
                command.Parameters.AddWithValue("p" + i, values[i]);
            }
            return command;
        }

        /// <summary>
        /// 検索結果を DataTable の行で返す
        /// </summary>
        private DataRowCollection SelectRows(string sql, params object[] values)
        {
            DataTable table = new DataTable();
            using (NpgsqlCommand command = MakeCommand(sql, values))
            using (NpgsqlDataAdapter adapter = new NpgsqlDataAdapter(command))
            {
                // The connection is already open, so Fill leaves it open. The rows are held in the
                // table and stay readable after the command and adapter are disposed, and a query
                // with no match gives an empty collection.
                adapter.Fill(table);
            }
            return table.Rows;
        }

        /// <summary>
        /// 検索結果をレコードのリストで返す
        /// </summary>
        private List<T> SelectList<T>(string sql, params object[] values) where T : CommonClassLib.Types.Db.DataSet, new()
        {
            using (NpgsqlCommand command = MakeCommand(sql, values))
            using (NpgsqlDataReader reader = command.ExecuteReader())
            {
                // ReadAll consumes the reader inside the using block, so the list is complete
                // before the reader is closed and the connection is free for the next command.
                return DataSetReader<T>.ReadAll(reader);
            }
        }

        #endregion
    }
}
