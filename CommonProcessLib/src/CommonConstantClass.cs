/*
 * Holds application-wide constants and static helpers for a Japanese Windows Forms business
 * program. The constants cover master category codes, enum codes for tax, rounding and customer
 * kinds, output paths, cultures, and application modes. The helpers cover code page 932 input
 * checks and byte-length truncation, Japanese numeric symbols, rounding by a stored rounding code,
 * and Visual Basic runtime character functions. They also cover Excel phonetic readings, a regex
 * file search, company-name abbreviation, DataGridView double buffering and a two-digit year that
 * shifts at switching months. The public static fields are mutable, so an assignment anywhere
 * changes every later use in the process.
 */
using System;
using System.Text;
using System.Globalization;
using System.Windows.Forms;
using System.Reflection;
using System.IO;
using Npgsql;
using System.Text.RegularExpressions;
using System.Collections;
using System.Drawing;

using CommonClassLib.Globals;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

namespace CommonProcessLib
{
	/// <summary>
	/// Every member is static, so the class carries no instance state and is used through its name.
	/// </summary>
	public class CommonConstantClass
	{
		#region 列挙型プロパティ
		/// <summary>
		/// 通貨フラグ
		/// </summary>
		public enum CurrencyFlag
		{
			/// <summary>円</summary>
			円 = 0,
			/// <summary>ドル</summary>
			ドル = 1,
		}
		#endregion

		#region プロパティ
		/// <summary>税区分(マスターの区分コード)</summary>
		public static int 区分コード_税区分 = 1;

		/// <summary>単位(マスターの区分コード)</summary>
		public static int 区分コード_単位 = 2;

		/// <summary>端数処理(マスターの区分コード)</summary>
		public static int 区分コード_端数処理 = 3;

		/// <summary>課税方法(マスターの区分コード)</summary>
		public static int 区分コード_課税方法 = 4;

		/// <summary>回収種別(マスターの区分コード)</summary>
		public static int 区分コード_回収種別 = 5;

		/// <summary>敬称(マスターの区分コード)</summary>
		public static int 区分コード_敬称 = 15;

		/// <summary>顧客区分</summary>
		public static int 区分コード_顧客区分 = 18;

		/// <summary>
		/// Whether a transaction exists: 0 for none, 1 for some.
		/// </summary>
		public enum 取引区分
		{
			取引無 = 0,
			取引有 = 1,
		}

 		/// <summary>
 		/// Codes for when tax is computed: per line, per slip, or all at once at closing; numbering
 		/// starts at 1.
 		/// </summary>
 		public enum 税区分
		{
			明細ごと = 1,
			伝票ごと = 2,
			締め時一括 = 3,
		} 

		/// <summary>
		/// getFraction switches on exactly these numeric values, so a member added here has no
		/// effect there until a matching case is added.
		/// </summary>
		public enum 端数処理
		{
			四捨五入 = 1,
			切り捨て = 2,
			切り上げ = 3,
		} 

		/// <summary>
		/// Same numbers as 税抜コード, 税込コード and 非課税コード below (1, 2, 3), so either form can be compared
		/// with a stored code.
		/// </summary>
		public enum  課税方法
		{
			税抜 = 1,
			税込 = 2,
			非課税 = 3,
		}

		/// <summary>
		/// 非課税コード取得
		/// </summary>
		public static int 非課税コード = 3;
		/// <summary>
		/// 税込コード取得
		/// </summary>
		public static int 税込コード = 2;
		/// <summary>
		/// 税抜コード取得
		/// </summary>
		public static int 税抜コード = 1;

		/// <summary>空白、初期値を作るためのコード</summary>
		public static string _BlankCode = "-1";

		/// <summary>空白、初期値を作るための名前</summary>
		public static string _BlankName = "(空白)";

		/// <summary>個人納品書コード</summary>
		public static string _PrivateVoucherCode = "1";

		/// <summary>顧客区分</summary>
		public enum 顧客区分
		{
			/// <summary>
			/// Unlike the other enums here, numbering starts at 0.
			/// </summary>
			試作ネット経由 = 0,
			Web経由 = 1,
			その他 = 2,
		}

		/// <summary>納品書一覧ディレクトリへのパス</summary>
		public static string LOCAL_DIRECTORY_SLIP_PATH = @"\OutPutDir\納品書一覧\";

		/// <summary>請求書一覧ディレクトリへのパス</summary>
		public static string LOCAL_DIRECTORY_BILL_PATH = @"\OutPutDir\請求書一覧\";

