/*
 * Holds one Npgsql connection and at most one transaction on it, and Accessor.Db keeps a single
 * shared instance of this class. PostgreSQLTransaction carries no state of its own. It forwards
 * Begin, Commit and Rollback to the owner's internal methods, which read and clear the one
 * _transaction field. The expected order is Connect, Transaction().Begin, Commit or Rollback, then
 * Disconnect, which rolls back anything left open.
 */
using Npgsql;
using CommonClassLib.Globals;

namespace CommonClassLib.Db
{
    /// <summary>
    /// PostgreSQL の接続一本とその上のトランザクション一つを持つクラス
    /// </summary>
    public class PostgreSQLAccess
    {
        #region メンバ変数

        /// <summary>接続</summary>
        private NpgsqlConnection _connection = null;
        /// <summary>開いているトランザクション(無ければ null)</summary>
        private NpgsqlTransaction _transaction = null;

        #endregion

        #region プロパティ

        /// <summary>接続(未接続なら null)</summary>
        public NpgsqlConnection GetConnection
        {
            get { return _connection; }
        }

        /// <summary>開いているトランザクション(無ければ null)</summary>
        public NpgsqlTransaction GetTransaction
        {
            get { return _transaction; }
        }

        #endregion

        #region メソッド

        /// <summary>
        /// InitParam の設定から接続文字列を作る
        /// </summary>
        internal static string MakeConnectionString()
        {
            // Shared with DBAccess so both kinds of connection use the same settings; reading Port
            // throws if its setting is missing or not a whole number.
            return new NpgsqlConnectionStringBuilder
            {
                Host = InitParam.Postgres.IpAddress,
                Port = InitParam.Postgres.Port,
                Username = InitParam.Postgres.UserName,
                Password = InitParam.Postgres.Password,
                Database = InitParam.Postgres.DbName,
            }.ConnectionString;
        }

        /// <summary>
        /// 接続する
        /// </summary>
        public void Connect()
        {
            NpgsqlConnection connection = new NpgsqlConnection(MakeConnectionString());
            connection.Open();
            _connection = connection;
        }

        /// <summary>
        /// 切断する。確定していないトランザクションはロールバックする。
        /// </summary>
        public void Disconnect()
        {
            // Rolling back first means a transaction left open is ended before its connection is
            // disposed.
            EndTransaction(false);
            if (_connection != null)
            {
                _connection.Dispose();
                _connection = null;
            }
        }

        /// <summary>
        /// この接続のトランザクション操作を返す
        /// </summary>
        public PostgreSQLTransaction Transaction()
        {
            // A new wrapper is made on each call, but all wrappers act on this object's one
            // transaction field.
            return new PostgreSQLTransaction(this);
        }

        /// <summary>
        /// トランザクションを開始する
        /// </summary>
        internal void BeginTransaction()
        {
            // Requires Connect first, since _connection is null until then.
            _transaction = _connection.BeginTransaction();
        }

        /// <summary>
        /// トランザクションを確定(commit = true)またはロールバックする。無ければ何もしない。
        /// </summary>
        internal void EndTransaction(bool commit)
        {
            NpgsqlTransaction transaction = _transaction;
            if (transaction == null)
            {
                return;
            }
            // The field is cleared before Commit or Rollback runs. If either throws, later calls,
            // including Disconnect, find no transaction and do not act on it again.
            _transaction = null;
            if (commit)
            {
                transaction.Commit();
            }
            else
            {
                transaction.Rollback();
            }
        }

        #endregion
    }

    /// <summary>
    /// 接続に一つのトランザクションの操作
    /// </summary>
    public class PostgreSQLTransaction
    {
        /// <summary>対象の接続</summary>
        private readonly PostgreSQLAccess _owner;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        internal PostgreSQLTransaction(PostgreSQLAccess owner)
        {
            _owner = owner;
        }

        /// <summary>トランザクションを開始する</summary>
        public void Begin()
        {
            _owner.BeginTransaction();
        }

        /// <summary>トランザクションを確定する</summary>
        public void Commit()
        {
            // Does nothing when no transaction has been begun.
            _owner.EndTransaction(true);
        }

        /// <summary>トランザクションをロールバックする(開始されていなければ何もしない)</summary>
        public void Rollback()
        {
            _owner.EndTransaction(false);
        }
    }
}
