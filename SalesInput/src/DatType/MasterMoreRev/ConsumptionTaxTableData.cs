using System;

namespace DatType.MasterMoreRev
{
    /// <summary>
    /// 消費税テーブルの1行(適用開始日からの税率)
    /// </summary>
    public class ConsumptionTaxTableData
    {
        /// <summary>適用開始日</summary>
        public DateTime StartDate;
        /// <summary>税率(%)</summary>
        public double Rate;
    }
}