		/// <summary>切り替え月：開始月</summary>
		public static int switchingMonthStart = 1;

		/// <summary>切り替え月：終了月</summary>
		public static int switchingMonthEnd = 6;

		/// <summary>日本カルチャー</summary>
		public static CultureInfo EnCultureInfo = new CultureInfo("ja-JP");

		/// <summary>米国カルチャー</summary>
		public static CultureInfo DolCultureInfo = new CultureInfo("en-US");

		/// <summary>アプリケーションモード：CM</summary>
		public static string APP_MODE_CM = "CM";

		/// <summary>アプリケーションモード：CE</summary>
		public static string APP_MODE_CE = "CE";

		/// <summary>CMモード時のフォーム色</summary>
		public static Color CM_FORM_COLOR = Color.Pink;

		#endregion

		/// <summary>
		/// Returns true silently when the text survives conversion to code page 932; otherwise it
		/// shows a modal error box naming targetTitle and returns false.
		/// </summary>
		public static bool CheckCode(string targetStr, string targetTitle)
		{
			String sSource;
			sSource = targetStr;
			Boolean bRet = false;

			// Characters the encoding cannot represent are substituted during GetBytes, so
			// decoding gives a different string and the comparison fails; plain ASCII text comes
			// back unchanged and passes.
			byte[] bytData = Encoding.GetEncoding(932).GetBytes(sSource);
			String sDest = Encoding.GetEncoding(932).GetString(bytData);
			if (!sDest.Equals(sSource))
			{
				bRet = false;
			}
			else
			{
				bRet = true;
			}

			if (!bRet)
			{
				string message = targetTitle + "に、登録できない文字列が含まれています。" + Environment.NewLine + "入力した文字列を再確認して下さい。";

				// The dialog caption is the application's product name, with only an OK button.
				MessageBox.Show(
				                    message,
				                    System.Windows.Forms.Application.ProductName,
				                    MessageBoxButtons.OK,
				                    MessageBoxIcon.Error,
				                    MessageBoxDefaultButton.Button1
				);
			}

			return bRet;
		}

		/// <summary>
		/// Formats with the current thread culture before swapping symbols; with ja-JP, -1234.5 and
		/// "#,##0.0" gives "-1,234.5", then "△1，234．5".
		/// </summary>
		public static string ReplaceComma(double data, string format)
		{
			var str = data.ToString(format);
			str = ReplaceComma(str);
			return str;
		}

		/// <summary>
		/// Replaces every ASCII comma, period and hyphen, not only separators and the sign, with a
		/// full-width comma, a full-width period and △. For example, "2024-01" becomes "2024△01".
		/// </summary>
		public static string ReplaceComma(string data)
		{
			var str = data;
			str = str.Replace(",", "，");
			str = str.Replace(".", "．");
			str = str.Replace("-", "△");
			return str;
		}

		/// <summary>
		/// 端数処理を行う数値を返します
		/// </summary>
		/// <param name="data">値</param>
		/// <param name="Fraction">端数処理</param>
		/// <returns></returns>
		public static int getFraction(double data, int Fraction)
		{
			// Starts at 0, so a Fraction code other than 1, 2 or 3 matches no case and the method
			// returns 0 whatever data is.
			double value = 0;

	        switch (Fraction)
	        {
	            case (int)CommonConstantClass.端数処理.四捨五入:
					// AwayFromZero rounds halves outward: 2.5 gives 3 and -2.5 gives -3, where the
					// default to-even rounding would give 2 and -2.
					value = Math.Round(data, MidpointRounding.AwayFromZero);
	                break;
	            case (int)CommonConstantClass.端数処理.切り捨て:
	                // Floor moves toward negative infinity: 2.7 gives 2, but -2.3 gives -3.
	                value = Math.Floor(data);
	                break;
	            case (int)CommonConstantClass.端数処理.切り上げ:
	                // Ceiling moves toward positive infinity: 2.1 gives 3, but -2.7 gives -2.
	                value = Math.Ceiling(data);
	                break;
	        }
	        // Each branch already yields a whole number, so the cast only changes the type.
	        return (int)value;
		}

