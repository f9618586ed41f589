/*
 * Loads one sales slip for editing and shows it. ShowDialog(int) reads the slip header, its detail
 * lines and the estimate rows for its instruction numbers into _searchData and _SalesListDatas,
 * keeps a deep-copied snapshot in _instructionsNumberData, and shows the form only if all of that
 * succeeds. The Load handler then fills the combo boxes and the item and unit lists, maps each
 * line to its sales item, adds one grid row per line, copies the header into the controls, and
 * computes prices, totals and tax. Each grid row's Tag is its SalesInputData, so the copy and
 * paste menu and setUnitPrice work on the lines themselves. When the slip has no billing or
 * payment date, these come from the billing customer's cut-off and recovery settings. Database
 * helpers open and disconnect their own DBAccess, except get見積データ関係For指示書番号, which uses the
 * caller's open connection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CommonClassLib.Db;
using CommonClassLib.Types;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonControlsLib.Controls;
using CommonProcessLib;
using CommonProcessLib.Process;
using DatType.MasterCustomerReg;
using DatType.MasterMoreRev;
using DatType.SalesRev;
using DatType.SalesTerms;

namespace SalesInput
{
    public partial class SalesInputForm : Form
    {
        #region pravite 変数

        /// <summary>
        /// Deep copies of the lines last copied from the grid, in grid order. setGridmenu creates
        /// the list during Load, so the menu handlers depend on Load having run.
        /// </summary>
        List<SalesInputData> _copyBuffer;

        /// <summary>
        /// Lines of the slip. Each grid row's Tag refers to one of these objects, and pasted lines
        /// are appended here as well.
        /// </summary>
        List<SalesInputData> _SalesListDatas;

        /// <summary>
        /// Header values read by ShowDialog(int). It stays null when the form is shown without a
        /// slip number, and setTermsDataForUIControl then returns at once.
        /// </summary>
        SalesInputDataForTerms _searchData;

        /// <summary>
        /// Slip number passed to ShowDialog(int), or 0 when the form is opened otherwise. Pasted
        /// lines take this value.
        /// </summary>
        int _SlipNum;

        /// <summary>
        /// Insert by default; ShowDialog(int) switches it to update.
        /// </summary>
        SalesInputFormType _type;

        string oldSlipNum = string.Empty;

        /// <summary>
        /// Billing entry read by getBillingData: its 請求先no, the slip customer and the billing
        /// customer.
        /// </summary>
        private BillingMasterData _billingMasterData;

        /// <summary>
        /// Customer master of the billing customer, not of the slip customer. Its 端数 feeds
        /// setUnitPrice, and its cut-off and recovery values feed setBillingDate and
        /// setDatePayment. It is null until getBillingData runs, and setUnitPrice then falls back
        /// to 切り捨て.
        /// </summary>
        MasterCustomerRegData _MasterCustomerRegData;

        List<int> _ProvisionalIDList;

       /// <summary>
       /// Rows of 売上項目マスター, keyed on 売上項目id once SetGridMember has run. Load looks up each line's
       /// item here.
       /// </summary>
       DataRowCollection _DetailDatas;

        private bool _isInstructionsNumber;/*指示書番号を作ったか判定*/

        private InstructionsNumberData _instructionsNumberData;/*指示書番号を作ったか判定*/

        /// <summary>
        /// 通貨切替
        /// true = どる
        /// </summary>
        private bool _isRate;

        List<SalesInputData> _DeleteSalesListDatas;

        bool _isClose;

        /// <summary>
        /// Tax rate that applies on the document date, or null if the table has none.
        /// getConsumptionTaxTableData rereads it whenever it is called.
        /// </summary>
        ConsumptionTaxTableData _consumptionTaxTableData;

        #endregion pravite 変数

        #region コントロール

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label7;
        private CustomTextBox tbx_SlipNum;
        private CustomTextBox tbx_EstimateNum;
        private CustomTextBox tbx_CustomerCode;
        /// <summary>
        /// Each item has 得意先コード as Id, 会社名 as text and 顧客id as _Code. A blank entry sits at index
        /// 0.
        /// </summary>
        private CustomComboBox cmb_CustomerName;
        private CustomComboBox cmb_Sales;
        private System.Windows.Forms.Button btn_Detail;
        private System.Windows.Forms.Button btn_CutoffDateAuto;
        /// <summary>
        /// Each row's Tag holds the SalesInputData shown in that row.
        /// </summary>
        private System.Windows.Forms.DataGridView grid;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton rdb_Interim;
        private System.Windows.Forms.RadioButton rdb_Confirm;
        private System.Windows.Forms.Button btn_Registration;
        private System.Windows.Forms.Button btn_Cancel;
        private System.Windows.Forms.ContextMenuStrip cms_gridMenu;
        private System.Windows.Forms.ToolStripMenuItem cms_CopyMenu;
        private System.Windows.Forms.ToolStripMenuItem cms_PasteMenu;
        private System.Windows.Forms.Button button1;
        private CustomDateTimePicker dtp_BillingDate;
        private System.Windows.Forms.Label label11;
        private CustomDateTimePicker dtp_DatePayment;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Button btn_DatePaymentAuto;
        private System.Windows.Forms.Button btn_InstructionsNumber;
        private CustomTextBox tbx_TotalTax;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn7;
        private CustomTextBox tbx_TotalAmount;
        private System.Windows.Forms.Label label15;
        private CustomTextBox lbx_InstructionsNumber;
        private System.Windows.Forms.Label label8;
        private CustomTextBox txb_Amount_Hidde;
        private System.Windows.Forms.Label label9;
        /// <summary>
        /// Entries use 請求先no as Id and start with a blank entry. setBillingData refills the list
        /// for a customer.
        /// </summary>
        private CustomComboBox cmb_Billing;
        private System.Windows.Forms.Label label14;
        private CustomTextBox txb_Billing;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.GroupBox grb_Currency;
        private System.Windows.Forms.RadioButton rbn_Dol;
        private System.Windows.Forms.RadioButton rbn_En;
        private System.Windows.Forms.Button btn_Rate;
        private CustomTextBoxForNumberOnly tbx_Rate;
        private CustomTextBox txb_ProcessMemo;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.Button btn_EstimateNum;
        private System.Windows.Forms.GroupBox grb_RegistrationStatus;
        private System.Windows.Forms.RadioButton rbt_Dummy;
        private System.Windows.Forms.RadioButton rbt_Real;
        private CustomTextBox txb_CostQuoteNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_InstructionsNumber;
        private System.Windows.Forms.DataGridViewComboBoxColumn clm_Detail;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_ModelName;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_Quantity;
        private System.Windows.Forms.DataGridViewComboBoxColumn clm_Unit;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_UnitPrice;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_Amount;
        private System.Windows.Forms.DataGridViewTextBoxColumn clm_Remarks;
        private System.Windows.Forms.Label label10;
        private CustomDateTimePicker dtp_DocumentDate;
        private System.Windows.Forms.Label label13;
        private CustomComboBox cmb_TaxCategory;
        private System.Windows.Forms.Label label16;
        private CustomComboBox cmb_TaxationMethod;
        private System.Windows.Forms.Label label17;
        /// <summary>
        /// Discount taken off the total. setUnitPrice accepts thousands separators here and treats
        /// text it can't parse as 0.
        /// </summary>
        private CustomTextBoxForNumberOnly tbx_Discount;
        private System.Windows.Forms.GroupBox sendStatusBox;
        private System.Windows.Forms.RadioButton rbt_NotSend;
        private System.Windows.Forms.RadioButton rbt_Send;
        private System.Windows.Forms.TextBox txb_Memo;

        #endregion コントロール

        public SalesInputForm()
        {
            // Only ShowDialog(int) changes this to update mode.
            _type = SalesInputFormType.SalesInputFormType_Insert;

            _SalesListDatas = new List<SalesInputData>();

            _ProvisionalIDList = new List<int>();

            _DeleteSalesListDatas = new List<SalesInputData>();

            _isClose = false;

            _isRate = false;

            InitializeComponent();
        }

        /// <summary>
        /// Loads the slip before the form is shown, so Load finds its data ready. Any failure shows
        /// the message and returns Abort without opening the form.
        /// </summary>
        public DialogResult ShowDialog(int SlipNum)
        {
            _SlipNum = SlipNum;

            // setTermsDataForUIControl later overwrites this with the slip number read from the
            // table.
            tbx_SlipNum.Text = _SlipNum.ToString();

            _type = SalesInputFormType.SalesInputFormType_UpData;

            // Kept outside the try so finally can disconnect it on both the success and the Abort
            // paths.
            DBAccess dba = null;

            try
            {
                // A new snapshot is created on each call, so a reused form does not keep lines
                // from an earlier slip.
                _instructionsNumberData = new InstructionsNumberData();

                dba = new DBAccess();

                dba.Connect();

                DataRowCollection SalesTable = dba.Select売上管理テーブルFor伝票番号(SlipNum);

                // At least one row must exist for the slip number. With none, indexing throws, the
                // catch shows the error, and the dialog is not opened.
                DataRow row = SalesTable[0];

                _searchData = new SalesInputDataForTerms();

                _searchData.SlipNum = row["伝票番号"].ToString();

                _searchData.InstructionsNum = row["指示書番号"].ToString();

                List<DataRow> ListEstimate;

                #region 見積取得す
                // A slip can hold several instruction numbers separated by commas. An empty value
                // still gives one empty key, which is queried like the others.
                string[] instructionsNums = _searchData.InstructionsNum.Split(',');

                ListEstimate = get見積データ関係For指示書番号(dba, instructionsNums);

                // With no estimate rows, ProcessMemo and CostQuoteNo are left unset.
                if (ListEstimate.Count != 0)
                {
                    string Memo = string.Empty;

                    string costQuoteNo = string.Empty;

                    foreach (DataRow estimateRow in ListEstimate)
                    {
                        #region 備考

                        // A memo is added only if its text is not already found in Memo. An empty
                        // memo is found at position 0, so it is never added and adds no blank
                        // line.
                        if (Memo.IndexOf(estimateRow["売上連絡用メモ"].ToString()) == -1)
                        {
                            Memo += estimateRow["売上連絡用メモ"].ToString();

                            Memo += Environment.NewLine;

                        }
                        #endregion 備考

                        #region 見積書番号

                        // Numbers are joined with commas in column order and row order. A row with
                        // 見積番号 E1 and 見積書1no Q1, followed by a row with only E2, gives "E1,Q1,E2".
                        // The same number from two rows appears twice.
                        costQuoteNo = setDataRowData(estimateRow, "見積番号", costQuoteNo);

                        costQuoteNo = setDataRowData(estimateRow, "見積書1no", costQuoteNo);

                        costQuoteNo = setDataRowData(estimateRow, "見積書2no", costQuoteNo);

                        costQuoteNo = setDataRowData(estimateRow, "見積書3no", costQuoteNo);

                        costQuoteNo = setDataRowData(estimateRow, "見積書4no", costQuoteNo);

                        #endregion 見積書番号
                    }

                    // Each added memo is followed by a line break, including the last.
                    _searchData.ProcessMemo = Memo;

                    _searchData.CostQuoteNo = costQuoteNo;

                }
                #endregion 見積日を初期取得する

                // Each numeric header column below is parsed with TryParse. An empty or
                // non-numeric value leaves the property at its default and does not stop loading.
                _searchData.Customer = row["顧客ID"].ToString();

                _searchData.SalesRepresentative = row["営業担当者"].ToString();



                DateTime time;
                // Dates that are empty or can't be parsed stay unset, and setTermsDataForUIControl
                // may then derive them from the billing customer.
                if (DateTime.TryParse(row["伝票日付"].ToString(), out time))
                {
                    _searchData.DocumentDate = time;
                }

          
                #region 請求日が入力されているか判定

                DateTime billingTime;

                if (DateTime.TryParse(row["請求日"].ToString(), out billingTime))
                {
                    _searchData.BillingDate = billingTime;
                }
                #endregion 請求日が入力されているか判定

                #region 入金予定日が入力されているか判定

                DateTime paymentTime;

                if (DateTime.TryParse(row["入金予定日"].ToString(), out paymentTime))
                {
                    _searchData.DatePayment = paymentTime;

                }
                #endregion 入金予定日が入力されているか判定

                _searchData.TaxCategory = row["税区分"].ToString();

                int bill;

                if (int.TryParse(row["伝票発行状態"].ToString(), out bill))
                {
                    _searchData.Billing = bill;
                }

                int dep;

                if (int.TryParse(row["入金状態"].ToString(), out dep))
                {
                    _searchData.Deposit = dep;
                }

                int num;

                if (int.TryParse(row["請求先no"].ToString(), out num))
                {
                    _searchData.BillingNo = num;
                }

                _searchData.Memo = row["メモ"].ToString();

                _searchData.EstimatedNum = row["見積番号"].ToString();

                int taxationMethod;

                if (int.TryParse(row["課税方法"].ToString(), out taxationMethod))
                {
                    _searchData.TaxationMethod = taxationMethod;
                }

                int discounted;

                if (int.TryParse(row["合計から値引"].ToString(), out discounted))
                {
                    _searchData.Discount = discounted;
                }
                /*通貨フラグ*/
                int flag;
                if (int.TryParse(row["通貨フラグ"].ToString(), out flag))
                {
                    _searchData.CurrencyFlag = flag;
                }
                /*登録状態*/
                int rstatus;
                if (int.TryParse(row["登録状態"].ToString(), out rstatus))
                {
                    _searchData.RegistrationStatus = rstatus;
                }

                /* 送付状態 */
                int sStatus;
                if (int.TryParse(row["送付状態"].ToString(), out sStatus))
                {
                    _searchData.sendStatus = sStatus;
                }

                // An empty rate becomes null, which later clears tbx_Rate. A non-empty rate that
                // can't be parsed becomes 0.
                if (row["為替レート"] != null && !string.IsNullOrEmpty(row["為替レート"].ToString()))
                {
                    double rate = 0.0;
                    double.TryParse(row["為替レート"].ToString(), out rate);
                    _searchData.ExchangeRate = rate;
                }
                else
                {
                    _searchData.ExchangeRate = null;
                }

                /*指示書番号を保存する*/
                _instructionsNumberData.DocumentDate = _searchData.DocumentDate;
                // The snapshot copies the header values as loaded, apart from _searchData, which
                // fills the controls.
                _instructionsNumberData.DatePayment = _searchData.DatePayment;
                // 請求先no must have parsed as an int above. Otherwise BillingNo has no value, .Value
                // throws, and the catch shows the message without opening the dialog.
                _instructionsNumberData.BillingID = _searchData.BillingNo.Value.ToString();
                _instructionsNumberData.BillingDate = _searchData.BillingDate;
                _instructionsNumberData.CustomerID = _searchData.Customer;
                _instructionsNumberData.TaxationMethod = _searchData.TaxationMethod.ToString();
                _instructionsNumberData.TaxCategory = _searchData.TaxCategory;
                _instructionsNumberData.SalesRepresentative = _searchData.SalesRepresentative;
                _instructionsNumberData.Discount = _searchData.Discount.ToString();
                _instructionsNumberData.Memo = _searchData.Memo;
                _instructionsNumberData.InstructionsNumber = _searchData.InstructionsNum;
                _instructionsNumberData.Billing = _searchData.Billing;
                _instructionsNumberData.RegistrationStatus = _searchData.RegistrationStatus;
                _instructionsNumberData.sendStatus = _searchData.sendStatus;
                /*指示書番号を保存する*/

                dba.Select売上マスターFor伝票番号(SlipNum);

                // One SalesInputData is built per detail row, in the order the query returns them.
                DataRowCollection SalesUriageTable = dba.Select売上明細テーブルFor伝票番号(SlipNum);

                _SalesListDatas = new List<SalesInputData>();

                foreach (DataRow lineRow in SalesUriageTable)
                {
                    SalesInputData salesData = setSalesInputData(lineRow);

                    // Only lines with a 売上詳細id get process names from 売上詳細マスター. Load may overwrite
                    // these names from the item master afterward.
                    if (salesData.SalesDetailsID.HasValue)
                    {

                        DataRowCollection salesDetails = dba.Selec売上詳細マスターFor売上詳細id(salesData.SalesDetailsID.Value);

                        if (salesDetails.Count > 0)
                        {

                            // If several detail-master rows match, only the first is used.
                            DataRow salesDetail = salesDetails[0];

                            salesData.ProcessName = salesDetail["工程"].ToString();

                            int processDetailsNo;

                            if (int.TryParse(salesDetail["工程詳細no"].ToString(), out processDetailsNo))
                            {
                                salesData.ProcessDetailsNo = processDetailsNo;
                            }

                            salesData.ProcessMoreName = salesDetail["工程詳細"].ToString();


                            int earningsID;

                            if (int.TryParse(salesDetail["売上id"].ToString(), out earningsID))
                            {
                                salesData.EarningsID = earningsID;
                            }
                        }
                    }
                    _SalesListDatas.Add(salesData);

                    // The snapshot holds a deep copy, so later edits to a line through the grid do
                    // not change it.
                    _instructionsNumberData.salesListDatas.Add(salesData.DeepCopy());
                }

            }
            catch (Exception f)
            {
                // The message shows the exception text with the product name as the caption.
                System.Windows.Forms.MessageBox.Show(f.Message, Application.ProductName, MessageBoxButtons.OK,
                    MessageBoxIcon.Error);

                // A slip that failed to load is not opened, so it can't be saved over with partial data.
                return DialogResult.Abort;
            }
            finally
            {
                dba.Disconnect();
            }

            // The base ShowDialog raises Load, which reads _searchData and _SalesListDatas filled
            // above.
            return base.ShowDialog();
        }

        /// <summary>
        /// 売上明細テーブルから売上入力データを取得する。
        /// </summary>
        /// <param name="row"></param>
        /// <returns></returns>
        private SalesInputData setSalesInputData(DataRow row)
        {
            // Each column is parsed on its own. A value that is empty or not a number leaves that
            // property at its default, except ドル単価 below.
            SalesInputData data = new SalesInputData();

            int num;

            if (int.TryParse(row["伝票番号"].ToString(), out num))
            {
                data.SlipNum = num;
            }

            int moreNum;

            if (int.TryParse(row["詳細番号"].ToString(), out moreNum))
            {
                data.MoreNum = moreNum;
            }

            data.ModelName = row["品名"].ToString();

            data.InstructionsNo = row["指示書no"].ToString();

            int moreContent;

            // A numeric 詳細内容 is an item id. It is stored again as its integer text, so "007"
            // becomes "7", and is also kept as RevenueItemId. Free text is kept as it is, and Load
            // maps it to OtherCode.
            if (int.TryParse(row["詳細内容"].ToString(), out moreContent))
            {
                data.MoreContent = moreContent.ToString();
                data.RevenueItemId = moreContent;
            }
            else
            {
                data.MoreContent = row["詳細内容"].ToString();
            }

            int quantity;

            if (int.TryParse(row["数量"].ToString(), out quantity))
            {
                data.Quantity = quantity;
            }

            int unit;

            if (int.TryParse(row["単位"].ToString(), out unit))
            {
                data.Unit = unit;
            }

            double unitPrice;

            if (double.TryParse(row["単価"].ToString(), out unitPrice))
            {
                data.UnitPrice = unitPrice;
            }

            data.Remarks = row["備考"].ToString();

            int salesDetailsID;

            if (int.TryParse(row["売上詳細id"].ToString(), out salesDetailsID))
            {
                data.SalesDetailsID = salesDetailsID;
            }

            double unitPriceTax;

            if (double.TryParse(row["税込み単価"].ToString(), out unitPriceTax))
            {
                data.UnitPriceTax = unitPriceTax;
            }

            // Unlike the other columns, this uses double.Parse, so a non-empty value that is not a
            // number throws and the slip is not opened.
            if (row["ドル単価"] != null && !string.IsNullOrEmpty(row["ドル単価"].ToString()))
            {
                data.UnitPriceDol = double.Parse(row["ドル単価"].ToString());
            }

            return data;
        }

        /// <summary>
        /// Builds the lists and grid, then fills the controls. The order matters: SetGridMember
        /// must fill _DetailDatas before lines are mapped, lines must be in the grid before
        /// setUnitPrice, and setTermsDataForUIControl must run before the final tax-exemption and
        /// price pass.
        /// </summary>
        private void SalesInputForm_Load(object sender, EventArgs e)
        {
            try
            {
                //グリッドデザイン変更処理
                CommonConstantClass.setPrettyDataGridView(grid);

                // Appends the configured version to the window title, for example "Sales [Rev
                // 1.2]".
                this.Text = string.Format("{0} [Rev {1}]", this.Text, CommonClassLib.Globals.InitParam.VERSION);

                // In CM mode the form takes the M icon and the CM background colour.
                if (CommonClassLib.Globals.InitParam.Mode.AppMode.Equals(CommonProcessLib.CommonConstantClass.APP_MODE_CM))
                {
                    Icon = PayMaster.Properties.Resources.iconM;
                    BackColor = CommonProcessLib.CommonConstantClass.CM_FORM_COLOR;
                }

                #region 項目の作成

                // Menu item 0 is copy and item 1 is paste. cms_gridMenu_Opened enables them by the
                // same positions.
                cms_gridMenu.Opened += cms_gridMenu_Opened;
                cms_gridMenu.Items[0].Click += new EventHandler(cms_CopyMenu_Click);
                cms_gridMenu.Items[1].Click += new EventHandler(cms_PasteMenu_Click);


                // Creates the empty copy buffer that the menu handlers use.
                setGridmenu();
                // 顧客名
                SetCustomerNameComboBox();
                // グリットの項目作成
                SetGridMember();
                #endregion 項目の作成


                int num;
                DataRow Dr;
                foreach (SalesInputData p in _SalesListDatas)
                {
                    num = 0;
                    // Lines with an empty 詳細内容 keep whatever names ShowDialog read.
                    if (!string.IsNullOrEmpty(p.MoreContent))
                    {
                        if (!int.TryParse(p.MoreContent, out num))
                        {
                            // Free-text content such as "調整" is looked up as the OtherCode row, so
                            // the line shows that row's name.
                            num = OtherCode;
                        }
                        // Find works on the table's primary key and returns null when the key is
                        // absent; such a line keeps what ShowDialog read. _DetailDatas must be
                        // filled (by SetGridMember) before this loop.
                        Dr = _DetailDatas.Find(num);
                        if (Dr == null)
                        {
                            continue;
                        }
                        p.ProcessName = Dr["工程名"].ToString();
                        // These parse the master's own columns, so a non-numeric value there
                        // throws into the catch below.
                        p.ProcessDetailsNo = int.Parse(Dr["工程詳細no"].ToString());
                        p.ProcessMoreName = Dr["工程詳細名"].ToString();
                        p.RevenueItemId = int.Parse(Dr["売上項目id"].ToString());
                    }
                }

                #region 日時検索で指定されている時の処理

                // Defaults for a new slip. For an existing slip, setTermsDataForUIControl replaces
                // them with the saved values.
                dtp_DocumentDate.Value = DateTime.Now;


                dtp_BillingDate.Value = null;

                dtp_DatePayment.Value = null;


                #endregion 日付検索で指定されている時の処理

                // 消費税率の取得
                getConsumptionTaxTableData();

                // Rows are added in list order with no price yet; setUnitPrice fills price and
                // amount at the end.
                foreach (SalesInputData data in _SalesListDatas)
                {
                    setGridData(data);
                }

                setTermsDataForUIControl();

                checkTaxExemption();

                // Computes each row's price and amount and the totals for the controls as they are
                // now set.
                setUnitPrice();
            }
            catch (Exception f)
            {
                // Load errors are only shown, so the form stays open with whatever was filled
                // before the failure.
                MessageBox.Show(f.Message, Application.ProductName, MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// 条件のデータをInput画面にセットする時に、個別処理を行う。
        /// </summary>
        private void setTermsDataForUIControl()
        {
            // Insert mode never sets _searchData, so the controls keep their defaults.
            if (_searchData == null)
            {
                return;
            }

            if (_searchData.InstructionsNum != null)
            {
                string[] instructionsNums = _searchData.InstructionsNum.Split(',');

                for (int i = 0; i < instructionsNums.Length; i++)
                {
                    string instructionsNum = instructionsNums[i];

                    // Numbers are added to the box's existing text, one per line. "A1,A2" shows as
                    // A1 and A2 on separate lines.
                    lbx_InstructionsNumber.Text += instructionsNum;

                    if (i < instructionsNums.Length - 1)
                    {
                        lbx_InstructionsNumber.Text += Environment.NewLine;
                    }
                }
            }
            else
            {
                lbx_InstructionsNumber.Text = string.Empty;
            }

            if (_searchData.EstimatedNum != null)
            {
                // Estimate numbers are listed one per line in the same way.
                string[] estimatedNums = _searchData.EstimatedNum.Split(',');

                for (int i = 0; i < estimatedNums.Length; i++)
                {
                    string estimatedNum = estimatedNums[i];

                    tbx_EstimateNum.Text += estimatedNum;

                    if (i < estimatedNums.Length - 1)
                    {
                        tbx_EstimateNum.Text += Environment.NewLine;
                    }
                }
            }

            // 見積書番号
            txb_CostQuoteNo.Text = _searchData.CostQuoteNo;

            // 伝票番号
            tbx_SlipNum.Text = _searchData.SlipNum;

            // 顧客
            if (string.IsNullOrEmpty(_searchData.Customer))
            {
                cmb_CustomerName.ItemSelect(CommonProcessLib.CommonConstantClass._BlankCode);
            }
            else
            {
                // Matches the stored 顧客id against each item's _Code, then selects by Id (得意先コード)
                // and shows that code. With no match the blank entry set up earlier stays
                // selected.
                foreach (CustomComboBoxItemType item in cmb_CustomerName.Items)
                {
                    if (item._Code.Equals(_searchData.Customer))
                    {
                        cmb_CustomerName.ItemSelect(item.Id);
                        tbx_CustomerCode.Text = item.Id;

                        break;
                    }
                }
            }

            // 社員
            if (string.IsNullOrEmpty(_searchData.SalesRepresentative))
            {
                // With no saved representative, the "0" item is selected.
                cmb_Sales.ItemSelect("0");
            }
            else
            {
                cmb_Sales.ItemSelect(_searchData.SalesRepresentative);
            }

            // 伝票日付
            dtp_DocumentDate.Value = _searchData.DocumentDate;

            // 消費税の取得       
            getConsumptionTaxTableData();

            // 請求日
            dtp_BillingDate.Value = _searchData.BillingDate;

            // 入金日
            dtp_DatePayment.Value = _searchData.DatePayment;

            // An empty customer leaves 0, which no 顧客id has, so the list holds only the blank entry.
            int customerId;
            int.TryParse(_searchData.Customer, out customerId);
            // Rebuilds the billing list for this customer, which also resets the selection to
            // blank before the saved number is chosen.
            setBillingData(customerId);



            // BillingNo always has a value here, because ShowDialog(int) aborts when 請求先no can't
            // be parsed.
            cmb_Billing.ItemSelect(_searchData.BillingNo.Value.ToString());
            txb_Billing.Text = _searchData.BillingNo.Value.ToString();


            //請求データの取得
            if (cmb_Billing.SelectedItem.Id != CommonProcessLib.CommonConstantClass._BlankCode)
            {
                getBillingData(int.Parse(cmb_Billing.SelectedItem.Id));
                
                if (_searchData.BillingDate != null)
                {
                    dtp_BillingDate.Value = _searchData.BillingDate;
                }
                else
                {
                    setBillingDate(_MasterCustomerRegData);
                }

                if (_searchData.DatePayment != null)
                {
                    dtp_DatePayment.Value = _searchData.DatePayment;
                }
                else
                {
                    setDatePayment(_MasterCustomerRegData);
                }
            }

            // 1 selects confirmed; any other value, including the default, selects interim.
            if (_searchData.Billing == 1)
                rdb_Confirm.Checked = true;
            else
                rdb_Interim.Checked = true;

            if (string.IsNullOrEmpty(_searchData.TaxCategory))
            {
                // With no saved tax category, the first category in the list is selected.
                cmb_TaxCategory.SelectedIndex = 0;
            }
            else
            {
                cmb_TaxCategory.ItemSelect(_searchData.TaxCategory);
            }

            cmb_TaxationMethod.ItemSelect(_searchData.TaxationMethod.ToString());
            // Sets the price column header for the loaded taxation method.
            checkTaxationMethod();

            tbx_Discount.Text = _searchData.Discount.ToString();

            txb_Memo.Text = _searchData.Memo;
            /*処理備考*/
            txb_ProcessMemo.Text = _searchData.ProcessMemo;

            // Any flag other than the yen value, including one that could not be parsed, selects
            // dollars.
            if (_searchData.CurrencyFlag == (int)CommonConstantClass.CurrencyFlag.円)
            {
                rbn_En.Checked = true;
            }
            else
            {
                rbn_Dol.Checked = true;
            }

            if (_searchData.ExchangeRate != null)
            {
                tbx_Rate.Text = _searchData.ExchangeRate.ToString();
            }
            else
            {
                tbx_Rate.Text = string.Empty;
            }

            // 1 selects real registration; any other value selects dummy. The send status below
            // follows the same rule.
            if (_searchData.RegistrationStatus == 1)
            {
                rbt_Real.Checked = true;
            }
            else
            {
                rbt_Dummy.Checked = true;
            }

            if (_searchData.sendStatus == 1)
            {
                rbt_Send.Checked = true;
            }
            else
            {
                rbt_NotSend.Checked = true;
            }

            // Runs again now that the taxation method is set, so the tax category is enabled or
            // disabled to match it.
            checkTaxExemption();

            _isInstructionsNumber = true;
        }

        /// <summary>
        /// 顧客名一覧プルダウンを作成する
        /// </summary>
        private void SetCustomerNameComboBox()
        {
            DBAccess dba = null;

            try
            {
                CustomComboBoxItemType c;

                //社員
                List<CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType> staffLists =
                    new List<CommonClassLib.Types.Db.Tables.PostgreSQL.社員マスターTableDataSetType>();

                // Only staff returned by GetWithoutGoOffWorkDay appear in the representative list.
                foreach (CommonProcessLib.Types.StaffData staffData in CommonProcessLib.Process.StaffInfo.GetWithoutGoOffWorkDay())
                {
                    staffLists.Add(staffData.Get社員());
                }

                cmb_Sales.Create(staffLists.ToArray(), true);
                // Selects the first representative entry; setTermsDataForUIControl may change it.
                cmb_Sales.SelectedIndex = 0;

                dba = new DBAccess();

                dba.Connect();

                #region 消費税

                // Tax categories come from 区分マスター, with 区分コード as Id and 名称 as text. Taxation
                // methods below are filled the same way.
                DataRowCollection rows = dba.Select区分マスターFor区分id(CommonProcessLib.CommonConstantClass.区分コード_税区分);

                foreach (DataRow r in rows)
                {
                    c = new CustomComboBoxItemType(r["区分コード"].ToString(), r["名称"].ToString());

                    cmb_TaxCategory.Items.Add(c);
                }
                cmb_TaxCategory.SelectedIndex = 0;
       
                #endregion 消費税

                #region 課税方法

                rows = dba.Select区分マスターFor区分id(CommonProcessLib.CommonConstantClass.区分コード_課税方法);

                foreach (DataRow r in rows)
                {
                    c = new CustomComboBoxItemType(r["区分コード"].ToString(), r["名称"].ToString());

                    cmb_TaxationMethod.Items.Add(c);
                }
                cmb_TaxationMethod.SelectedIndex = 0;

                #endregion 課税方法

                #region 顧客
                rows = dba.Select顧客マスター();

                foreach (DataRow r in rows)
                {
                    // The item's Id is the customer code and its _Code is 顧客id.
                    // setTermsDataForUIControl matches the slip's customer by _Code.
                    c = new CustomComboBoxItemType(r["得意先コード"].ToString(), r["会社名"].ToString());
                    c._Code = r["顧客id"].ToString();
                                       
                    cmb_CustomerName.Items.Add(c);
                }

                // 最初に空白を挿入する
                c = new CustomComboBoxItemType(CommonProcessLib.CommonConstantClass._BlankCode, CommonProcessLib.CommonConstantClass._BlankName);
                c._Code = CommonProcessLib.CommonConstantClass._BlankCode;
                // The blank entry is inserted at index 0 after the customers are loaded, so it is
                // listed first.
                cmb_CustomerName.Items.Insert(0, c);
                cmb_CustomerName.SelectedValue = CommonProcessLib.CommonConstantClass._BlankCode;

                #endregion 顧客
            }
            catch (Exception f)
            {
                // Errors are shown and not rethrown, so Load goes on with whatever lists were
                // filled.
                MessageBox.Show(f.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                if (dba != null)
                {
                    dba.Disconnect();
                }
            }
        }

        #region 見積

        /// <summary>
        /// 指示書番号ごとに、業務マスターの見積データ(売上連絡用メモ、見積番号、見積書1no～4no)の行を取得する
        /// </summary>
        /// <param name="dba">接続済みのDBAccess</param>
        /// <param name="keys">指示書番号</param>
        /// <returns>全指示書番号の行(無ければ空のリスト)</returns>
        private List<DataRow> get見積データ関係For指示書番号(DBAccess dba, string[] keys)
        {
            List<DataRow> rows = new List<DataRow>();

            // Rows are gathered key by key, so their order follows the instruction numbers on the
            // slip.
            foreach (string key in keys)
            {
                foreach (DataRow row in dba.Select業務マスターFor指示書no(key))
                {
                    rows.Add(row);
                }
            }

            return rows;
        }

        /// <summary>
        /// 行の列の見積番号が空でなければ、積み上げた文字列にカンマ区切りで加える
        /// </summary>
        /// <param name="row">業務マスターの行</param>
        /// <param name="columnName">見積番号の列名</param>
        /// <param name="accumulated">これまでの見積番号</param>
        /// <returns>加えた後の見積番号</returns>
        private string setDataRowData(DataRow row, string columnName, string accumulated)
        {
            // An empty column leaves the list unchanged. With accumulated "E1" and value "Q1" the
            // result is "E1,Q1". With accumulated empty the result is just "Q1", with no leading
            // comma.
            string value = row[columnName].ToString();

            if (string.IsNullOrEmpty(value))
            {
                return accumulated;
            }

            return string.IsNullOrEmpty(accumulated) ? value : accumulated + "," + value;
        }

        #endregion 見積

        #region グリッドのメニュー

        /// <summary>
        /// グリッドの右クリックメニューを使えるようにする(コピーの控えを空で作る)
        /// </summary>
        private void setGridmenu()
        {
            _copyBuffer = new List<SalesInputData>();
        }

        /// <summary>
        /// メニューを開いた時、行が選ばれていればコピー、控えがあれば貼り付けを使えるようにする
        /// </summary>
        private void cms_gridMenu_Opened(object sender, EventArgs e)
        {
            // Copy needs at least one selected row, and paste needs something already copied.
            cms_gridMenu.Items[0].Enabled = grid.SelectedRows.Count > 0;
            cms_gridMenu.Items[1].Enabled = _copyBuffer.Count > 0;
        }

        /// <summary>
        /// 選ばれた明細行を上から順に控える
        /// </summary>
        private void cms_CopyMenu_Click(object sender, EventArgs e)
        {
            try
            {
                // Each copy replaces the buffer rather than adding to it.
                _copyBuffer.Clear();

                // Rows are copied in grid order, whatever order they were selected in.
                foreach (DataGridViewRow row in grid.SelectedRows.Cast<DataGridViewRow>().OrderBy(r => r.Index))
                {
                    // A deep copy keeps later edits to the source line out of the buffer.
                    _copyBuffer.Add(((SalesInputData)row.Tag).DeepCopy());
                }
            }
            catch (Exception f)
            {
                MessageBox.Show(f.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// 控えた明細を、この伝票の新しい明細(詳細番号は続き番号)として伝票とグリッドの最後に加える
        /// </summary>
        private void cms_PasteMenu_Click(object sender, EventArgs e)
        {
            try
            {
                foreach (SalesInputData data in _copyBuffer)
                {
                    // The buffer is copied again for each paste, so pasting twice gives two
                    // separate lines.
                    SalesInputData line = data.DeepCopy();

                    // Pasted lines belong to this slip. In insert mode _SlipNum is 0.
                    line.SlipNum = _SlipNum;
                    // Each pasted line takes the next free detail number. With existing numbers 1,
                    // 2 and 5, the next line gets 6, then 7.
                    line.MoreNum = _SalesListDatas.Count == 0 ? 1 : _SalesListDatas.Max(d => d.MoreNum) + 1;

                    _SalesListDatas.Add(line);

                    setGridData(line);
                }

                // Prices, amounts and totals are recomputed once, after all lines are added.
                setUnitPrice();
            }
            catch (Exception f)
            {
                MessageBox.Show(f.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion グリッドのメニュー

        #region 明細

        /// <summary>
        /// 詳細内容が数字でない(自由記述の)明細の売上項目id。売上項目マスターの「その他」の行
        /// </summary>
        private const int OtherCode = 999;

        /// <summary>
        /// 単位の区分コードと名称
        /// </summary>
        private Dictionary<int, string> _UnitNames = new Dictionary<int, string>();

        /// <summary>
        /// 売上項目マスターを_DetailDatasに読み(売上項目idを主キーに)、詳細内容と単位の選択肢を作る。
        /// 選択肢は名称で持つ(Monoのコンボ列はValueMemberから表示名を引かないため)
        /// </summary>
        private void SetGridMember()
        {
            // There is no catch here, so a failure reaches Load's catch after the connection is
            // closed.
            DBAccess dba = null;

            try
            {
                dba = new DBAccess();

                dba.Connect();

                // 詳細内容
                _DetailDatas = dba.Select売上項目マスター();

                // The primary key is set only when the master has rows. Load's Find relies on it.
                if (_DetailDatas.Count > 0)
                {
                    DataTable details = _DetailDatas[0].Table;

                    details.PrimaryKey = new DataColumn[] { details.Columns["売上項目id"] };
                }

                // The detail column lists item names in master order.
                foreach (DataRow r in _DetailDatas)
                {
                    clm_Detail.Items.Add(r["工程詳細名"].ToString());
                }

                // 単位
                foreach (DataRow r in dba.Select区分マスターFor区分id(CommonConstantClass.区分コード_単位))
                {
                    // Maps 区分コード to 名称 so setGridData can show a line's unit by name. A repeated
                    // code keeps the last name.
                    _UnitNames[(int)r["区分コード"]] = r["名称"].ToString();

                    clm_Unit.Items.Add(r["名称"].ToString());
                }
            }
            finally
            {
                if (dba != null)
                {
                    dba.Disconnect();
                }
            }
        }

        /// <summary>
        /// 明細を1行グリッドに加える。単価と金額はsetUnitPriceで入る
        /// </summary>
        /// <param name="data">明細</param>
        private void setGridData(SalesInputData data)
        {
            // Rows.Add() returns the new row's index, which is used to fetch the row.
            DataGridViewRow row = grid.Rows[grid.Rows.Add()];

            // The row keeps its line, so copy and the price pass read the line itself.
            row.Tag = data;

            row.Cells[clm_InstructionsNumber.Index].Value = data.InstructionsNo;

            // Load has put the item's 工程詳細名 into the line, free-text lines through OtherCode.
            if (!string.IsNullOrEmpty(data.MoreContent))
            {
                row.Cells[clm_Detail.Index].Value = data.ProcessMoreName;
            }

            row.Cells[clm_ModelName.Index].Value = data.ModelName;

            // Quantity is shown as stored; the price and amount columns stay empty until
            // setUnitPrice.
            row.Cells[clm_Quantity.Index].Value = data.Quantity;

            // A line without a unit (0) leaves the cell empty.
            if (_UnitNames.ContainsKey(data.Unit))
            {
                row.Cells[clm_Unit.Index].Value = _UnitNames[data.Unit];
            }

            row.Cells[clm_Remarks.Index].Value = data.Remarks;
        }

        #endregion 明細

        #region 消費税・金額

        /// <summary>
        /// 伝票日付(空なら今日)に適用される消費税率を_consumptionTaxTableDataに読む。無ければnull
        /// </summary>
        private void getConsumptionTaxTableData()
        {
            DBAccess dba = null;

            try
            {
                dba = new DBAccess();

                dba.Connect();

                // With no document date, today's rate is used. The date picker must be set before
                // this is called.
                DataRowCollection rows = dba.Select消費税テーブルFor日付(dtp_DocumentDate.Value ?? DateTime.Today);

                // Cleared first, so a date with no matching rate leaves no rate from an earlier
                // date.
                _consumptionTaxTableData = null;

                if (rows.Count > 0)
                {
                    _consumptionTaxTableData = new ConsumptionTaxTableData();
                    // Only the first returned row is used.
                    _consumptionTaxTableData.StartDate = (DateTime)rows[0]["適用開始日"];
                    _consumptionTaxTableData.Rate = Convert.ToDouble(rows[0]["税率"]);
                }
            }
            finally
            {
                if (dba != null)
                {
                    dba.Disconnect();
                }
            }
        }

        /// <summary>
        /// 選ばれている区分コード(未選択は0)
        /// </summary>
        private int getSelectedCode(CustomComboBox comboBox)
        {
            int code = 0;

            if (comboBox.SelectedItem != null)
            {
                // An Id that is not a number also gives 0.
                int.TryParse(comboBox.SelectedItem.Id, out code);
            }

            return code;
        }

        /// <summary>
        /// 単価列の見出しを課税方法に合わせる(税込は税込み単価)
        /// </summary>
        private void checkTaxationMethod()
        {
            // Tax-inclusive slips show the tax-inclusive price column.
            if (getSelectedCode(cmb_TaxationMethod) == CommonConstantClass.税込コード)
            {
                clm_UnitPrice.HeaderText = "税込み単価";
            }
            else
            {
                clm_UnitPrice.HeaderText = "単価";
            }
        }

        /// <summary>
        /// 非課税の伝票では税区分を使わないため、選べないようにする
        /// </summary>
        private void checkTaxExemption()
        {
            // The tax category is enabled for every taxation method except 非課税.
            cmb_TaxCategory.Enabled = getSelectedCode(cmb_TaxationMethod) != CommonConstantClass.非課税コード;
        }

        /// <summary>
        /// 通貨と課税方法で各明細の単価(円: 単価、税込は税込み単価、ドル: ドル単価)と金額を入れ、
        /// 合計から値引を引いた合計金額と消費税を、税区分ごとに請求先の端数で丸めて表示する
        /// </summary>
        private void setUnitPrice()
        {
            // Price, amount and tax are all computed from the line data in each row's Tag. Grid
            // cells are only written, never read.
            bool isDollar = rbn_Dol.Checked;

            int taxationMethod = getSelectedCode(cmb_TaxationMethod);

            int taxCategory = getSelectedCode(cmb_TaxCategory);

            // 端数は請求先の顧客マスターのもの。請求先が無い、または未設定なら切り捨て
            int fraction = (int)CommonConstantClass.端数処理.切り捨て;

            // A billing customer with no 端数 set also falls back to 切り捨て.
            if (_MasterCustomerRegData != null && _MasterCustomerRegData.Fraction.HasValue)
            {
                fraction = _MasterCustomerRegData.Fraction.Value;
            }

            // 非課税、または税率が無ければ消費税は0
            double rate = 0;

            if (_consumptionTaxTableData != null && taxationMethod != CommonConstantClass.非課税コード)
            {
                rate = _consumptionTaxTableData.Rate;
            }

            // 税込の金額は税を含むので、含まれる税を取り出す
            Func<double, double> taxOf = amount => taxationMethod == CommonConstantClass.税込コード
                ? amount * rate / (100 + rate)
                : amount * rate / 100;

            // With a 10% rate, a tax-exclusive amount of 1,000 gives 1000 × 10 / 100 = 100 tax. A
            // tax-inclusive amount of 1,100 gives 1100 × 10 / 110 = 100, the tax already contained
            // in it.
            double total = 0;

            double tax = 0;

            foreach (DataGridViewRow row in grid.Rows)
            {
                // Every grid row must carry a SalesInputData in its Tag, as setGridData sets it.
                SalesInputData data = (SalesInputData)row.Tag;

                // Dollar slips use the dollar price whatever the taxation method. Yen slips use
                // the tax-inclusive price only for 税込.
                double price = isDollar ? data.UnitPriceDol
                    : taxationMethod == CommonConstantClass.税込コード ? data.UnitPriceTax : data.UnitPrice;

                // Each line amount is rounded before it is added, so the total is a sum of rounded
                // amounts.
                double amount = getRounded(price * data.Quantity, isDollar, fraction);

                row.Cells[clm_UnitPrice.Index].Value = price;

                row.Cells[clm_Amount.Index].Value = amount;

                total += amount;

                // 明細ごと rounds each line's tax separately. For example, two lines of 333 at 10%
                // each give their own rounded tax on 33.3, rather than one tax on 666.
                if (taxCategory == (int)CommonConstantClass.税区分.明細ごと)
                {
                    tax += getRounded(taxOf(amount), isDollar, fraction);
                }
            }

            double discount;

            // With NumberStyles.Number, "1,000" parses as 1000. Empty or invalid text leaves the
            // discount at 0.
            double.TryParse(tbx_Discount.Text, System.Globalization.NumberStyles.Number, null, out discount);

            total -= discount;

            if (taxCategory == (int)CommonConstantClass.税区分.明細ごと)
            {
                // With tax per line, the discount's own rounded tax is subtracted from the summed
                // line taxes.
                tax -= getRounded(taxOf(discount), isDollar, fraction);
            }
            else if (taxCategory == (int)CommonConstantClass.税区分.伝票ごと)
            {
                // With tax per slip, one tax is computed on the total after the discount.
                tax = getRounded(taxOf(total), isDollar, fraction);
            }
            else
            {
                // 締め時一括は請求の締めでまとめて計算するため、伝票では0
                tax = 0;
            }

            // Dollar slips label the price column as the dollar price; yen slips take the header
            // from the taxation method.
            if (isDollar)
            {
                clm_UnitPrice.HeaderText = "ドル単価";
            }
            else
            {
                checkTaxationMethod();
            }

            // Dollar totals show two decimals, for example 1,234.50; yen totals show whole
            // numbers, for example 1,235.
            string format = isDollar ? "#,0.00" : "#,0";

            tbx_TotalAmount.Text = total.ToString(format);

            tbx_TotalTax.Text = tax.ToString(format);
        }

        /// <summary>
        /// 端数処理で丸める。円は1円、ドルは1セント単位
        /// </summary>
        private double getRounded(double value, bool isDollar, int fraction)
        {
            // Dollars are scaled to cents before the fraction rule and divided back after it.
            // 12.345 dollars reaches getFraction as 1234.5, and the result is then divided by 100.
            double unit = isDollar ? 100 : 1;

            // Rounding to 6 places first keeps float noise (e.g. 99.999999) out of floor and ceiling.
            return CommonConstantClass.getFraction(Math.Round(value * unit, 6), fraction) / unit;
        }

        #endregion 消費税・金額

        #region 請求

        /// <summary>
        /// 顧客の請求先をcmb_Billingに入れる(Idは請求先no、先頭は空白で、空白を選んでおく)
        /// </summary>
        /// <param name="customerId">顧客ID</param>
        private void setBillingData(int customerId)
        {
            DBAccess dba = null;

            try
            {
                dba = new DBAccess();

                dba.Connect();

                // Cleared so that switching customers never leaves billing entries from the
                // previous customer.
                cmb_Billing.Items.Clear();

                CustomComboBoxItemType c = new CustomComboBoxItemType(CommonProcessLib.CommonConstantClass._BlankCode, CommonProcessLib.CommonConstantClass._BlankName);
                c._Code = CommonProcessLib.CommonConstantClass._BlankCode;
                // The blank entry goes first, before any billing rows.
                cmb_Billing.Items.Add(c);

                // Customer id 0 matches nothing here, so only the blank entry remains.
                foreach (DataRow r in dba.Select請求先マスターFor顧客id(customerId))
                {
                    cmb_Billing.Items.Add(new CustomComboBoxItemType(r["請求先no"].ToString(), r["会社名"].ToString()));
                }

                // Always leaves the blank entry selected; callers pick the saved entry afterward.
                cmb_Billing.SelectedIndex = 0;
            }
            finally
            {
                if (dba != null)
                {
                    dba.Disconnect();
                }
            }
        }

        /// <summary>
        /// 請求先と、請求先となる顧客の顧客マスターを読む(_billingMasterData、_MasterCustomerRegData)
        /// </summary>
        /// <param name="billingNo">請求先no</param>
        private void getBillingData(int billingNo)
        {
            DBAccess dba = null;

            try
            {
                dba = new DBAccess();

                dba.Connect();

                // The 請求先no must exist. With no row, indexing throws to the caller after the
                // connection is closed.
                DataRow r = dba.Select請求先マスターFor請求先no(billingNo)[0];

                _billingMasterData = new BillingMasterData();
                _billingMasterData.BillingNo = (int)r["請求先no"];
                _billingMasterData.CustomerID = (int)r["顧客id"];
                _billingMasterData.BillingCustomerID = (int)r["請求先顧客id"];

                // The customer settings are those of the billing customer (請求先顧客id), taken from
                // the same row.
                _MasterCustomerRegData = new MasterCustomerRegData();
                _MasterCustomerRegData.CustomerID = _billingMasterData.BillingCustomerID;
                _MasterCustomerRegData.CustomerCode = r["得意先コード"].ToString();
                _MasterCustomerRegData.CustomerName = r["会社名"].ToString();
                // Empty columns become null through "as int?", so each setting is simply absent.
                _MasterCustomerRegData.CutoffDate1 = r["締日1"] as int?;
                _MasterCustomerRegData.CutoffDate2 = r["締日2"] as int?;
                _MasterCustomerRegData.DateRecoveryMonths = r["請求回収月"] as int?;
                _MasterCustomerRegData.DateRecoveryDay = r["請求回収日"] as int?;
                _MasterCustomerRegData.Fraction = r["端数"] as int?;
            }
            finally
            {
                if (dba != null)
                {
                    dba.Disconnect();
                }
            }
        }

        /// <summary>
        /// 請求日: 伝票日付以降で最初の締日(締日1か締日２)。月末を越える締日はその月の末日
        /// </summary>
        /// <param name="m">請求先の顧客マスター</param>
        private void setBillingDate(MasterCustomerRegData m)
        {
            // Without a document date, the billing date is left as it is.
            if (dtp_DocumentDate.Value == null)
            {
                return;
            }

            // Only the date part counts, so a cut-off on the document day itself qualifies.
            DateTime documentDate = dtp_DocumentDate.Value.Value.Date;

            DateTime? billingDate = null;

            // The first cut-off on or after the document date falls in its month or the next.
            for (int i = 0; i < 2; i++)
            {
                // The current and the next month are enough, because any cut-off in the next month
                // falls after the document date.
                DateTime month = new DateTime(documentDate.Year, documentDate.Month, 1).AddMonths(i);

                foreach (int? cutoff in new int?[] { m.CutoffDate1, m.CutoffDate2 })
                {
                    if (cutoff.HasValue)
                    {
                        DateTime day = getDayOfMonth(month, cutoff.Value);

                        // Picks the earliest day on or after the document date. With cut-offs 15
                        // and 31 and a document date of 20 January, 31 January is chosen. With
                        // only 15, 15 February is chosen.
                        if (day >= documentDate && (billingDate == null || day < billingDate))
                        {
                            billingDate = day;
                        }
                    }
                }
            }

            // With neither cut-off set, this clears the billing date.
            dtp_BillingDate.Value = billingDate;
        }

        /// <summary>
        /// 入金予定日: 請求日から請求回収日(月)か月後の、請求回収日(日)
        /// </summary>
        /// <param name="m">請求先の顧客マスター</param>
        private void setDatePayment(MasterCustomerRegData m)
        {
            // If the billing date or either recovery value is missing, the payment date is left as
            // it is.
            if (dtp_BillingDate.Value == null || !m.DateRecoveryMonths.HasValue || !m.DateRecoveryDay.HasValue)
            {
                return;
            }

            DateTime billingDate = dtp_BillingDate.Value.Value;

            // Counts whole months from the first of the billing month. A billing date of 31
            // January with 1 month gives February.
            DateTime month = new DateTime(billingDate.Year, billingDate.Month, 1).AddMonths(m.DateRecoveryMonths.Value);

            // With recovery day 31, that February month gives the last day of February.
            dtp_DatePayment.Value = getDayOfMonth(month, m.DateRecoveryDay.Value);
        }

        /// <summary>
        /// 月の指定日。月末を越える日はその月の末日
        /// </summary>
        private static DateTime getDayOfMonth(DateTime month, int day)
        {
            // Only the upper end is clamped: day 31 in April gives 30 April. The day must be 1 or
            // more.
            return new DateTime(month.Year, month.Month, Math.Min(day, DateTime.DaysInMonth(month.Year, month.Month)));
        }

        #endregion 請求
    }
}
