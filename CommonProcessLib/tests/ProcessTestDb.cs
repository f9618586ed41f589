/*
 * Static helpers give the Process tests unique keys, SQL access through their own connection,
 * deferred cleanup of the rows a test creates, and a wrapper that opens and closes the shared
 * Accessor connection. A test queues deletes with Remove during setup, and the test class's
 * Dispose runs RemoveAll to execute and clear them. The cleanup list is static and shared by every
 * class that uses it.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using Npgsql;
using CommonClassLib.Globals;

namespace CommonProcessLib.Tests
{
    /// <summary>
    /// Process クラスのテスト用: 各テストが自分の行を作るための小さな道具(接続先は App.config の InitParam)
    /// </summary>
    internal static class ProcessTestDb
    {
        /// <summary>実行ごとに変わる連番の起点(同じ DB で再実行してもキーが重ならない)</summary>
        private static int _seq = new Random().Next(1, 20000) * 1000;

        /// <summary>テストで使う一意な番号</summary>
        public static int NewId()
        {
            // The start is a random multiple of 1000 between 1,000 and 19,999,000, which makes
            // keys from another run unlikely to collide. Interlocked gives each caller a distinct
            // number.
            return Interlocked.Increment(ref _seq);
        }

        /// <summary>テスト用の一意な文字列キー(10文字以内)</summary>
        public static string NewKey()
        {
            // T plus at most eight digits stays within 10 characters; for example, T19999001 is 9
            // characters.
            return "T" + NewId();
        }

        /// <summary>パラメータ付き SQL を自前の接続で実行し、先頭行先頭列を返す(値は @p0, @p1 …)</summary>
        public static object Sql(string sql, params object[] values)
        {
            // Each call opens a fresh connection, separate from the shared Accessor one, so setup
            // and cleanup work whether or not that one is open.
            var builder = new NpgsqlConnectionStringBuilder
            {
                Host = InitParam.Postgres.IpAddress,
                Port = InitParam.Postgres.Port,
                Username = InitParam.Postgres.UserName,
                Password = InitParam.Postgres.Password,
                Database = InitParam.Postgres.DbName,
            };
            using (var connection = new NpgsqlConnection(builder.ConnectionString))
            {
                connection.Open();
                using (var command = new NpgsqlCommand(sql, connection))
                {
                    for (int i = 0; i < values.Length; i++)
                    {
                        // Names p0, p1 … match @p0 in the SQL. A null value is sent as
                        // DBNull.Value so that it becomes SQL NULL.
                        command.Parameters.AddWithValue("p" + i, values[i] ?? DBNull.Value);
                    }
                    // ExecuteScalar returns the first column of the first row, or null when no row
                    // comes back, as with a DELETE.
                    return command.ExecuteScalar();
                }
            }
        }

        /// <summary>テストが作った行の削除(後片付け)の予約</summary>
        private static readonly List<Tuple<string, object>> _removes = new List<Tuple<string, object>>();

        /// <summary>テスト後に table の column = key の行を消す(他のテストやプログラムのテストに行を残さない)</summary>
        public static void Remove(string table, string column, object key)
        {
            // Table and column go into the SQL text and only the key is a parameter. Nothing runs
            // until RemoveAll is called.
            _removes.Add(Tuple.Create(string.Format("DELETE FROM {0} WHERE {1} = @p0", table, column), key));
        }

        /// <summary>予約した削除を実行する(テストクラスの Dispose から)</summary>
        public static void RemoveAll()
        {
            foreach (var remove in _removes)
            {
                Sql(remove.Item1, remove.Item2);
            }
            // Clearing the list keeps the next test from repeating this test's deletes.
            _removes.Clear();
        }

        /// <summary>共有接続を開いて呼び出し、閉じる(接続を開かないメソッドを呼び出し側として使うため)</summary>
        public static void Connected(Action action)
        {
            Accessor.Db.PostgreSQL.Connect();
            try
            {
                action();
            }
            finally
            {
                // Disconnect sits in finally, so a failed assertion does not leave the shared
                // connection open for the next test.
                Accessor.Db.PostgreSQL.Disconnect();
            }
        }
    }
}