		/// <summary>
		/// -ChrW (数値型(Integer)  - UTF-16)
		/// 指定したUTF-16のコードポイントに対応する文字を返します 
		/// </summary>
		/// <param name="code">数値</param>
		/// <returns>文字</returns>
		public static char getChrW(int code)
		{
			//"Chr" "ChrW" メソッドは指定された文字コードコードに
			//したがって、Unicode 文字を返す機能を提供する。
			return Microsoft.VisualBasic.Strings.ChrW(code);
		}

		/// <summary>
		/// -AscW (Unicode)
		/// 文字コードを返します 
		/// </summary>
		/// <param name="code">文字</param>
		/// <returns>数値</returns>
		public static int getASSCIICode(char code)
		{
			// Gives the UTF-16 code unit of the character, for example 65 for 'A'.
			return Microsoft.VisualBasic.Strings.AscW(code);
		}

		/// <summary>
		/// -StrConv "全角文字を半角文字にする"
		/// ※ひらがなは半角にできない
		/// </summary>
		/// <param name="text">文字列</param>
		/// <returns>変換文字</returns>
		public static string getNarrowString(string text)
		{
			//パラメーター:
			//text:文字列。
			//変換を切り替える値。
			//vbNarrow 
			//指定した文字列の全幅文字が (通常は、アジア言語の2バイト文字) を半角文字 (1 バイトの文字) に変換するためにします。 
			//この値は、FullWidth と GetPhoneticInfo を除外している場合は、適用されます。
			return Microsoft.VisualBasic.Strings.StrConv(text, Microsoft.VisualBasic.VbStrConv.Narrow | Microsoft.VisualBasic.VbStrConv.Katakana, 1041);
		}

		/// <summary>
		/// -GetPhonetic 文字列を返します
		/// 文字列の読み仮名を取得
		/// </summary>
		/// <param name="text">文字列</param>
		/// <returns>変換した文字列</returns>
		public static string getPhonetic(string text)
		{
			// Each call creates a new Excel Application object through COM interop, so Excel must
			// be installed, and the reading is whatever Excel's phonetic conversion produces.
			Excel.Application excel = new Excel.Application();
			return excel.GetPhonetic(text);
		}

		/// <summary>
		/// -GREP
		/// </summary>
		/// <param name="dirPath"></param>
		/// <param name="pattern"></param>
		/// <param name="fileWildcards"></param>
		/// <param name="ignoreCase"></param>
		/// <returns></returns>
		public static string[] Grep(string dirPath, string pattern, string fileWildcards, bool ignoreCase)
		{
			// Collects the full paths of matching files and converts them to string[] at the end.
			ArrayList fileList = new ArrayList();

			//正規表現オブジェクトの作成
			RegexOptions opt = RegexOptions.None;
			// Without ignoreCase the match is case-sensitive; an invalid pattern makes the Regex
			// constructor throw before any file is opened.
			if (ignoreCase == true)
				opt |= RegexOptions.IgnoreCase;
			Regex reg = new Regex(pattern, opt);

			//文字検索対象ファイルの一覧表示
			DirectoryInfo di = new DirectoryInfo(dirPath);
			// GetFiles with only a search pattern lists the top directory alone, so subdirectories
			// are not searched; a missing directory throws.
			FileInfo[] files = di.GetFiles(fileWildcards);
			foreach (FileInfo f in files)
			{
				//文字列検索、検索文字列が含まれているか調査
				if (ContainTextInFile(f.FullName, reg) == true)
					fileList.Add(f.FullName);
			}

			// An empty array when no file matches.
			return (string[])fileList.ToArray(typeof(string));
		}

		/// <summary>
		/// 文字列を検索
		/// </summary>
		/// <param name="filePath"></param>
		/// <param name="reg"></param>
		/// <returns></returns>
		private static bool ContainTextInFile(string filePath, Regex reg)
		{
			// The finally block closes the reader even when reading throws, while the exception
			// still propagates out of Grep.
			StreamReader sr = null;
			string contents = "";
			try
			{
				//テキストファイルをStreamReaderで開く
				sr = new StreamReader(filePath, System.Text.Encoding.Default, true);
				// The whole file is loaded into memory, decoded with Encoding.Default unless a
				// byte order mark selects another encoding.
				contents = sr.ReadToEnd();
			}
			finally
			{
				//閉じる
				if (sr != null) sr.Close();
			}

			//指定した文字列が含まれているか検査
			return reg.IsMatch(contents);
		}

