/*
 * Exposes appSettings values from the running program's configuration, reading
 * ConfigurationManager.AppSettings on every property access with no caching; a missing key gives
 * null for the string properties.
 */
using System;
using System.Configuration;

namespace CommonClassLib.Globals
{
    /// <summary>
    /// 起動パラメータ。実行中プログラムの設定ファイル(App.config の appSettings)から読む。
    /// </summary>
    public static class InitParam
    {
        #region プロパティ

        /// <summary>バージョン(キー "Version")</summary>
        public static string VERSION
        {
            get { return ConfigurationManager.AppSettings["Version"]; }
        }

        /// <summary>
        /// 動作モード
        /// </summary>
        public static class Mode
        {
            /// <summary>アプリケーションモード "CE" / "CM"(キー "AppMode")</summary>
            public static string AppMode
            {
                // Returns the setting as written; nothing here checks it against the two
                // documented values.
                get { return ConfigurationManager.AppSettings["AppMode"]; }
            }
        }

        /// <summary>
        /// PostgreSQL 接続設定(キー "Postgres.～")
        /// </summary>
        public static class Postgres
        {
            /// <summary>IPアドレス</summary>
            public static string IpAddress
            {
                get { return ConfigurationManager.AppSettings["Postgres.IpAddress"]; }
            }

            /// <summary>ポート番号</summary>
            public static int Port
            {
                // int.Parse throws when the key is missing (null) or the text is not an integer;
                // for example "5432" gives 5432.
                get { return int.Parse(ConfigurationManager.AppSettings["Postgres.Port"]); }
            }

            /// <summary>ユーザー名</summary>
            public static string UserName
            {
                get { return ConfigurationManager.AppSettings["Postgres.UserName"]; }
            }

            /// <summary>パスワード</summary>
            public static string Password
            {
                // Read as plain text from the configuration file, as are the other connection
                // settings.
                get { return ConfigurationManager.AppSettings["Postgres.Password"]; }
            }

            /// <summary>データベース名</summary>
            public static string DbName
            {
                get { return ConfigurationManager.AppSettings["Postgres.DbName"]; }
            }
        }

        #endregion
    }
}
