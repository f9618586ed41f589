/*
 * Pairs a code string with the value shown for it in a grid row; both public fields start as null
 * and the constructor sets them exactly as passed.
 */
using System.Windows.Forms;

using CommonClassLib;

using CommonClassLib.Types.Db.Tables.PostgreSQL;

namespace CommonProcessLib.Control.Data
{
	/// <summary>
	/// グリッド表示用のコードと値
	/// </summary>
    public class DataGridViewData
    {
        public string code = null;
        public string value = null;

		/// <summary>
		/// ｲﾝｽﾀﾝｽを初期化します
		/// </summary>
        public DataGridViewData(string code, string value)
		{
            this.code = code;
            this.value = value;
		}
    }
}