		/// <summary>
		/// 略称を会社名に変換する
		/// </summary>
		/// <param name="Company">会社名称</param>
		/// <returns>会社名称(略称ではないもの)</returns>
		public static string changeCompanyAcronym(string Company)
		{
			// Expands the single enclosed characters ㈱ and ㈲ into full words; changeAbbreviation
			// does the reverse, so "㈱ABC" and "株式会社ABC" convert into each other.
			string str = Company;
			str = str.Replace("㈱", "株式会社");
			str = str.Replace("㈲", "有限会社");
			return str;
		}

		/// <summary>
		/// 会社名を略称に変換する
		/// </summary>
		/// <param name="Company">会社名称</param>
		/// <returns>会社名称(略称)</returns>
		public static string changeAbbreviation(string Company)
		{
			string str = Company;
			str = str.Replace("株式会社", "㈱");
			str = str.Replace("有限会社", "㈲");
			return str;
		}

		/// <summary>
		/// デザイン(ダブルバッファリング)
		/// </summary>
		/// <param name="dgv"></param>
		public static void setPrettyDataGridView(System.Windows.Forms.DataGridView dgv)
		{
			// DoubleBuffered is a protected member of Control, so it is reached by reflection with
			// NonPublic | Instance flags and switched on for the given grid to cut repaint
			// flicker.
			System.Type dgvType = typeof(DataGridView);
			PropertyInfo pi = dgvType.GetProperty("DoubleBuffered",
					System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
			pi.SetValue(dgv, true, null);
		}

		/// <summary>
		/// 指定した日から何年かを返す
		/// </summary>
		/// <param name="targetDate">対象日</param>
		/// <returns></returns>
		public static int getTargetDateYear(DateTime targetDate)
		{
			int year = 0;
			int switchingMonth = 0;

			// 現在の年(年が指定日、切り替わり月前後かによって1年引く)
			year = int.Parse(targetDate.ToString("%y"));
			// year already holds the year modulo 100, since "%y" is the lone custom specifier:
			// 2024 gives 24 and 2005 gives 5.
			switchingMonth = targetDate.Month;

			// Months from switchingMonthStart up to but excluding switchingMonthEnd (1 to 5 with
			// the defaults) count toward the previous year: 2024-03-15 gives 23 and 2024-06-01
			// gives 24.
			if ((switchingMonth < CommonConstantClass.switchingMonthStart
				|| switchingMonth >= CommonConstantClass.switchingMonthEnd) == false)
			{
				year--;
			}

			return year;
		}

		/// <summary>
		/// 現在の年かを返す
		/// </summary>
		/// <returns></returns>
		public static int getNowYear()
		{
			// Applies the same rule as getTargetDateYear to DateTime.Now.
			int year = 0;
			int switchingMonth = 0;

			// 現在の年(年が指定日、切り替わり月前後かによって1年引く)
			year = int.Parse(DateTime.Now.ToString("%y"));
			switchingMonth = DateTime.Now.Month;

			if ((switchingMonth < CommonConstantClass.switchingMonthStart
				|| switchingMonth >= CommonConstantClass.switchingMonthEnd) == false)
			{
				year--;
			}

			return year;
		}

		/// <summary>
		/// UTF-16文字列を切取る(制限文字数をByte単位で授ける)
		/// 
		/// </summary>
		/// <param name="value">対象文字列</param>
		/// <param name="length">限定文字数(Byte)</param>
		/// <returns></returns>
		public static string LeftB(string value, int length)
		{
			//根拠
			//http://oshiete.goo.ne.jp/qa/2965935.html
			//指定したバイト数分文字列を切り取るっちゅー事やね

			byte[] bytes;
			// Shift-Jisに変換するエンコーディングを作成
			Encoding enc = System.Text.Encoding.GetEncoding("Shift_JIS");
			// 文字列をShift-Jis文字体系のbyte型配列に格納
			bytes = enc.GetBytes(value.PadRight(length));
			// 0～指定した文字数分切り取り
			string result = enc.GetString(bytes, 0, length);
			// 2バイト文字の途中で切れた分(置き換え文字)は、バイト数に収まるまで一文字ずつ削る
			while (enc.GetByteCount(result) > length) result = result.Substring(0, result.Length - 1);
			// PadRight counts characters, but each character takes at least one byte, so the
			// Shift_JIS array is always at least length bytes and GetString stays within it. Short
			// input returns space-padded: "AB" with 4 gives "AB  ", and "ABCDE" with 3 gives
			// "ABC". The loop then drops trailing characters while the result still re-encodes to
			// more than length bytes.
			return result;
		}
	}
}
