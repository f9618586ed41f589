namespace DatType.SalesRev
{
    /// <summary>
    /// 売上明細の1行(売上明細テーブル、売上詳細マスター、売上項目マスター)
    /// </summary>
    public class SalesInputData
    {
        /// <summary>伝票番号</summary>
        public int SlipNum;
        /// <summary>詳細番号</summary>
        public int MoreNum;
        /// <summary>品名</summary>
        public string ModelName;
        /// <summary>指示書no</summary>
        public string InstructionsNo;
        /// <summary>詳細内容(売上項目idの数字、または自由記述)</summary>
        public string MoreContent;
        /// <summary>売上項目id</summary>
        public int RevenueItemId;
        /// <summary>数量</summary>
        public int Quantity;
        /// <summary>単位(区分マスターの単位の区分コード)</summary>
        public int Unit;
        /// <summary>単価</summary>
        public double UnitPrice;
        /// <summary>備考</summary>
        public string Remarks;
        /// <summary>売上詳細id</summary>
        public int? SalesDetailsID;
        /// <summary>税込み単価</summary>
        public double UnitPriceTax;
        /// <summary>ドル単価</summary>
        public double UnitPriceDol;
        /// <summary>工程名</summary>
        public string ProcessName;
        /// <summary>工程詳細no</summary>
        public int ProcessDetailsNo;
        /// <summary>工程詳細名</summary>
        public string ProcessMoreName;
        /// <summary>売上id</summary>
        public int EarningsID;

        /// <summary>
        /// 自身のディープコピーを行い返す
        /// </summary>
        /// <returns>ディープコピーされたSalesInputData</returns>
        public SalesInputData DeepCopy()
        {
            // Every field is a value or a string, so a member-wise copy is independent of this one.
            return (SalesInputData)this.MemberwiseClone();
        }
    }
}
