/*
 * Base class for per-table accessors that build SQL with positional parameters @p0, @p1 … and run
 * it on a command bound to the connection and transaction of a shared PostgreSQLAccess. Select
 * stores rows read by DataSetReader into _datas, which getData returns until the next Select, so a
 * select call must come before getData. Insert takes its columns from T's public fields and
 * UpdateWhere from the given field/value pairs. Failures do not throw: reads return false and
 * writes return -1.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Npgsql;
using CommonClassLib.Db;
using CommonClassLib.Types.Db;

namespace CommonClassLib.Accessor.Db
{
    /// <summary>
    /// テーブルアクセサの基底クラス。レコード型 T の public フィールドを列として(大文字小文字を区別せず)読み書きする。
    /// 共有接続の上で、開いているトランザクションがあればその中で実行する。
    /// </summary>
    /// <typeparam name="T">レコード型(名前は テーブル名 + "TableDataSetType")</typeparam>
    public abstract class DbTableAccessor<T> where T : DataSet, new()
    {
        #region メンバ変数

        /// <summary>共有接続</summary>
        protected readonly PostgreSQLAccess _db;
        /// <summary>直前の Select の結果</summary>
        protected List<T> _datas = new List<T>();

        #endregion

        #region プロパティ

        /// <summary>テーブル名</summary>
        public static string TableName { get; } = typeof(T).Name.Substring(0, typeof(T).Name.Length - "TableDataSetType".Length);

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="db">共有接続(Accessor.Db.PostgreSQL)</param>
        protected DbTableAccessor(PostgreSQLAccess db)
        {
            // A null db is not rejected here; the NullReferenceException then arises inside Select
            // or Execute, where it is caught as a failure.
            _db = db;
        }

        #endregion

        #region 公開メソッド

        /// <summary>
        /// 全件取得する
        /// </summary>
        /// <returns>false:クエリ失敗(0件は true)</returns>
        public bool SelectAll()
        {
            // TableName drops the 16-character suffix "TableDataSetType" from T's name, so
            // 顧客マスターTableDataSetType gives 顧客マスター.
            return Select("SELECT * FROM " + TableName);
        }

        /// <summary>
        /// 直前の Select の結果を返す(空でも null にはならない)
        /// </summary>
        public List<T> getData()
        {
            // The same list object is returned, so changes made by the caller change _datas until
            // the next Select replaces it.
            return _datas;
        }

        /// <summary>
        /// 直前の Select の結果の index 行目を返す
        /// </summary>
        public T getData(int index)
        {
            // An index past the end throws, which includes any index after a failed or empty
            // Select.
            return _datas[index];
        }

        /// <summary>
        /// 1行登録する。null のフィールドは列に入れない(列の既定値・連番になる)。
        /// </summary>
        /// <returns>登録件数、失敗時は -1</returns>
        public int Insert(T data)
        {
            List<string> columns = new List<string>();
            List<object> values = new List<object>();
            foreach (FieldInfo field in DataSetReader<T>.Fields)
            {
                object value = field.GetValue(data);
                // A value-type field is boxed and never null, so it is always sent (an int left at
                // 0 inserts 0); only null references and empty Nullable fields fall back to the
                // column default.
                if (value != null)
                {
                    columns.Add(field.Name);
                    values.Add(value);
                }
            }
            string sql = string.Format("INSERT INTO {0} ({1}) VALUES ({2})", TableName,
                string.Join(", ", columns), string.Join(", ", columns.Select((c, i) => "@p" + i)));
            return Execute(sql, values.ToArray());
        }

        #endregion

        #region 派生クラス用メソッド

        /// <summary>
        /// 条件付きで取得する。値は順に @p0, @p1 … として渡す。
        /// </summary>
        /// <param name="condition">WHERE 以降(ORDER BY を含んでよい)</param>
        /// <param name="values">パラメータ値</param>
        protected bool SelectWhere(string condition, params object[] values)
        {
            // The condition is appended as given; its placeholders must number the values in the
            // order they are passed.
            return Select("SELECT * FROM " + TableName + " WHERE " + condition, values);
        }

        /// <summary>
        /// 条件に合う行の列を更新する。条件の値が @p0 から、続いて更新値の順に渡る。
        /// </summary>
        /// <param name="values">更新する列名と値</param>
        /// <param name="condition">WHERE 以降</param>
        /// <param name="keys">条件の値</param>
        /// <returns>対象件数、失敗時は -1</returns>
        protected int UpdateWhere(List<FieldValueType> values, string condition, params object[] keys)
        {
            // Key values come first so the condition keeps @p0 onward; with one key, set values
            // become @p1, @p2 and so on.
            List<object> parameters = new List<object>(keys);
            List<string> sets = new List<string>();
            foreach (FieldValueType value in values)
            {
                sets.Add(value.Field + " = @p" + parameters.Count);
                parameters.Add(value.Value);
            }
            return Execute(string.Format("UPDATE {0} SET {1} WHERE {2}", TableName, string.Join(", ", sets), condition), parameters.ToArray());
        }

        /// <summary>
        /// SELECT を実行して結果を _datas に詰める。値は順に @p0, @p1 … として渡す。
        /// </summary>
        /// <returns>false:クエリ失敗</returns>
        protected bool Select(string sql, params object[] values)
        {
            List<T> datas = new List<T>();
            try
            {
                using (NpgsqlCommand command = MakeCommand(sql, values))
                using (NpgsqlDataReader reader = command.ExecuteReader())
                {
                    datas = DataSetReader<T>.ReadAll(reader);
                }
                // _datas is replaced only after the reader finished and was disposed.
                _datas = datas;
                return true;
            }
            catch (Exception)
            {
                // datas is still the empty list here, so a failed Select also clears the previous
                // results.
                _datas = datas;
                return false;
            }
        }

        /// <summary>
        /// 更新系 SQL を実行する。値は順に @p0, @p1 … として渡す。
        /// </summary>
        /// <returns>対象件数、失敗時は -1</returns>
        protected int Execute(string sql, params object[] values)
        {
            try
            {
                using (NpgsqlCommand command = MakeCommand(sql, values))
                {
                    // A count of 0 means no row matched, which callers can tell apart from -1 on
                    // failure.
                    return command.ExecuteNonQuery();
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        #endregion

        #region 内部メソッド

        /// <summary>
        /// 共有接続・トランザクション上のコマンドを作る
        /// </summary>
        private NpgsqlCommand MakeCommand(string sql, object[] values)
        {
            NpgsqlCommand command = new NpgsqlCommand(sql, _db.GetConnection, _db.GetTransaction);
            for (int i = 0; i < values.Length; i++)
            {
                // The name "p" + i matches the "@p" + i placeholder, and a C# null is sent as
                // DBNull.Value so the database receives SQL NULL.
                command.Parameters.AddWithValue("p" + i, values[i] ?? DBNull.Value);
            }
            return command;
        }

        #endregion
    }
}
