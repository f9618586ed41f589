using System;

namespace CommonClassLib.Types.Db
{
    /// <summary>
    /// 列一つとその値(UpdateByKey で更新する列)
    /// </summary>
    public class FieldValueType
    {
        /// <summary>列名</summary>
        public string Field;
        /// <summary>値(null は NULL)</summary>
        public object Value;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="field">列名</param>
        /// <param name="value">値</param>
        public FieldValueType(string field, object value)
        {
            Field = field;
            Value = value;
        }
    }
}
