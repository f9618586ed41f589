namespace CommonProcessLib.Process
{
	using System;
	using System.Collections.Generic;
	using System.Windows.Forms;

	using CommonClassLib.Globals;

	using CommonClassLib.Const.Db.Tables.PostgreSQL;

	using CommonClassLib.Accessor.Db.Tables.PostgreSQL;

	using CommonClassLib.Types.Db.Tables.PostgreSQL;

	/// <summary>
	/// 工程
	/// </summary>
	public class Operation
	{

		/// <summary>
		/// 工程
		/// </summary>
		public struct 工程構造
		{
			/// <summary>
			/// ID
			/// </summary>
			public int ID;
			/// <summary>
			/// 工程
			/// </summary>
			public string 工程;
		}

		/// <summary>
		/// 工程
		/// </summary>
		public enum ID
		{
			/// <summary>
			/// 設計
			/// </summary>
			設計 = 1,
			/// <summary>
			/// 見積
			/// </summary>
			見積 = 2,
			/// <summary>
			/// CAD
			/// </summary>
			CAD = 3,
			/// <summary>
			/// 検査ﾌﾟﾛｸﾞﾗﾑ
			/// </summary>
			検査ﾌﾟﾛｸﾞﾗﾑ = 4,
			/// <summary>
			/// CAM
			/// </summary>
			CAM = 5,
			/// <summary>
			/// 手配
			/// </summary>
			手配 = 6,
			/// <summary>
			/// 材料引当
			/// </summary>
			材料引当 = 7,
			/// <summary>
			/// 材料副資材
			/// </summary>
			材料副資材 = 8,
			/// <summary>
			/// 材料切断
			/// </summary>
			材料切断 = 9,
			/// <summary>
			/// 材料払出し
			/// </summary>
			材料払出し = 10,
			/// <summary>
			/// ﾄﾞｰﾓｸ反転
			/// </summary>
			ﾄﾞｰﾓｸ反転 = 11,
			/// <summary>
			/// 刃具再研磨
			/// </summary>
			刃具再研磨 = 12,
			/// <summary>
			/// 刃具再研磨確認
			/// </summary>
			刃具再研磨確認 = 13,
			/// <summary>
			/// 刃具払出し
			/// </summary>
			刃具払出し = 14,
			/// <summary>
			/// 刃具払出し確認
			/// </summary>
			刃具払出し確認 = 15,
			/// <summary>
			/// ﾏｼﾆﾝｾﾝﾀ
			/// </summary>
			ﾏｼﾆﾝｾﾝﾀ = 16,
			/// <summary>
			/// 旋盤
			/// </summary>
			旋盤 = 17,
			/// <summary>
			/// ﾜｲﾔ
			/// </summary>
			ﾜｲﾔ = 18,
			/// <summary>
			/// 総形
			/// </summary>
			総形 = 19,
			/// <summary>
			/// 仕上旋盤
			/// </summary>
			仕上旋盤 = 20,
			/// <summary>
			/// 外部加工
			/// </summary>
			外部加工 = 21,
			/// <summary>
			/// 横型ﾏｼﾆﾝｸﾞｾﾝﾀ
			/// </summary>
			横型ﾏｼﾆﾝｸﾞｾﾝﾀ = 22,
			/// <summary>
			/// 穴開
			/// </summary>
			穴開 = 23,
			/// <summary>
			/// スポット
			/// </summary>
			スポット = 24,
			/// <summary>
			/// たて型ﾏｼﾆﾝｸﾞｾﾝﾀ
			/// </summary>
			たて型ﾏｼﾆﾝｸﾞｾﾝﾀ = 25,
			/// <summary>
			/// ｽﾗｲｽ
			/// </summary>
			ｽﾗｲｽ = 26,
			/// <summary>
			/// 横ﾌﾗｲｽ盤
			/// </summary>
			横ﾌﾗｲｽ盤 = 27,
			/// <summary>
			/// 5軸加工機
			/// </summary>
			 _５軸加工機 = 28,
			/// <summary>
			/// たて型ﾌﾗｲｽ
			/// </summary>
			たて型ﾌﾗｲｽ = 29,
			/// <summary>
			/// 平面研削
			/// </summary>
			平面研削 = 30,
			/// <summary>
			/// 円筒研削
			/// </summary>
			円筒研削 = 31,
			/// <summary>
			/// ﾈｼﾞ研
			/// </summary>
			ﾈｼﾞ研 = 32,
			/// <summary>
			/// ｺﾝﾌﾟﾚｯｻ
			/// </summary>
			ｺﾝﾌﾟﾚｯｻ = 33,
			/// <summary>
			/// ﾎｰﾆﾝｸﾞ盤
			/// </summary>
			ﾎｰﾆﾝｸﾞ盤 = 34,
			/// <summary>
			/// ﾊﾟｲﾌﾟ・ﾀﾞｸﾄ加工機
			/// </summary>
			ﾊﾟｲﾌﾟ_ﾀﾞｸﾄ加工機 = 35,
			/// <summary>
			/// ﾏｲｸﾛ放電
			/// </summary>
			ﾏｲｸﾛ放電 = 36,
			/// <summary>
			/// NC放電
			/// </summary>
			NC放電 = 37,
			/// <summary>
			/// 細穴機
			/// </summary>
			細穴機 = 38,
			/// <summary>
			/// ﾚｰｻﾞｰ加工機
			/// </summary>
			ﾚｰｻﾞｰ加工機 = 39,
			/// <summary>
			/// 立型焼結機
			/// </summary>
			 立型焼結機 = 40,
			/// <summary>
			/// 汎用刻印
			/// </summary>
			汎用刻印 = 41,
			/// <summary>
			/// ｔｚ刻印機
			/// </summary>
			ｔｚ刻印機 = 42,
			/// <summary>
			/// 深穴加工機
			/// </summary>
			深穴加工機 = 43,
			/// <summary>
			/// 部品組立工程
			/// </summary>
			部品組立工程 = 44,
			/// <summary>
			/// 部品外観検査
			/// </summary>
			部品外観検査 = 45,
			/// <summary>
			/// ﾌﾗｯｼｭ用下穴
			/// </summary>
			ﾌﾗｯｼｭ用下穴 = 46,
			/// <summary>
			/// ﾀｯﾌﾟ立て
			/// </summary>
			ﾀｯﾌﾟ立て = 47,
			/// <summary>
			/// 発光ﾒﾀﾙ加工
			/// </summary>
			発光ﾒﾀﾙ加工 = 48,
			/// <summary>
			/// ﾌﾗｯｼｭ付け
			/// </summary>
			ﾌﾗｯｼｭ付け = 49,
			/// <summary>
			/// ﾌﾗｯｼｭ加工
			/// </summary>
			ﾌﾗｯｼｭ加工 = 50,
			/// <summary>
			/// ﾍﾞﾝﾁ作業
			/// </summary>
			ﾍﾞﾝﾁ作業 = 51,
			/// <summary>
			/// 製品洗浄
			/// </summary>
			製品洗浄 = 52,
			/// <summary>
			/// 焼入れ
			/// </summary>
			焼入れ = 53,
			/// <summary>
			/// 焼戻し
			/// </summary>
			焼戻し = 54,
			/// <summary>
			/// 窒化
			/// </summary>
			窒化 = 55,
			/// <summary>
			/// 真空熱処理
			/// </summary>
			真空熱処理 = 56,
			/// <summary>
			/// 噴射洗浄
			/// </summary>
			噴射洗浄 = 57,
			/// <summary>
			/// ｽﾒｰ作業
			/// </summary>
			ｽﾒｰ作業 = 58,
			/// <summary>
			/// 外観検査
			/// </summary>
			外観検査 = 59,
			/// <summary>
			/// 成績表
			/// </summary>
			成績表 = 60,
			/// <summary>
			/// 組立
			/// </summary>
			組立 = 61,
			/// <summary>
			/// 調整
			/// </summary>
			調整 = 62,
			/// <summary>
			/// 梱包
			/// </summary>
			梱包 = 63,
		}
		/// <summary>
		/// 工程
		/// </summary>
		public static 工程構造[] 工程ARRAY = 
		{
			new 工程構造(){ID = (int)ID.設計,工程=DEF._設計},
			new 工程構造(){ID = (int)ID.見積,工程=DEF._見積},
			new 工程構造(){ID = (int)ID.CAD,工程=DEF._CAD},
			new 工程構造(){ID = (int)ID.検査ﾌﾟﾛｸﾞﾗﾑ,工程=DEF._検査},
			new 工程構造(){ID = (int)ID.CAM,工程=DEF._CAM},
			new 工程構造(){ID = (int)ID.手配,工程=DEF._手配},
			new 工程構造(){ID = (int)ID.材料引当,工程=DEF._材料引当},
			new 工程構造(){ID = (int)ID.材料副資材,工程=DEF._材料副資材},
			new 工程構造(){ID = (int)ID.材料切断,工程=DEF._材料切断},
			new 工程構造(){ID = (int)ID.材料払出し,工程=DEF._材料払出},
			new 工程構造(){ID = (int)ID.ﾄﾞｰﾓｸ反転,工程=DEF._ﾄﾞｰﾓｸ反転},
			new 工程構造(){ID = (int)ID.刃具再研磨,工程=DEF._刃具再研磨},
			new 工程構造(){ID = (int)ID.刃具再研磨確認,工程=DEF._刃具再研磨確認},
			new 工程構造(){ID = (int)ID.刃具払出し,工程=DEF._刃具払出},
			new 工程構造(){ID = (int)ID.刃具払出し確認,工程=DEF._刃具払出し確認},
			new 工程構造(){ID = (int)ID.ﾏｼﾆﾝｾﾝﾀ,工程=DEF._MC},
			new 工程構造(){ID = (int)ID.旋盤,工程=DEF._旋盤},
			new 工程構造(){ID = (int)ID.ﾜｲﾔ,工程=DEF._WC},
			new 工程構造(){ID = (int)ID.総形,工程=DEF._総形},
			new 工程構造(){ID = (int)ID.仕上旋盤,工程=DEF._仕上旋盤},
			new 工程構造(){ID = (int)ID.外部加工,工程=DEF._外部加工},
			new 工程構造(){ID = (int)ID.横型ﾏｼﾆﾝｸﾞｾﾝﾀ,工程=DEF._横MC},
			new 工程構造(){ID = (int)ID.穴開,工程=DEF._穴開},
			new 工程構造(){ID = (int)ID.スポット,工程=DEF._スポット},
			new 工程構造(){ID = (int)ID.たて型ﾏｼﾆﾝｸﾞｾﾝﾀ,工程=DEF._立型MC},
			new 工程構造(){ID = (int)ID.ｽﾗｲｽ,工程=DEF._スライス},
			new 工程構造(){ID = (int)ID.横ﾌﾗｲｽ盤,工程=DEF._横型フライス盤},
			new 工程構造(){ID = (int)ID._５軸加工機,工程=DEF._5軸加工機},
			new 工程構造(){ID = (int)ID.たて型ﾌﾗｲｽ,工程=DEF._立型フライス盤},
			new 工程構造(){ID = (int)ID.平面研削,工程=DEF._平面研削},
			new 工程構造(){ID = (int)ID.円筒研削,工程=DEF._円筒研削},
			new 工程構造(){ID = (int)ID.ﾈｼﾞ研,工程=DEF._ﾈｼﾞ研},
			new 工程構造(){ID = (int)ID.ｺﾝﾌﾟﾚｯｻ,工程=DEF._コンプレッサ},
			new 工程構造(){ID = (int)ID.ﾎｰﾆﾝｸﾞ盤,工程=DEF._ホーニング盤},
			new 工程構造(){ID = (int)ID.ﾊﾟｲﾌﾟ_ﾀﾞｸﾄ加工機,工程=DEF._パイプ加工},
			new 工程構造(){ID = (int)ID.ﾏｲｸﾛ放電,工程=DEF._マイクロ放電},
			new 工程構造(){ID = (int)ID.NC放電,工程=DEF._NC放電},
			new 工程構造(){ID = (int)ID.細穴機,工程=DEF._細穴機},
			new 工程構造(){ID = (int)ID.ﾚｰｻﾞｰ加工機,工程=DEF._レーザ加工},
			new 工程構造(){ID = (int)ID.立型焼結機,工程=DEF._立型焼結機},
			new 工程構造(){ID = (int)ID.汎用刻印,工程=DEF._汎用刻印},
			new 工程構造(){ID = (int)ID.ｔｚ刻印機,工程=DEF._ＴＺ刻印},
			new 工程構造(){ID = (int)ID.深穴加工機,工程=DEF._深穴加工},
			new 工程構造(){ID = (int)ID.部品組立工程,工程=DEF._部品組立},
			new 工程構造(){ID = (int)ID.部品外観検査,工程=DEF._部品外観検査},
			new 工程構造(){ID = (int)ID.ﾌﾗｯｼｭ用下穴,工程=DEF._フラッシュ下穴},
			new 工程構造(){ID = (int)ID.ﾀｯﾌﾟ立て,工程=DEF._タッピング},
			new 工程構造(){ID = (int)ID.発光ﾒﾀﾙ加工,工程=DEF._発光メタル加工},
			new 工程構造(){ID = (int)ID.ﾌﾗｯｼｭ付け,工程=DEF._フラッシュ付},
			new 工程構造(){ID = (int)ID.ﾌﾗｯｼｭ加工,工程=DEF._フラッシュ加工},
			new 工程構造(){ID = (int)ID.ﾍﾞﾝﾁ作業,工程=DEF._ベンチ作業},
			new 工程構造(){ID = (int)ID.製品洗浄,工程=DEF._製品洗浄},
			new 工程構造(){ID = (int)ID.焼入れ,工程=DEF._焼入},
			new 工程構造(){ID = (int)ID.焼戻し,工程=DEF._焼戻},
			new 工程構造(){ID = (int)ID.窒化,工程=DEF._窒化},
			new 工程構造(){ID = (int)ID.真空熱処理,工程=DEF._真空},
			new 工程構造(){ID = (int)ID.噴射洗浄,工程=DEF._噴射洗浄},
			new 工程構造(){ID = (int)ID.ｽﾒｰ作業,工程=DEF._炭素成膜},
			new 工程構造(){ID = (int)ID.外観検査,工程=DEF._検図},
			new 工程構造(){ID = (int)ID.成績表,工程=DEF._成績},
			new 工程構造(){ID = (int)ID.組立,工程=DEF._組立},
			new 工程構造(){ID = (int)ID.調整,工程=DEF._調整},
			new 工程構造(){ID = (int)ID.梱包,工程=DEF._梱包}
		};


		/// <summary>
		/// 工程名リストを取得する。
		/// </summary>
		/// <returns>工程名リストのリスト</returns>
		public static List<string> Get工程NameList()
		{
			// Builds the names in 工程ARRAY order, which is ascending ID order, so a name's index
			// plus one is its ID.
			List<string> 工程NameList = new List<string>();
			try
			{
				foreach (var 工程 in 工程ARRAY)
				{
					工程NameList.Add(工程.工程);
				}
				return 工程NameList;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				// Clearing the local in finally does not affect the caller, because the list
				// reference has already been taken as the return value.
				工程NameList = null;
			}
		}

		/// <summary>
		/// 工程名リストを取得する。
		/// </summary>
		/// <returns>工程名リストのリスト</returns>
		public static List<string> Get工程NameList(string 線種CD)
		{
			// An unlisted 線種CD, such as "09", or a null code matches no case and returns an empty
			// list, not null.
			List<string> 工程NameList = new List<string>();
			try
			{
				switch (線種CD)
				{
					// "01" and "02" share one step list, as do "05" and "06".
					case "01":
					case "02":
						foreach (int i in 線種01Array)
						{
							// The list entries are step IDs, and the lookup is by position. This
							// only works while 工程ARRAY holds every ID from 1 upward, in order and
							// without gaps. For example, ID 9 reads 工程ARRAY[8]. Reordering or
							// removing an entry from 工程ARRAY would return the wrong names or throw
							// IndexOutOfRangeException.
							工程NameList.Add(工程ARRAY[i-1].工程);
						}
						break;
					case "03":
						foreach (int i in 線種03Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;
					case "04":
						foreach (int i in 線種04Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;
					case "05":
					case "06":
						foreach (int i in 線種05Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;
					case "07":
						foreach (int i in 線種07Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;
					case "08":
						foreach (int i in 線種08Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;
					case "10":
						foreach (int i in 線種10Array)
						{
							工程NameList.Add(工程ARRAY[i - 1].工程);
						}
						break;

				}
				return 工程NameList;
			}
			catch (Exception ex)
			{
				throw ex;
			}
			finally
			{
				工程NameList = null;
			}
		}

		/// <summary>
		/// ＩＤから工程名称を取得する。
		/// </summary>
		/// <param name="id">工程ID</param>
		/// <returns>工程名称</returns>
		public static string Get工程Name(int id)
		{
				// This is a linear search by ID rather than an index lookup, so it does not depend
				// on the array's order. An unknown ID returns an empty string.
				int i;
				for (i = 0; i <= 工程ARRAY.Length - 1; i++)
				{
					if (id == 工程ARRAY[i].ID)
						return 工程ARRAY[i].工程;
				}
				return "";
		}

		/// <summary>
		/// 工程名称を指定してＩＤを取得する。
		/// </summary>
		/// <param name="name">工程名</param>
		/// <returns>工程ＩＤ</returns>
		public static int GetID(string name)
		{
			// The match is an exact, case-sensitive string comparison against the DEF display
			// names. An unknown or null name returns -1.
			int i;
			for (i = 0; i <= 工程ARRAY.Length - 1; i++)
			{
				if (name == 工程ARRAY[i].工程)
					return 工程ARRAY[i].ID;
			}
			return -1;
		}

		//工程Indexリスト
		public static List<int> 線種01Array = new List<int>() { 1, 3, 6, 9, 17, 28, 29, 23, 47, 38, 52, 58 };
		/// <summary>
		/// Each per-line list holds step IDs from the ID enum, in display order, and that order is
		/// not always ascending. A repeated ID adds its name to the result once per occurrence.
		/// </summary>
		public static List<int> 線種03Array = new List<int>() { 3, 6, 9, 23, 47, 50, 53, 54, 55, 52, 58 };
		public static List<int> 線種04Array = new List<int>() 
		{ 
			1,
			3,
			6,
			9,
			17,
			16,
			23,
			24,
			26,
			27,
			29,
			28,
			30,
			31,
			32,
			23,
			42,
			47,
			36,
			37,
			38,
			39,
			41,
			40,
			43,
			45,
			46,
			50,
			51,
			52,
			58
		};
		/// <summary>
		/// This list is shared by line codes "05" and "06".
		/// </summary>
		public static List<int> 線種05Array = new List<int>() 
		{ 
			1,
			2,
			3,
			5,
			6,
			9,
			10,
			11,
			14,
			15,
			17,
			16,
			18,
			19,
			22,
			23,
			28,
			26,
			29,
			30,
			31,
			33,
			34,
			35,
			36,
			37,
			38,
			39,
			40,
			42,
			45,
			43,
			44,
			46,
			48,
			47,
			50,
			52,
			58
		};
		public static List<int> 線種07Array = new List<int>() 
		{ 
			1,
			2,
			3,
			5,
			6,
			9,
			10,
			11,
			12,
			13,
			14,
			15,
			17,
			16,
			18,
			19,
			20,
			21,
			4,
			22,
			23,
			24,
			25,
			26,
			28,
			29,
			30,
			31,
			33,
			34,
			35,
			36,
			37,
			38,
			39,
			40,
			41,
			42,
			43,
			44,
			45,
			46,
			47,
			48,
			50,
			51,
			52,
			58,
			59
		};
		public static List<int> 線種08Array = new List<int>() 
		{ 
			1,
			2,
			3,
			5,
			6,
			9,
			13,
			15,
			17,
			19,
			21,
			23,
			24,
			25,
			28,
			29,
			30,
			31,
			30,
			34,
			35,
			37,
			38,
			39,
			40,
			42,
			47,
			50,
			52,
			53,
			54,
			55,
			58
		};
		/// <summary>
		/// Line "10" has only the finishing, heat-treatment, washing and 58 steps, and it starts at
		/// ID 49.
		/// </summary>
		public static List<int> 線種10Array = new List<int>() { 49, 53, 54, 55, 50, 52, 58 };
	}
}
