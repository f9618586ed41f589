using System;
using CommonClassLib.Db;

namespace CommonClassLib.Globals
{
    /// <summary>
    /// 共有アクセサ
    /// </summary>
    public static class Accessor
    {
        /// <summary>
        /// データベース
        /// </summary>
        public static class Db
        {
            /// <summary>共有の PostgreSQL 接続(テーブルアクセサはこの接続と開いているトランザクションで実行する)</summary>
            public static readonly PostgreSQLAccess PostgreSQL = new PostgreSQLAccess();
        }
    }
}
