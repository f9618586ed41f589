namespace DatType.MasterMoreRev
{
    /// <summary>
    /// 請求先マスターの1行(顧客の請求先)
    /// </summary>
    public class BillingMasterData
    {
        /// <summary>請求先no</summary>
        public int BillingNo;
        /// <summary>顧客id(請求先を持つ顧客)</summary>
        public int CustomerID;
        /// <summary>請求先顧客id(請求先となる顧客)</summary>
        public int BillingCustomerID;
    }
}
