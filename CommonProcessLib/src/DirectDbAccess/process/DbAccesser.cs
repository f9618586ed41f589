/*
 * Runs raw SQL text against PostgreSQL through Npgsql in two ways. SelectData2, SelectData, Select
 * and UpdateData each build a private connection from settings the constructor copies from the
 * global startup parameters, open it, and close it in finally; UpdateData also wraps the statement
 * in a serializable transaction. UpdateData2 and SelectDataForTransaction borrow the shared
 * connection (and, for the latter, the shared transaction) from the global PostgreSQL accessor, so
 * the caller must have opened it first. Results come back as a flat list, a list of row lists, or
 * a DataTable.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data.SqlTypes;
using System.Data;

using CommonClassLib;

using CommonClassLib.Types;
using CommonClassLib.Types.Db.Tables;
using CommonClassLib.Types.Db.Tables.PostgreSQL;

using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

using Npgsql;

namespace CommonProcessLib.DirectDbAccess.process
{
    public class DbAccesser
    {
        /// <summary>
        /// Connection settings copied once by the constructor and read into the connection string
        /// by every method that opens its own connection.
        /// </summary>
        private string ipAddress;
        private string port;
        private string userId;
        private string passWord;
        private string db;
        private string encoding;

        /// <summary>
        /// Returns every column value of every row in one flat list, row after row: 2 rows of 3
        /// columns give 6 items, with the second row starting at index 3, so callers must know the
        /// column count to split it.
        /// </summary>
        public  List<object>   SelectData2(string sql)
        {
            List<object> dataList = new List<object>();

            //引数必須
            NpgsqlConnection openCon = new NpgsqlConnection("Server=" + this.ipAddress
                    + "; Port=" + this.port
                    + ";User Id=" + this.userId
                    + ";Password=" + this.passWord
                    + ";Database=" + this.db
                    + ";Encoding=" + this.encoding);

            // The open happens before the try block, so a failed open propagates without running
            // the finally.
            openCon.Open();
            NpgsqlCommand cmd = new NpgsqlCommand(sql, openCon);

            try
            {
                NpgsqlDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                   for (int i = 0; i < reader.FieldCount; i++)
                   {
                        dataList.Add(reader[i]);
                   }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                // Runs on success and on error; closing the connection also ends the reader opened
                // above.
                openCon.Close();
                openCon = null;
            }
            return dataList;
        }

        /// <summary>
        /// Runs the statement on the shared global connection with no transaction of its own;
        /// nothing here opens or closes that connection, so it must already be open, and any rows
        /// returned are read and discarded.
        /// </summary>
        public void UpdateData2(string sql)
        {
            NpgsqlConnection conn = CommonClassLib.Globals.Accessor.Db.PostgreSQL.GetConnection;

            NpgsqlCommand cmd = new NpgsqlCommand(sql, conn);

            NpgsqlDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
            }
            // The reader is closed so the shared connection can take its next command, since
            // Npgsql allows only one open reader per connection.
            reader.Close();
        }// End of Sub UpdateData2

        /// <summary>
        /// Returns one inner list per row, holding that row's values in column order: 2 rows of 3
        /// columns give 2 lists of 3 items, and no rows give an empty outer list.
        /// </summary>
        public List<List<object>> SelectData(string sql)
        {
            List<List<object>> dataList = new List<List<object>>();

            NpgsqlConnection openCon = new NpgsqlConnection("Server=" + this.ipAddress
                    + "; Port=" + this.port
                    + ";User Id=" + this.userId
                    + ";Password=" + this.passWord
                    + ";Database=" + this.db
                    + ";Encoding=" + this.encoding);

            openCon.Open();
            NpgsqlCommand cmd = new NpgsqlCommand(sql, openCon);

            try
            {
                NpgsqlDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    List<object> list = new List<object>();
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        list.Add(reader[i]);
                    }
                    dataList.Add(list);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                openCon.Close();
                openCon = null;
            }
            return dataList;
        }

        
        /// <summary>
        /// Loads the whole result, with column names and types, into a new DataTable through a data
        /// adapter on a private connection.
        /// </summary>
        public DataTable Select(string sql)
        {

            NpgsqlConnection openCon = new NpgsqlConnection("Server=" + this.ipAddress
                    + "; Port=" + this.port
                    + ";User Id=" + this.userId
                    + ";Password=" + this.passWord
                    + ";Database=" + this.db
                    + ";Encoding=" + this.encoding);

            openCon.Open();
            NpgsqlCommand cmd = new NpgsqlCommand(sql, openCon);

            try
            {
                NpgsqlDataAdapter npgsqlDataAdapter = new NpgsqlDataAdapter(cmd);
                DataTable dataTable = new DataTable();
                npgsqlDataAdapter.Fill(dataTable);
                // Returning from inside try still runs the finally, so the connection is closed
                // before the caller gets the table.
                return dataTable;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                openCon.Close();
                openCon = null;
            }
        }

       
        /// <summary>
        /// Reads rows on the shared connection inside the shared transaction, so the query sees
        /// changes that transaction has made but not yet committed; the caller owns both and must
        /// have begun them.
        /// </summary>
        public  List<List<object>> SelectDataForTransaction(string sql)
        {
            List<List<object>> dataList = new List<List<object>>();

            NpgsqlConnection conn = CommonClassLib.Globals.Accessor.Db.PostgreSQL.GetConnection;
            NpgsqlTransaction tran = CommonClassLib.Globals.Accessor.Db.PostgreSQL.GetTransaction;

            NpgsqlCommand cmd = new NpgsqlCommand(sql, conn, tran);

            try
            {
                NpgsqlDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    List<object> list = new List<object>();
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        list.Add(reader[i]);
                    }
                    dataList.Add(list);
                }
                // Closing the reader frees the shared connection for the next command in the same
                // transaction.
                reader.Close();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
            }

            return dataList;
        }

      
        /// <summary>
        /// Executes the statement on a private connection inside a serializable transaction and
        /// commits it; failures come out as exceptions, so the result is true whenever the method
        /// returns.
        /// </summary>
        public bool UpdateData(string sql)
        {
            NpgsqlConnection conn =null;
            try
            {
                conn = new NpgsqlConnection("Server=" + this.ipAddress
                   + "; Port=" + this.port
                   + ";User Id=" + this.userId
                   + ";Password=" + this.passWord
                   + ";Database=" + this.db
                   + ";Encoding=" + this.encoding);
                conn.Open();

                //コネクションからトランザクションを作成
                using (NpgsqlTransaction tran = conn.BeginTransaction(IsolationLevel.Serializable))
                {
                    //コネクションからコマンドを作成
                    NpgsqlCommand cmd = new NpgsqlCommand(sql, conn, tran);
                    // ExecuteReader runs the statement even when it yields no rows; the loop below
                    // only drains any rows it does return.
                    NpgsqlDataReader reader = cmd.ExecuteReader();

                    while (reader.Read())
                    {

                    }

                    // The reader must be closed before Commit, because the connection cannot run
                    // the commit while a reader is open; if anything throws before Commit, leaving
                    // the using block disposes the uncommitted transaction, which rolls it back.
                    reader.Close();
                    tran.Commit();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            { 
                // If the constructor throws, conn is still null here.
                if (conn != null) conn.Close();
                conn = null;
            }

            return true;
        }

        /// <summary>
        /// 初期設定から接続情報を取得します
        /// </summary>
        public DbAccesser()
        {

            // Settings are copied at construction, so later changes to the global parameters do
            // not reach an existing instance.
            this.ipAddress = CommonClassLib.Globals.InitParam.Postgres.IpAddress;
            this.port = CommonClassLib.Globals.InitParam.Postgres.Port.ToString();
            this.userId = CommonClassLib.Globals.InitParam.Postgres.UserName;
            this.passWord = CommonClassLib.Globals.InitParam.Postgres.Password;
            this.db = CommonClassLib.Globals.InitParam.Postgres.DbName;
            // The encoding is fixed here rather than taken from the startup parameters.
            this.encoding = "UTF8";

        }
    }
}
