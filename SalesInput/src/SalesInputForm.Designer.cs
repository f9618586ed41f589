namespace SalesInput
{
    partial class SalesInputForm
    {
        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.tbx_SlipNum = new CommonControlsLib.Controls.CustomTextBox();
            this.tbx_EstimateNum = new CommonControlsLib.Controls.CustomTextBox();
            this.tbx_CustomerCode = new CommonControlsLib.Controls.CustomTextBox();
            this.cmb_CustomerName = new CommonControlsLib.Controls.CustomComboBox();
            this.cmb_Sales = new CommonControlsLib.Controls.CustomComboBox();
            this.btn_Detail = new System.Windows.Forms.Button();
            this.btn_CutoffDateAuto = new System.Windows.Forms.Button();
            this.grid = new System.Windows.Forms.DataGridView();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rdb_Interim = new System.Windows.Forms.RadioButton();
            this.rdb_Confirm = new System.Windows.Forms.RadioButton();
            this.btn_Registration = new System.Windows.Forms.Button();
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.cms_gridMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.cms_CopyMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.cms_PasteMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.button1 = new System.Windows.Forms.Button();
            this.dtp_BillingDate = new CommonControlsLib.Controls.CustomDateTimePicker();
            this.label11 = new System.Windows.Forms.Label();
            this.dtp_DatePayment = new CommonControlsLib.Controls.CustomDateTimePicker();
            this.label12 = new System.Windows.Forms.Label();
            this.btn_DatePaymentAuto = new System.Windows.Forms.Button();
            this.btn_InstructionsNumber = new System.Windows.Forms.Button();
            this.tbx_TotalTax = new CommonControlsLib.Controls.CustomTextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn5 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn6 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn7 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tbx_TotalAmount = new CommonControlsLib.Controls.CustomTextBox();
            this.label15 = new System.Windows.Forms.Label();
            this.lbx_InstructionsNumber = new CommonControlsLib.Controls.CustomTextBox();
            this.label8 = new System.Windows.Forms.Label();
            this.txb_Amount_Hidde = new CommonControlsLib.Controls.CustomTextBox();
            this.label9 = new System.Windows.Forms.Label();
            this.cmb_Billing = new CommonControlsLib.Controls.CustomComboBox();
            this.label14 = new System.Windows.Forms.Label();
            this.txb_Billing = new CommonControlsLib.Controls.CustomTextBox();
            this.label18 = new System.Windows.Forms.Label();
            this.grb_Currency = new System.Windows.Forms.GroupBox();
            this.rbn_Dol = new System.Windows.Forms.RadioButton();
            this.rbn_En = new System.Windows.Forms.RadioButton();
            this.btn_Rate = new System.Windows.Forms.Button();
            this.tbx_Rate = new CommonControlsLib.Controls.CustomTextBoxForNumberOnly();
            this.txb_ProcessMemo = new CommonControlsLib.Controls.CustomTextBox();
            this.label19 = new System.Windows.Forms.Label();
            this.btn_EstimateNum = new System.Windows.Forms.Button();
            this.grb_RegistrationStatus = new System.Windows.Forms.GroupBox();
            this.rbt_Dummy = new System.Windows.Forms.RadioButton();
            this.rbt_Real = new System.Windows.Forms.RadioButton();
            this.txb_CostQuoteNo = new CommonControlsLib.Controls.CustomTextBox();
            this.clm_InstructionsNumber = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clm_Detail = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.clm_ModelName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clm_Quantity = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clm_Unit = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.clm_UnitPrice = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clm_Amount = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.clm_Remarks = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label10 = new System.Windows.Forms.Label();
            this.dtp_DocumentDate = new CommonControlsLib.Controls.CustomDateTimePicker();
            this.label13 = new System.Windows.Forms.Label();
            this.cmb_TaxCategory = new CommonControlsLib.Controls.CustomComboBox();
            this.label16 = new System.Windows.Forms.Label();
            this.cmb_TaxationMethod = new CommonControlsLib.Controls.CustomComboBox();
            this.label17 = new System.Windows.Forms.Label();
            this.tbx_Discount = new CommonControlsLib.Controls.CustomTextBoxForNumberOnly();
            this.sendStatusBox = new System.Windows.Forms.GroupBox();
            this.rbt_NotSend = new System.Windows.Forms.RadioButton();
            this.rbt_Send = new System.Windows.Forms.RadioButton();
            this.txb_Memo = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.grid)).BeginInit();
            this.cms_gridMenu.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.sendStatusBox.SuspendLayout();
            this.grb_RegistrationStatus.SuspendLayout();
            this.grb_Currency.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Name = "label1";
            this.label1.Text = "伝票番号";
            // 
            // tbx_SlipNum
            // 
            this.tbx_SlipNum.Location = new System.Drawing.Point(90, 12);
            this.tbx_SlipNum.Name = "tbx_SlipNum";
            this.tbx_SlipNum.Size = new System.Drawing.Size(100, 19);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(210, 15);
            this.label10.Name = "label10";
            this.label10.Text = "伝票日付";
            // 
            // dtp_DocumentDate
            // 
            this.dtp_DocumentDate.Location = new System.Drawing.Point(280, 12);
            this.dtp_DocumentDate.Name = "dtp_DocumentDate";
            this.dtp_DocumentDate.NullValueSupport = true;
            this.dtp_DocumentDate.Size = new System.Drawing.Size(130, 19);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(430, 15);
            this.label5.Name = "label5";
            this.label5.Text = "営業担当者";
            // 
            // cmb_Sales
            // 
            this.cmb_Sales.Location = new System.Drawing.Point(510, 12);
            this.cmb_Sales.Name = "cmb_Sales";
            this.cmb_Sales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_Sales.IdField = "社員ID";
            this.cmb_Sales.NameField = "氏名";
            this.cmb_Sales.Size = new System.Drawing.Size(160, 20);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.rdb_Interim);
            this.groupBox1.Controls.Add(this.rdb_Confirm);
            this.groupBox1.Location = new System.Drawing.Point(690, 2);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(150, 40);
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "伝票発行状態";
            // 
            // rdb_Interim
            // 
            this.rdb_Interim.Location = new System.Drawing.Point(8, 16);
            this.rdb_Interim.Name = "rdb_Interim";
            this.rdb_Interim.Size = new System.Drawing.Size(65, 18);
            this.rdb_Interim.Text = "仮";
            this.rdb_Interim.UseVisualStyleBackColor = true;
            // 
            // rdb_Confirm
            // 
            this.rdb_Confirm.Location = new System.Drawing.Point(78, 16);
            this.rdb_Confirm.Name = "rdb_Confirm";
            this.rdb_Confirm.Size = new System.Drawing.Size(65, 18);
            this.rdb_Confirm.Text = "確定";
            this.rdb_Confirm.UseVisualStyleBackColor = true;
            // 
            // sendStatusBox
            // 
            this.sendStatusBox.Controls.Add(this.rbt_NotSend);
            this.sendStatusBox.Controls.Add(this.rbt_Send);
            this.sendStatusBox.Location = new System.Drawing.Point(850, 2);
            this.sendStatusBox.Name = "sendStatusBox";
            this.sendStatusBox.Size = new System.Drawing.Size(150, 40);
            this.sendStatusBox.TabStop = false;
            this.sendStatusBox.Text = "送付状態";
            // 
            // rbt_NotSend
            // 
            this.rbt_NotSend.Location = new System.Drawing.Point(8, 16);
            this.rbt_NotSend.Name = "rbt_NotSend";
            this.rbt_NotSend.Size = new System.Drawing.Size(65, 18);
            this.rbt_NotSend.Text = "未送付";
            this.rbt_NotSend.UseVisualStyleBackColor = true;
            // 
            // rbt_Send
            // 
            this.rbt_Send.Location = new System.Drawing.Point(78, 16);
            this.rbt_Send.Name = "rbt_Send";
            this.rbt_Send.Size = new System.Drawing.Size(65, 18);
            this.rbt_Send.Text = "送付済";
            this.rbt_Send.UseVisualStyleBackColor = true;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(12, 53);
            this.label3.Name = "label3";
            this.label3.Text = "得意先コード";
            // 
            // tbx_CustomerCode
            // 
            this.tbx_CustomerCode.Location = new System.Drawing.Point(90, 50);
            this.tbx_CustomerCode.Name = "tbx_CustomerCode";
            this.tbx_CustomerCode.Size = new System.Drawing.Size(100, 19);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(210, 53);
            this.label4.Name = "label4";
            this.label4.Text = "顧客名";
            // 
            // cmb_CustomerName
            // 
            this.cmb_CustomerName.Location = new System.Drawing.Point(280, 50);
            this.cmb_CustomerName.Name = "cmb_CustomerName";
            this.cmb_CustomerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_CustomerName.Size = new System.Drawing.Size(390, 20);
            // 
            // grb_RegistrationStatus
            // 
            this.grb_RegistrationStatus.Controls.Add(this.rbt_Dummy);
            this.grb_RegistrationStatus.Controls.Add(this.rbt_Real);
            this.grb_RegistrationStatus.Location = new System.Drawing.Point(690, 44);
            this.grb_RegistrationStatus.Name = "grb_RegistrationStatus";
            this.grb_RegistrationStatus.Size = new System.Drawing.Size(150, 40);
            this.grb_RegistrationStatus.TabStop = false;
            this.grb_RegistrationStatus.Text = "登録状態";
            // 
            // rbt_Dummy
            // 
            this.rbt_Dummy.Location = new System.Drawing.Point(8, 16);
            this.rbt_Dummy.Name = "rbt_Dummy";
            this.rbt_Dummy.Size = new System.Drawing.Size(65, 18);
            this.rbt_Dummy.Text = "仮登録";
            this.rbt_Dummy.UseVisualStyleBackColor = true;
            // 
            // rbt_Real
            // 
            this.rbt_Real.Location = new System.Drawing.Point(78, 16);
            this.rbt_Real.Name = "rbt_Real";
            this.rbt_Real.Size = new System.Drawing.Size(65, 18);
            this.rbt_Real.Text = "本登録";
            this.rbt_Real.UseVisualStyleBackColor = true;
            // 
            // grb_Currency
            // 
            this.grb_Currency.Controls.Add(this.rbn_En);
            this.grb_Currency.Controls.Add(this.rbn_Dol);
            this.grb_Currency.Location = new System.Drawing.Point(850, 44);
            this.grb_Currency.Name = "grb_Currency";
            this.grb_Currency.Size = new System.Drawing.Size(150, 40);
            this.grb_Currency.TabStop = false;
            this.grb_Currency.Text = "通貨";
            // 
            // rbn_En
            // 
            this.rbn_En.Location = new System.Drawing.Point(8, 16);
            this.rbn_En.Name = "rbn_En";
            this.rbn_En.Size = new System.Drawing.Size(65, 18);
            this.rbn_En.Text = "円";
            this.rbn_En.UseVisualStyleBackColor = true;
            // 
            // rbn_Dol
            // 
            this.rbn_Dol.Location = new System.Drawing.Point(78, 16);
            this.rbn_Dol.Name = "rbn_Dol";
            this.rbn_Dol.Size = new System.Drawing.Size(65, 18);
            this.rbn_Dol.Text = "ドル";
            this.rbn_Dol.UseVisualStyleBackColor = true;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(12, 91);
            this.label9.Name = "label9";
            this.label9.Text = "請求先";
            // 
            // cmb_Billing
            // 
            this.cmb_Billing.Location = new System.Drawing.Point(90, 88);
            this.cmb_Billing.Name = "cmb_Billing";
            this.cmb_Billing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_Billing.Size = new System.Drawing.Size(260, 20);
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(360, 91);
            this.label14.Name = "label14";
            this.label14.Text = "請求先No";
            // 
            // txb_Billing
            // 
            this.txb_Billing.Location = new System.Drawing.Point(430, 88);
            this.txb_Billing.Name = "txb_Billing";
            this.txb_Billing.Size = new System.Drawing.Size(60, 19);
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.Location = new System.Drawing.Point(690, 91);
            this.label18.Name = "label18";
            this.label18.Text = "為替レート";
            // 
            // tbx_Rate
            // 
            this.tbx_Rate.Location = new System.Drawing.Point(770, 88);
            this.tbx_Rate.Name = "tbx_Rate";
            this.tbx_Rate.FloatOffset = ((short)(2));
            this.tbx_Rate.Size = new System.Drawing.Size(80, 19);
            // 
            // btn_Rate
            // 
            this.btn_Rate.Location = new System.Drawing.Point(860, 86);
            this.btn_Rate.Name = "btn_Rate";
            this.btn_Rate.Size = new System.Drawing.Size(70, 23);
            this.btn_Rate.Text = "レート";
            this.btn_Rate.UseVisualStyleBackColor = true;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(12, 125);
            this.label11.Name = "label11";
            this.label11.Text = "請求日";
            // 
            // dtp_BillingDate
            // 
            this.dtp_BillingDate.Location = new System.Drawing.Point(90, 122);
            this.dtp_BillingDate.Name = "dtp_BillingDate";
            this.dtp_BillingDate.NullValueSupport = true;
            this.dtp_BillingDate.Size = new System.Drawing.Size(130, 19);
            // 
            // btn_CutoffDateAuto
            // 
            this.btn_CutoffDateAuto.Location = new System.Drawing.Point(225, 120);
            this.btn_CutoffDateAuto.Name = "btn_CutoffDateAuto";
            this.btn_CutoffDateAuto.Size = new System.Drawing.Size(50, 23);
            this.btn_CutoffDateAuto.Text = "自動";
            this.btn_CutoffDateAuto.UseVisualStyleBackColor = true;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(290, 125);
            this.label12.Name = "label12";
            this.label12.Text = "入金予定日";
            // 
            // dtp_DatePayment
            // 
            this.dtp_DatePayment.Location = new System.Drawing.Point(370, 122);
            this.dtp_DatePayment.Name = "dtp_DatePayment";
            this.dtp_DatePayment.NullValueSupport = true;
            this.dtp_DatePayment.Size = new System.Drawing.Size(130, 19);
            // 
            // btn_DatePaymentAuto
            // 
            this.btn_DatePaymentAuto.Location = new System.Drawing.Point(505, 120);
            this.btn_DatePaymentAuto.Name = "btn_DatePaymentAuto";
            this.btn_DatePaymentAuto.Size = new System.Drawing.Size(50, 23);
            this.btn_DatePaymentAuto.Text = "自動";
            this.btn_DatePaymentAuto.UseVisualStyleBackColor = true;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(570, 125);
            this.label13.Name = "label13";
            this.label13.Text = "税区分";
            // 
            // cmb_TaxCategory
            // 
            this.cmb_TaxCategory.Location = new System.Drawing.Point(630, 122);
            this.cmb_TaxCategory.Name = "cmb_TaxCategory";
            this.cmb_TaxCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_TaxCategory.Size = new System.Drawing.Size(120, 20);
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Location = new System.Drawing.Point(760, 125);
            this.label16.Name = "label16";
            this.label16.Text = "課税方法";
            // 
            // cmb_TaxationMethod
            // 
            this.cmb_TaxationMethod.Location = new System.Drawing.Point(830, 122);
            this.cmb_TaxationMethod.Name = "cmb_TaxationMethod";
            this.cmb_TaxationMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmb_TaxationMethod.Size = new System.Drawing.Size(120, 20);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(12, 159);
            this.label8.Name = "label8";
            this.label8.Text = "指示書番号";
            // 
            // lbx_InstructionsNumber
            // 
            this.lbx_InstructionsNumber.Location = new System.Drawing.Point(90, 156);
            this.lbx_InstructionsNumber.Name = "lbx_InstructionsNumber";
            this.lbx_InstructionsNumber.Multiline = true;
            this.lbx_InstructionsNumber.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.lbx_InstructionsNumber.Size = new System.Drawing.Size(120, 60);
            // 
            // btn_InstructionsNumber
            // 
            this.btn_InstructionsNumber.Location = new System.Drawing.Point(215, 156);
            this.btn_InstructionsNumber.Name = "btn_InstructionsNumber";
            this.btn_InstructionsNumber.Size = new System.Drawing.Size(60, 23);
            this.btn_InstructionsNumber.Text = "指示書";
            this.btn_InstructionsNumber.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(290, 159);
            this.label2.Name = "label2";
            this.label2.Text = "見積番号";
            // 
            // tbx_EstimateNum
            // 
            this.tbx_EstimateNum.Location = new System.Drawing.Point(370, 156);
            this.tbx_EstimateNum.Name = "tbx_EstimateNum";
            this.tbx_EstimateNum.Multiline = true;
            this.tbx_EstimateNum.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.tbx_EstimateNum.Size = new System.Drawing.Size(120, 60);
            // 
            // btn_EstimateNum
            // 
            this.btn_EstimateNum.Location = new System.Drawing.Point(495, 156);
            this.btn_EstimateNum.Name = "btn_EstimateNum";
            this.btn_EstimateNum.Size = new System.Drawing.Size(80, 23);
            this.btn_EstimateNum.Text = "見積書番号";
            this.btn_EstimateNum.UseVisualStyleBackColor = true;
            // 
            // txb_CostQuoteNo
            // 
            this.txb_CostQuoteNo.Location = new System.Drawing.Point(580, 158);
            this.txb_CostQuoteNo.Name = "txb_CostQuoteNo";
            this.txb_CostQuoteNo.Size = new System.Drawing.Size(150, 19);
            // 
            // label19
            // 
            this.label19.AutoSize = true;
            this.label19.Location = new System.Drawing.Point(740, 159);
            this.label19.Name = "label19";
            this.label19.Text = "処理備考";
            // 
            // txb_ProcessMemo
            // 
            this.txb_ProcessMemo.Location = new System.Drawing.Point(810, 156);
            this.txb_ProcessMemo.Name = "txb_ProcessMemo";
            this.txb_ProcessMemo.Multiline = true;
            this.txb_ProcessMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txb_ProcessMemo.Size = new System.Drawing.Size(190, 60);
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(12, 225);
            this.label7.Name = "label7";
            this.label7.Text = "メモ";
            // 
            // txb_Memo
            // 
            this.txb_Memo.Location = new System.Drawing.Point(90, 222);
            this.txb_Memo.Name = "txb_Memo";
            this.txb_Memo.Size = new System.Drawing.Size(790, 19);
            // 
            // btn_Detail
            // 
            this.btn_Detail.Location = new System.Drawing.Point(890, 220);
            this.btn_Detail.Name = "btn_Detail";
            this.btn_Detail.Size = new System.Drawing.Size(110, 23);
            this.btn_Detail.Text = "明細詳細";
            this.btn_Detail.UseVisualStyleBackColor = true;
            // 
            // grid
            // 
            this.grid.AllowUserToAddRows = false;
            this.grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.clm_InstructionsNumber,
            this.clm_Detail,
            this.clm_ModelName,
            this.clm_Quantity,
            this.clm_Unit,
            this.clm_UnitPrice,
            this.clm_Amount,
            this.clm_Remarks});
            this.grid.ContextMenuStrip = this.cms_gridMenu;
            this.grid.Location = new System.Drawing.Point(12, 250);
            this.grid.Name = "grid";
            this.grid.RowHeadersWidth = 30;
            this.grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.grid.Size = new System.Drawing.Size(988, 330);
            // 
            // clm_InstructionsNumber
            // 
            this.clm_InstructionsNumber.HeaderText = "指示書No";
            this.clm_InstructionsNumber.Name = "clm_InstructionsNumber";
            this.clm_InstructionsNumber.Width = 90;
            // 
            // clm_Detail
            // 
            this.clm_Detail.HeaderText = "詳細内容";
            this.clm_Detail.Name = "clm_Detail";
            this.clm_Detail.Width = 160;
            // 
            // clm_ModelName
            // 
            this.clm_ModelName.HeaderText = "品名";
            this.clm_ModelName.Name = "clm_ModelName";
            this.clm_ModelName.Width = 200;
            // 
            // clm_Quantity
            // 
            this.clm_Quantity.HeaderText = "数量";
            this.clm_Quantity.Name = "clm_Quantity";
            this.clm_Quantity.Width = 60;
            // 
            // clm_Unit
            // 
            this.clm_Unit.HeaderText = "単位";
            this.clm_Unit.Name = "clm_Unit";
            this.clm_Unit.Width = 70;
            // 
            // clm_UnitPrice
            // 
            this.clm_UnitPrice.HeaderText = "単価";
            this.clm_UnitPrice.Name = "clm_UnitPrice";
            this.clm_UnitPrice.Width = 90;
            // 
            // clm_Amount
            // 
            this.clm_Amount.HeaderText = "金額";
            this.clm_Amount.Name = "clm_Amount";
            this.clm_Amount.ReadOnly = true;
            this.clm_Amount.Width = 100;
            // 
            // clm_Remarks
            // 
            this.clm_Remarks.HeaderText = "備考";
            this.clm_Remarks.Name = "clm_Remarks";
            this.clm_Remarks.Width = 170;
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.HeaderText = "指示書No";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.HeaderText = "詳細内容";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.HeaderText = "品名";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.HeaderText = "数量";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            // 
            // dataGridViewTextBoxColumn5
            // 
            this.dataGridViewTextBoxColumn5.HeaderText = "単位";
            this.dataGridViewTextBoxColumn5.Name = "dataGridViewTextBoxColumn5";
            // 
            // dataGridViewTextBoxColumn6
            // 
            this.dataGridViewTextBoxColumn6.HeaderText = "単価";
            this.dataGridViewTextBoxColumn6.Name = "dataGridViewTextBoxColumn6";
            // 
            // dataGridViewTextBoxColumn7
            // 
            this.dataGridViewTextBoxColumn7.HeaderText = "金額";
            this.dataGridViewTextBoxColumn7.Name = "dataGridViewTextBoxColumn7";
            // 
            // cms_gridMenu
            // 
            this.cms_gridMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.cms_CopyMenu,
            this.cms_PasteMenu});
            this.cms_gridMenu.Name = "cms_gridMenu";
            this.cms_gridMenu.Size = new System.Drawing.Size(120, 48);
            // 
            // cms_CopyMenu
            // 
            this.cms_CopyMenu.Name = "cms_CopyMenu";
            this.cms_CopyMenu.Size = new System.Drawing.Size(119, 22);
            this.cms_CopyMenu.Text = "コピー";
            // 
            // cms_PasteMenu
            // 
            this.cms_PasteMenu.Name = "cms_PasteMenu";
            this.cms_PasteMenu.Size = new System.Drawing.Size(119, 22);
            this.cms_PasteMenu.Text = "貼り付け";
            // 
            // txb_Amount_Hidde
            // 
            this.txb_Amount_Hidde.Location = new System.Drawing.Point(12, 592);
            this.txb_Amount_Hidde.Name = "txb_Amount_Hidde";
            this.txb_Amount_Hidde.Visible = false;
            this.txb_Amount_Hidde.Size = new System.Drawing.Size(80, 19);
            // 
            // label17
            // 
            this.label17.AutoSize = true;
            this.label17.Location = new System.Drawing.Point(420, 595);
            this.label17.Name = "label17";
            this.label17.Text = "値引";
            // 
            // tbx_Discount
            // 
            this.tbx_Discount.Location = new System.Drawing.Point(470, 592);
            this.tbx_Discount.Name = "tbx_Discount";
            this.tbx_Discount.CommaValueSupport = true;
            this.tbx_Discount.Size = new System.Drawing.Size(100, 19);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Location = new System.Drawing.Point(590, 595);
            this.label15.Name = "label15";
            this.label15.Text = "合計金額";
            // 
            // tbx_TotalAmount
            // 
            this.tbx_TotalAmount.Location = new System.Drawing.Point(660, 592);
            this.tbx_TotalAmount.Name = "tbx_TotalAmount";
            this.tbx_TotalAmount.ReadOnly = true;
            this.tbx_TotalAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tbx_TotalAmount.Size = new System.Drawing.Size(120, 19);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(800, 595);
            this.label6.Name = "label6";
            this.label6.Text = "消費税";
            // 
            // tbx_TotalTax
            // 
            this.tbx_TotalTax.Location = new System.Drawing.Point(860, 592);
            this.tbx_TotalTax.Name = "tbx_TotalTax";
            this.tbx_TotalTax.ReadOnly = true;
            this.tbx_TotalTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tbx_TotalTax.Size = new System.Drawing.Size(120, 19);
            // 
            // btn_Registration
            // 
            this.btn_Registration.Location = new System.Drawing.Point(700, 640);
            this.btn_Registration.Name = "btn_Registration";
            this.btn_Registration.Size = new System.Drawing.Size(90, 30);
            this.btn_Registration.Text = "登録";
            this.btn_Registration.UseVisualStyleBackColor = true;
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Location = new System.Drawing.Point(800, 640);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(90, 30);
            this.btn_Cancel.Text = "キャンセル";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(900, 640);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(90, 30);
            this.button1.Text = "button1";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // SalesInputForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1012, 684);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.tbx_SlipNum);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.dtp_DocumentDate);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.cmb_Sales);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.sendStatusBox);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.tbx_CustomerCode);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.cmb_CustomerName);
            this.Controls.Add(this.grb_RegistrationStatus);
            this.Controls.Add(this.grb_Currency);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.cmb_Billing);
            this.Controls.Add(this.label14);
            this.Controls.Add(this.txb_Billing);
            this.Controls.Add(this.label18);
            this.Controls.Add(this.tbx_Rate);
            this.Controls.Add(this.btn_Rate);
            this.Controls.Add(this.label11);
            this.Controls.Add(this.dtp_BillingDate);
            this.Controls.Add(this.btn_CutoffDateAuto);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.dtp_DatePayment);
            this.Controls.Add(this.btn_DatePaymentAuto);
            this.Controls.Add(this.label13);
            this.Controls.Add(this.cmb_TaxCategory);
            this.Controls.Add(this.label16);
            this.Controls.Add(this.cmb_TaxationMethod);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.lbx_InstructionsNumber);
            this.Controls.Add(this.btn_InstructionsNumber);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.tbx_EstimateNum);
            this.Controls.Add(this.btn_EstimateNum);
            this.Controls.Add(this.txb_CostQuoteNo);
            this.Controls.Add(this.label19);
            this.Controls.Add(this.txb_ProcessMemo);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.txb_Memo);
            this.Controls.Add(this.btn_Detail);
            this.Controls.Add(this.grid);
            this.Controls.Add(this.txb_Amount_Hidde);
            this.Controls.Add(this.label17);
            this.Controls.Add(this.tbx_Discount);
            this.Controls.Add(this.label15);
            this.Controls.Add(this.tbx_TotalAmount);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.tbx_TotalTax);
            this.Controls.Add(this.btn_Registration);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.button1);
            this.Name = "SalesInputForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "売上伝票";
            this.Load += new System.EventHandler(this.SalesInputForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grid)).EndInit();
            this.cms_gridMenu.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.sendStatusBox.ResumeLayout(false);
            this.sendStatusBox.PerformLayout();
            this.grb_RegistrationStatus.ResumeLayout(false);
            this.grb_RegistrationStatus.PerformLayout();
            this.grb_Currency.ResumeLayout(false);
            this.grb_Currency.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
