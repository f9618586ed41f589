/*
 * Holds one customer registration record as public fields: text fields, optional numeric and date
 * fields kept as nullable types, and a few plain int fields. The constructor calls Clear, so a new
 * instance starts with every string as string.Empty, every nullable as null and every int as 0.
 * DeepCopy builds a fresh instance and copies the fields one by one. Because every field is an
 * int, a nullable value type or a string, the copy shares no changeable state with its source.
 */
using System;

namespace DatType.MasterCustomerReg
{
    public class MasterCustomerRegData
    {
        /// <summary>
        /// 並び順
        /// </summary>
        public int Index;
        /// <summary>
        /// 顧客コード
        /// </summary>
        public string CustomerCode;
        /// <summary>
        /// 顧客ID
        /// </summary>
        public int CustomerID;
        /// <summary>
        /// 顧客名
        /// </summary>
        public string CustomerName;
        /// <summary>
        /// 住所1
        /// </summary>
        public string Address1;
        /// <summary>
        /// 住所2
        /// </summary>
        public string Address2;
        /// <summary>
        /// 担当者
        /// </summary>
        public string ResponsiblePartyName;
        /// <summary>
        /// 部署
        /// </summary>
        public string Department;
        /// <summary>
        /// 備考
        /// </summary>
        public string Remarks;
        /// <summary>
        /// TEL
        /// </summary>
        public string Tel;
        /// <summary>
        /// FAX
        /// </summary>
        public string Fax;

        /// <summary>
        /// 締日1
        /// </summary>
        public int? CutoffDate1;
        /// <summary>
        /// 締日２
        /// </summary>
        public int? CutoffDate2;
        /// <summary>
        /// 請求回収日(月)
        /// </summary>
        public int? DateRecoveryMonths;
        /// <summary>
        /// 請求回収日(日)
        /// </summary>
        public int? DateRecoveryDay;
        /// <summary>
        /// 端数
        /// </summary>
        public int? Fraction;
        /// <summary>
        /// 敬称
        /// </summary>
        public string Title;

        /// <summary>
        /// 課税方法
        /// </summary>
        public int TaxationMethod;


        /// <summary>
        /// 課税区分
        /// </summary>
        public string TaxCategory;

        /// <summary>
        /// This field and the four below have no doc comment, and their meaning is not shown here;
        /// like the other nullable fields, this one is null after Clear.
        /// </summary>
        public int? year;
        public string PrivateVoucher;

        public DateTime? CustomerInputDate;
        public DateTime? BillingInputDate;
        public string BillingName;
        /// <summary>
        /// 取引区分
        /// </summary>
        public string TradeClassification;
        /// <summary>
        /// 顧客区分
        /// </summary>
        public string CustomerSegments;



        /// <summary>
        /// コンストラクタ
        /// </summary>
        public MasterCustomerRegData()
        {
            // Because the constructor calls Clear, Clear is the one place where defaults are set.
            // A new field needs an entry there and another in DeepCopy.
            this.Clear();
        }
        /// <summary>
        /// 自身のディープコピーを行い返す
        /// </summary>
        /// <returns>ディープコピーされたMasterCustomerRegData</returns>
        public MasterCustomerRegData DeepCopy()
        {
            // The new instance has already run Clear, and every field is overwritten below, so
            // none of its defaults reach the copy.
            MasterCustomerRegData copy = new MasterCustomerRegData();

            // The assignments follow a different order from the declarations, so check them
            // against the field list when adding a field.
            copy.Index = this.Index;
            copy.CustomerID = this.CustomerID;
            copy.CustomerName = this.CustomerName;
            copy.Address1 = this.Address1;
            copy.Address2 = this.Address2;
            copy.ResponsiblePartyName = this.ResponsiblePartyName;
            copy.Department = this.Department;
            copy.Remarks = this.Remarks;
            copy.Tel = this.Tel;
            copy.CutoffDate1 = this.CutoffDate1;
            copy.CutoffDate2 = this.CutoffDate2;
            copy.DateRecoveryMonths = this.DateRecoveryMonths;
            copy.DateRecoveryDay = this.DateRecoveryDay;
            copy.Fraction = this.Fraction;
            copy.CustomerCode = this.CustomerCode;
            copy.Fax = this.Fax;
            copy.Title = this.Title;
            copy.TaxationMethod = this.TaxationMethod;
            copy.TaxCategory = this.TaxCategory;
            copy.year = this.year;
            copy.PrivateVoucher = this.PrivateVoucher;
            copy.CustomerInputDate = this.CustomerInputDate;
            copy.BillingInputDate = this.BillingInputDate;
            copy.BillingName = this.BillingName;
            copy.TradeClassification = this.TradeClassification;
            copy.CustomerSegments = this.CustomerSegments;

            return copy;
        }
        /// <summary>
        /// Clear is public, so a holder can reset an instance and reuse it instead of constructing
        /// a new one.
        /// </summary>
        public void Clear()
        {
            this.Index =0;
            this.CustomerID =0;
            // Strings reset to string.Empty rather than null, so right after Clear the text fields
            // can be read without a null check.
            this.CustomerName = string.Empty;
            this.Address1 = string.Empty;
            this.Address2 = string.Empty; 
            this.ResponsiblePartyName = string.Empty; 
            this.Department =string.Empty;
            this.Remarks =string.Empty;
            this.Tel =string.Empty;
            // Nullable fields reset to null, which keeps "not set" apart from a real 0.
            this.CutoffDate1 =null;
            this.CutoffDate2 =null;
            this.DateRecoveryMonths =null;
            this.DateRecoveryDay =null;
            this.Fraction =null;
            this.CustomerCode =string.Empty;
            this.Fax =string.Empty;
            this.Title=string.Empty;
            // TaxationMethod is a plain int, so unlike the nullable numeric settings it resets to
            // 0 and has no unset state.
            this.TaxationMethod =0;
            this.TaxCategory=string.Empty;
            this.year =null;
            this.PrivateVoucher = string.Empty;
            this.CustomerInputDate =null;
            this.BillingInputDate =null;
            this.BillingName = string.Empty;
            this.TradeClassification =  string.Empty;
            this.CustomerSegments = string.Empty;

        }
    }
}
