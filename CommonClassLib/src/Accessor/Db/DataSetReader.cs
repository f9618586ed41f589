/*
 * Reads query results into lists of record type T by matching each result column to a public
 * instance field of T with the same name, ignoring case. The column-to-field map is built once
 * from the reader's column names, then every row becomes a new T whose matched fields are set
 * through ToFieldValue. DbTableAccessor uses Fields to choose insert columns and ReadAll to fill
 * its select results.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Npgsql;
using CommonClassLib.Types.Db;

namespace CommonClassLib.Accessor.Db
{
    /// <summary>
    /// 検索結果の行をレコード型 T の public フィールドへ(列名の大文字小文字を区別せず)詰める
    /// </summary>
    internal static class DataSetReader<T> where T : DataSet, new()
    {
        /// <summary>レコード型の列(public フィールド)</summary>
        internal static readonly FieldInfo[] Fields = typeof(T).GetFields(BindingFlags.Public | BindingFlags.Instance);

        /// <summary>
        /// 全行を読む。レコードに無い列は読み飛ばし、読まなかったフィールドは既定値のまま。
        /// </summary>
        internal static List<T> ReadAll(NpgsqlDataReader reader)
        {
            List<T> datas = new List<T>();
            // 列番号 → フィールド
            FieldInfo[] map = new FieldInfo[reader.FieldCount];
            for (int i = 0; i < reader.FieldCount; i++)
            {
                // The result is null when no field matches, so that column is skipped for every
                // row; "ID" still matches a field named "Id".
                map[i] = Fields.FirstOrDefault(f => string.Equals(f.Name, reader.GetName(i), StringComparison.OrdinalIgnoreCase));
            }
            while (reader.Read())
            {
                T data = new T();
                for (int i = 0; i < map.Length; i++)
                {
                    // Fields with no matching column keep the default they get from new T().
                    if (map[i] != null)
                    {
                        map[i].SetValue(data, ToFieldValue(reader.GetValue(i), map[i].FieldType));
                    }
                }
                datas.Add(data);
            }
            return datas;
        }

        /// <summary>
        /// DB の値をフィールドの型に変える(NULL は null、null を持てない型なら既定値)
        /// </summary>
        private static object ToFieldValue(object value, Type fieldType)
        {
            Type type = Nullable.GetUnderlyingType(fieldType) ?? fieldType;
            if (value is DBNull)
            {
                // A plain value type gets its default (int gives 0), while a Nullable field (int?
                // unwraps to int, so type differs) or a reference type gets null.
                return type == fieldType && type.IsValueType ? Activator.CreateInstance(type) : null;
            }
            if (type.IsInstanceOfType(value))
            {
                return value;
            }
            // This converts, for example, a long into an int field; an unconvertible or
            // overflowing value throws, and Select catches it.
            return Convert.ChangeType(value, type);
        }
    }
}
