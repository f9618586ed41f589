using System;

namespace CommonClassLib.Types.Db
{
    /// <summary>
    /// テーブルレコードの基底クラス。列は派生クラスの public フィールドとして持つ
    /// (CustomComboBox.Create が IdField/NameField を GetField で読むため)。
    /// </summary>
    public class DataSet
    {
    }
}
