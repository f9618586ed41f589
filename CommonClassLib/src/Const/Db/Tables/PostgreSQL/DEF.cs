using System;

namespace CommonClassLib.Const.Db.Tables.PostgreSQL
{
    /// <summary>
    /// 工程名(Operation の工程構造で使う表示名。GetID が名前で引くので重複させないこと)
    /// </summary>
    public static class DEF
    {
        /// <summary>設計</summary>
        public const string _設計 = "設計";
        /// <summary>見積</summary>
        public const string _見積 = "見積";
        /// <summary>CAD</summary>
        public const string _CAD = "CAD";
        /// <summary>検査</summary>
        public const string _検査 = "検査";
        /// <summary>CAM</summary>
        public const string _CAM = "CAM";
        /// <summary>手配</summary>
        public const string _手配 = "手配";
        /// <summary>材料引当</summary>
        public const string _材料引当 = "材料引当";
        /// <summary>材料副資材</summary>
        public const string _材料副資材 = "材料副資材";
        /// <summary>材料切断</summary>
        public const string _材料切断 = "材料切断";
        /// <summary>材料払出</summary>
        public const string _材料払出 = "材料払出";
        /// <summary>ﾄﾞｰﾓｸ反転</summary>
        public const string _ﾄﾞｰﾓｸ反転 = "ﾄﾞｰﾓｸ反転";
        /// <summary>刃具再研磨</summary>
        public const string _刃具再研磨 = "刃具再研磨";
        /// <summary>刃具再研磨確認</summary>
        public const string _刃具再研磨確認 = "刃具再研磨確認";
        /// <summary>刃具払出</summary>
        public const string _刃具払出 = "刃具払出";
        /// <summary>刃具払出し確認</summary>
        public const string _刃具払出し確認 = "刃具払出し確認";
        /// <summary>MC</summary>
        public const string _MC = "MC";
        /// <summary>旋盤</summary>
        public const string _旋盤 = "旋盤";
        /// <summary>WC</summary>
        public const string _WC = "WC";
        /// <summary>総形</summary>
        public const string _総形 = "総形";
        /// <summary>仕上旋盤</summary>
        public const string _仕上旋盤 = "仕上旋盤";
        /// <summary>外部加工</summary>
        public const string _外部加工 = "外部加工";
        /// <summary>横MC</summary>
        public const string _横MC = "横MC";
        /// <summary>穴開</summary>
        public const string _穴開 = "穴開";
        /// <summary>スポット</summary>
        public const string _スポット = "スポット";
        /// <summary>立型MC</summary>
        public const string _立型MC = "立型MC";
        /// <summary>スライス</summary>
        public const string _スライス = "スライス";
        /// <summary>横型フライス盤</summary>
        public const string _横型フライス盤 = "横型フライス盤";
        /// <summary>5軸加工機</summary>
        public const string _5軸加工機 = "5軸加工機";
        /// <summary>立型フライス盤</summary>
        public const string _立型フライス盤 = "立型フライス盤";
        /// <summary>平面研削</summary>
        public const string _平面研削 = "平面研削";
        /// <summary>円筒研削</summary>
        public const string _円筒研削 = "円筒研削";
        /// <summary>ﾈｼﾞ研</summary>
        public const string _ﾈｼﾞ研 = "ﾈｼﾞ研";
        /// <summary>コンプレッサ</summary>
        public const string _コンプレッサ = "コンプレッサ";
        /// <summary>ホーニング盤</summary>
        public const string _ホーニング盤 = "ホーニング盤";
        /// <summary>パイプ加工</summary>
        public const string _パイプ加工 = "パイプ加工";
        /// <summary>マイクロ放電</summary>
        public const string _マイクロ放電 = "マイクロ放電";
        /// <summary>NC放電</summary>
        public const string _NC放電 = "NC放電";
        /// <summary>細穴機</summary>
        public const string _細穴機 = "細穴機";
        /// <summary>レーザ加工</summary>
        public const string _レーザ加工 = "レーザ加工";
        /// <summary>立型焼結機</summary>
        public const string _立型焼結機 = "立型焼結機";
        /// <summary>汎用刻印</summary>
        public const string _汎用刻印 = "汎用刻印";
        /// <summary>ＴＺ刻印</summary>
        public const string _ＴＺ刻印 = "ＴＺ刻印";
        /// <summary>深穴加工</summary>
        public const string _深穴加工 = "深穴加工";
        /// <summary>部品組立</summary>
        public const string _部品組立 = "部品組立";
        /// <summary>部品外観検査</summary>
        public const string _部品外観検査 = "部品外観検査";
        /// <summary>フラッシュ下穴</summary>
        public const string _フラッシュ下穴 = "フラッシュ下穴";
        /// <summary>タッピング</summary>
        public const string _タッピング = "タッピング";
        /// <summary>発光メタル加工</summary>
        public const string _発光メタル加工 = "発光メタル加工";
        /// <summary>フラッシュ付</summary>
        public const string _フラッシュ付 = "フラッシュ付";
        /// <summary>フラッシュ加工</summary>
        public const string _フラッシュ加工 = "フラッシュ加工";
        /// <summary>ベンチ作業</summary>
        public const string _ベンチ作業 = "ベンチ作業";
        /// <summary>製品洗浄</summary>
        public const string _製品洗浄 = "製品洗浄";
        /// <summary>焼入</summary>
        public const string _焼入 = "焼入";
        /// <summary>焼戻</summary>
        public const string _焼戻 = "焼戻";
        /// <summary>窒化</summary>
        public const string _窒化 = "窒化";
        /// <summary>真空</summary>
        public const string _真空 = "真空";
        /// <summary>噴射洗浄</summary>
        public const string _噴射洗浄 = "噴射洗浄";
        /// <summary>炭素成膜</summary>
        public const string _炭素成膜 = "炭素成膜";
        /// <summary>検図</summary>
        public const string _検図 = "検図";
        /// <summary>成績</summary>
        public const string _成績 = "成績";
        /// <summary>組立</summary>
        public const string _組立 = "組立";
        /// <summary>調整</summary>
        public const string _調整 = "調整";
        /// <summary>梱包</summary>
        public const string _梱包 = "梱包";
    }
}
