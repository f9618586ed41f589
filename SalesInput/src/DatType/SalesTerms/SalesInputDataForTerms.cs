using System;

namespace DatType.SalesTerms
{
    /// <summary>
    /// 伝票の条件(売上管理テーブルの1行と、指示書から集めた見積・メモ)
    /// </summary>
    public class SalesInputDataForTerms
    {
        /// <summary>伝票番号</summary>
        public string SlipNum;
        /// <summary>指示書番号(カンマ区切り)</summary>
        public string InstructionsNum;
        /// <summary>売上連絡用メモ(1件1行)</summary>
        public string ProcessMemo;
        /// <summary>見積書番号</summary>
        public string CostQuoteNo;
        /// <summary>顧客ID</summary>
        public string Customer;
        /// <summary>営業担当者(社員ID)</summary>
        public string SalesRepresentative;
        /// <summary>伝票日付</summary>
        public DateTime? DocumentDate;
        /// <summary>請求日(null = 顧客から計算)</summary>
        public DateTime? BillingDate;
        /// <summary>入金予定日(null = 顧客から計算)</summary>
        public DateTime? DatePayment;
        /// <summary>税区分</summary>
        public string TaxCategory;
        /// <summary>伝票発行状態(1 = 確定)</summary>
        public int Billing;
        /// <summary>入金状態</summary>
        public int Deposit;
        /// <summary>請求先no</summary>
        public int? BillingNo;
        /// <summary>メモ</summary>
        public string Memo;
        /// <summary>見積番号(カンマ区切り)</summary>
        public string EstimatedNum;
        /// <summary>課税方法</summary>
        public int TaxationMethod;
        /// <summary>合計から値引</summary>
        public int Discount;
        /// <summary>通貨フラグ(0 = 円)</summary>
        public int CurrencyFlag;
        /// <summary>登録状態(1 = 本登録)</summary>
        public int RegistrationStatus;
        /// <summary>送付状態(1 = 送付済)</summary>
        public int sendStatus;
        /// <summary>為替レート</summary>
        public double? ExchangeRate;
    }
}
