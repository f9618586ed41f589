using System;
using System.Collections.Generic;

namespace DatType.SalesRev
{
    /// <summary>
    /// 読み込んだ時点の伝票(ヘッダーと明細)の控え
    /// </summary>
    public class InstructionsNumberData
    {
        /// <summary>伝票日付</summary>
        public DateTime? DocumentDate;
        /// <summary>入金予定日</summary>
        public DateTime? DatePayment;
        /// <summary>請求先no</summary>
        public string BillingID;
        /// <summary>請求日</summary>
        public DateTime? BillingDate;
        /// <summary>顧客ID</summary>
        public string CustomerID;
        /// <summary>課税方法</summary>
        public string TaxationMethod;
        /// <summary>税区分</summary>
        public string TaxCategory;
        /// <summary>営業担当者</summary>
        public string SalesRepresentative;
        /// <summary>合計から値引</summary>
        public string Discount;
        /// <summary>メモ</summary>
        public string Memo;
        /// <summary>指示書番号(カンマ区切り)</summary>
        public string InstructionsNumber;
        /// <summary>伝票発行状態</summary>
        public int Billing;
        /// <summary>登録状態</summary>
        public int RegistrationStatus;
        /// <summary>送付状態</summary>
        public int sendStatus;
        /// <summary>明細の控え</summary>
        public List<SalesInputData> salesListDatas = new List<SalesInputData>();
    }
}
