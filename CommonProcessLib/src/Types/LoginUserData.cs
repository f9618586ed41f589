/*
 * Gives static access to the logged-in user's ID and name, read from the shared StaffData on every
 * call.
 */
namespace CommonProcessLib.Types
{
	/// <summary>
	/// ログインユーザーのデータを保管するクラス
	/// </summary>
	public static class LoginUserData
	{
		public static int getID()
		{
			return StaffData.Get社員().社員ID;
		}

		public static string getname()
		{
			return StaffData.Get社員().氏名;
		}

		/// <summary>
		/// 社員データ
		/// </summary>
		public static StaffData StaffData = new StaffData();
	}
}
