namespace ProcessDirective
{
    partial class RegisterForm
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージド リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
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
            this.LblTitle = new System.Windows.Forms.Label();
            this.lblNewDirectiveNo = new System.Windows.Forms.Label();
            this.txtNewDirectiveNo = new System.Windows.Forms.TextBox();
            this.lblDrctvNo = new System.Windows.Forms.Label();
            this.txtDrctvNo = new System.Windows.Forms.TextBox();
            this.lblJobName = new System.Windows.Forms.Label();
            this.txtJobName = new System.Windows.Forms.TextBox();
            this.lblOrderDay = new System.Windows.Forms.Label();
            this.dtpOrderDay = new CommonControlsLib.Controls.CustomDateTimePicker();
            this.lblDeliveryDay = new System.Windows.Forms.Label();
            this.dtpDeliveryDay = new CommonControlsLib.Controls.CustomDateTimePicker();
            this.lblDelTime = new System.Windows.Forms.Label();
            this.mskTxtDelTime = new CommonControlsLib.Controls.CustomMaskedTextBox();
            this.lblOperate = new System.Windows.Forms.Label();
            this.cmbOperate = new CommonControlsLib.Controls.CustomComboBox();
            this.lblClient = new System.Windows.Forms.Label();
            this.cmbClient = new CommonControlsLib.Controls.CustomComboBox();
            this.lblctctPerson = new System.Windows.Forms.Label();
            this.cmbctctPerson = new CommonControlsLib.Controls.CustomComboBox();
            this.lblTelNo = new System.Windows.Forms.Label();
            this.txtTelNo = new System.Windows.Forms.TextBox();
            this.lblEmail = new System.Windows.Forms.Label();
            this.txtEmail = new System.Windows.Forms.TextBox();
            this.lblMaker = new System.Windows.Forms.Label();
            this.cmbMaker = new CommonControlsLib.Controls.CustomComboBox();
            this.lblMakerUnit = new System.Windows.Forms.Label();
            this.cmbMakerUnit = new CommonControlsLib.Controls.CustomComboBox();
            this.lblHowToDelivery = new System.Windows.Forms.Label();
            this.cmbHowToDelivery = new CommonControlsLib.Controls.CustomComboBox();
            this.lblPrcInfo = new System.Windows.Forms.Label();
            this.cmbPrcInfo = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbPrcInfo2 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbPrcInfo3 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbPrcInfo4 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbPrcInfo5 = new CommonControlsLib.Controls.CustomComboBox();
            this.lblGotData = new System.Windows.Forms.Label();
            this.cmbGotData1 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbGotData2 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbGotData3 = new CommonControlsLib.Controls.CustomComboBox();
            this.cmbGotData4 = new CommonControlsLib.Controls.CustomComboBox();
            this.lblOtherInfo = new System.Windows.Forms.Label();
            this.txtOtherInfo = new System.Windows.Forms.TextBox();
            this.dgvPartsInfo = new System.Windows.Forms.DataGridView();
            this.btnRegist = new System.Windows.Forms.Button();
            this.btnClear = new System.Windows.Forms.Button();
            this.dataGridPartsName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridDataName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridLogistics = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.dataGridRemarks = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPartsInfo)).BeginInit();
            this.SuspendLayout();
            // 
            // LblTitle
            // 
            this.LblTitle.AutoSize = true;
            this.LblTitle.Font = new System.Drawing.Font("MS UI Gothic", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.LblTitle.Location = new System.Drawing.Point(12, 9);
            this.LblTitle.Name = "LblTitle";
            this.LblTitle.Size = new System.Drawing.Size(120, 19);
            this.LblTitle.Text = "指示書登録";
            // 
            // lblNewDirectiveNo
            // 
            this.lblNewDirectiveNo.Location = new System.Drawing.Point(12, 48);
            this.lblNewDirectiveNo.Name = "lblNewDirectiveNo";
            this.lblNewDirectiveNo.Size = new System.Drawing.Size(100, 18);
            this.lblNewDirectiveNo.Text = "新規指示書No";
            // 
            // txtNewDirectiveNo
            // 
            this.txtNewDirectiveNo.Location = new System.Drawing.Point(115, 45);
            this.txtNewDirectiveNo.Name = "txtNewDirectiveNo";
            this.txtNewDirectiveNo.ReadOnly = true;
            this.txtNewDirectiveNo.Size = new System.Drawing.Size(270, 19);
            this.txtNewDirectiveNo.TabIndex = 1;
            // 
            // lblDrctvNo
            // 
            this.lblDrctvNo.Location = new System.Drawing.Point(12, 78);
            this.lblDrctvNo.Name = "lblDrctvNo";
            this.lblDrctvNo.Size = new System.Drawing.Size(100, 18);
            this.lblDrctvNo.Text = "指示書No";
            // 
            // txtDrctvNo
            // 
            this.txtDrctvNo.Location = new System.Drawing.Point(115, 75);
            this.txtDrctvNo.Name = "txtDrctvNo";
            this.txtDrctvNo.Size = new System.Drawing.Size(270, 19);
            this.txtDrctvNo.TabIndex = 2;
            // 
            // lblJobName
            // 
            this.lblJobName.Location = new System.Drawing.Point(420, 78);
            this.lblJobName.Name = "lblJobName";
            this.lblJobName.Size = new System.Drawing.Size(100, 18);
            this.lblJobName.Text = "JobName";
            // 
            // txtJobName
            // 
            this.txtJobName.Location = new System.Drawing.Point(525, 75);
            this.txtJobName.Name = "txtJobName";
            this.txtJobName.Size = new System.Drawing.Size(270, 19);
            this.txtJobName.TabIndex = 3;
            // 
            // lblOrderDay
            // 
            this.lblOrderDay.Location = new System.Drawing.Point(12, 108);
            this.lblOrderDay.Name = "lblOrderDay";
            this.lblOrderDay.Size = new System.Drawing.Size(100, 18);
            this.lblOrderDay.Text = "受注日";
            // 
            // dtpOrderDay
            // 
            this.dtpOrderDay.Location = new System.Drawing.Point(115, 105);
            this.dtpOrderDay.Name = "dtpOrderDay";
            this.dtpOrderDay.Size = new System.Drawing.Size(130, 19);
            this.dtpOrderDay.TabIndex = 4;
            // 
            // lblDeliveryDay
            // 
            this.lblDeliveryDay.Location = new System.Drawing.Point(420, 108);
            this.lblDeliveryDay.Name = "lblDeliveryDay";
            this.lblDeliveryDay.Size = new System.Drawing.Size(100, 18);
            this.lblDeliveryDay.Text = "納入日";
            // 
            // dtpDeliveryDay
            // 
            this.dtpDeliveryDay.Location = new System.Drawing.Point(525, 105);
            this.dtpDeliveryDay.Name = "dtpDeliveryDay";
            this.dtpDeliveryDay.Size = new System.Drawing.Size(130, 19);
            this.dtpDeliveryDay.TabIndex = 5;
            // 
            // lblDelTime
            // 
            this.lblDelTime.Location = new System.Drawing.Point(12, 138);
            this.lblDelTime.Name = "lblDelTime";
            this.lblDelTime.Size = new System.Drawing.Size(100, 18);
            this.lblDelTime.Text = "出荷予定時刻";
            // 
            // mskTxtDelTime
            // 
            this.mskTxtDelTime.Location = new System.Drawing.Point(115, 135);
            this.mskTxtDelTime.Mask = "90:00";
            this.mskTxtDelTime.Name = "mskTxtDelTime";
            this.mskTxtDelTime.Size = new System.Drawing.Size(50, 19);
            this.mskTxtDelTime.TabIndex = 6;
            this.mskTxtDelTime.ValidatingType = typeof(System.DateTime);
            // 
            // lblOperate
            // 
            this.lblOperate.Location = new System.Drawing.Point(420, 138);
            this.lblOperate.Name = "lblOperate";
            this.lblOperate.Size = new System.Drawing.Size(100, 18);
            this.lblOperate.Text = "営業担当者";
            // 
            // cmbOperate
            // 
            this.cmbOperate.FormattingEnabled = true;
            this.cmbOperate.IdField = "社員ID";
            this.cmbOperate.Location = new System.Drawing.Point(525, 135);
            this.cmbOperate.Name = "cmbOperate";
            this.cmbOperate.NameField = "氏名";
            this.cmbOperate.Size = new System.Drawing.Size(270, 20);
            this.cmbOperate.TabIndex = 7;
            this.cmbOperate.Validating += new System.ComponentModel.CancelEventHandler(this.cmbOperate_Validating);
            // 
            // lblClient
            // 
            this.lblClient.Location = new System.Drawing.Point(12, 168);
            this.lblClient.Name = "lblClient";
            this.lblClient.Size = new System.Drawing.Size(100, 18);
            this.lblClient.Text = "得意先";
            // 
            // cmbClient
            // 
            this.cmbClient.FormattingEnabled = true;
            this.cmbClient.IdField = "顧客ID";
            this.cmbClient.Location = new System.Drawing.Point(115, 165);
            this.cmbClient.Name = "cmbClient";
            this.cmbClient.NameField = "会社名";
            this.cmbClient.Size = new System.Drawing.Size(270, 20);
            this.cmbClient.TabIndex = 8;
            this.cmbClient.SelectedIndexChanged += new System.EventHandler(this.cmbClient_SelectedIndexChanged);
            this.cmbClient.Validating += new System.ComponentModel.CancelEventHandler(this.cmbClient_Validating);
            this.cmbClient.Validated += new System.EventHandler(this.cmbClient_Validated);
            // 
            // lblctctPerson
            // 
            this.lblctctPerson.Location = new System.Drawing.Point(420, 168);
            this.lblctctPerson.Name = "lblctctPerson";
            this.lblctctPerson.Size = new System.Drawing.Size(100, 18);
            this.lblctctPerson.Text = "担当者";
            // 
            // cmbctctPerson
            // 
            this.cmbctctPerson.FormattingEnabled = true;
            this.cmbctctPerson.IdField = "担当者ID";
            this.cmbctctPerson.Location = new System.Drawing.Point(525, 165);
            this.cmbctctPerson.Name = "cmbctctPerson";
            this.cmbctctPerson.NameField = "氏名";
            this.cmbctctPerson.Size = new System.Drawing.Size(270, 20);
            this.cmbctctPerson.TabIndex = 9;
            // 
            // lblTelNo
            // 
            this.lblTelNo.Location = new System.Drawing.Point(12, 198);
            this.lblTelNo.Name = "lblTelNo";
            this.lblTelNo.Size = new System.Drawing.Size(100, 18);
            this.lblTelNo.Text = "TEL";
            // 
            // txtTelNo
            // 
            this.txtTelNo.Location = new System.Drawing.Point(115, 195);
            this.txtTelNo.Name = "txtTelNo";
            this.txtTelNo.Size = new System.Drawing.Size(270, 19);
            this.txtTelNo.TabIndex = 10;
            // 
            // lblEmail
            // 
            this.lblEmail.Location = new System.Drawing.Point(420, 198);
            this.lblEmail.Name = "lblEmail";
            this.lblEmail.Size = new System.Drawing.Size(100, 18);
            this.lblEmail.Text = "E-Mail";
            // 
            // txtEmail
            // 
            this.txtEmail.Location = new System.Drawing.Point(525, 195);
            this.txtEmail.Name = "txtEmail";
            this.txtEmail.Size = new System.Drawing.Size(270, 19);
            this.txtEmail.TabIndex = 11;
            // 
            // lblMaker
            // 
            this.lblMaker.Location = new System.Drawing.Point(12, 228);
            this.lblMaker.Name = "lblMaker";
            this.lblMaker.Size = new System.Drawing.Size(100, 18);
            this.lblMaker.Text = "メーカー";
            // 
            // cmbMaker
            // 
            this.cmbMaker.FormattingEnabled = true;
            this.cmbMaker.IdField = "メーカーID";
            this.cmbMaker.Location = new System.Drawing.Point(115, 225);
            this.cmbMaker.Name = "cmbMaker";
            this.cmbMaker.NameField = "メーカー名";
            this.cmbMaker.Size = new System.Drawing.Size(270, 20);
            this.cmbMaker.TabIndex = 12;
            this.cmbMaker.SelectedIndexChanged += new System.EventHandler(this.cmbMaker_SelectedIndexChanged);
            this.cmbMaker.Validated += new System.EventHandler(this.cmbMaker_Validated);
            // 
            // lblMakerUnit
            // 
            this.lblMakerUnit.Location = new System.Drawing.Point(420, 228);
            this.lblMakerUnit.Name = "lblMakerUnit";
            this.lblMakerUnit.Size = new System.Drawing.Size(100, 18);
            this.lblMakerUnit.Text = "部署";
            // 
            // cmbMakerUnit
            // 
            this.cmbMakerUnit.FormattingEnabled = true;
            this.cmbMakerUnit.IdField = "メーカーID";
            this.cmbMakerUnit.Location = new System.Drawing.Point(525, 225);
            this.cmbMakerUnit.Name = "cmbMakerUnit";
            this.cmbMakerUnit.NameField = "部署名";
            this.cmbMakerUnit.Size = new System.Drawing.Size(270, 20);
            this.cmbMakerUnit.TabIndex = 13;
            // 
            // lblHowToDelivery
            // 
            this.lblHowToDelivery.Location = new System.Drawing.Point(12, 258);
            this.lblHowToDelivery.Name = "lblHowToDelivery";
            this.lblHowToDelivery.Size = new System.Drawing.Size(100, 18);
            this.lblHowToDelivery.Text = "納入方法";
            // 
            // cmbHowToDelivery
            // 
            this.cmbHowToDelivery.FormattingEnabled = true;
            this.cmbHowToDelivery.IdField = "納入方法ID";
            this.cmbHowToDelivery.Location = new System.Drawing.Point(115, 255);
            this.cmbHowToDelivery.Name = "cmbHowToDelivery";
            this.cmbHowToDelivery.NameField = "納入方法名";
            this.cmbHowToDelivery.Size = new System.Drawing.Size(270, 20);
            this.cmbHowToDelivery.TabIndex = 14;
            // 
            // lblPrcInfo
            // 
            this.lblPrcInfo.Location = new System.Drawing.Point(12, 288);
            this.lblPrcInfo.Name = "lblPrcInfo";
            this.lblPrcInfo.Size = new System.Drawing.Size(100, 18);
            this.lblPrcInfo.Text = "工程概要";
            // 
            // cmbPrcInfo
            // 
            this.cmbPrcInfo.FormattingEnabled = true;
            this.cmbPrcInfo.IdField = "工程概要ID";
            this.cmbPrcInfo.Location = new System.Drawing.Point(115, 285);
            this.cmbPrcInfo.Name = "cmbPrcInfo";
            this.cmbPrcInfo.NameField = "工程概要名";
            this.cmbPrcInfo.Size = new System.Drawing.Size(130, 20);
            this.cmbPrcInfo.TabIndex = 15;
            // 
            // cmbPrcInfo2
            // 
            this.cmbPrcInfo2.FormattingEnabled = true;
            this.cmbPrcInfo2.IdField = "工程概要ID";
            this.cmbPrcInfo2.Location = new System.Drawing.Point(251, 285);
            this.cmbPrcInfo2.Name = "cmbPrcInfo2";
            this.cmbPrcInfo2.NameField = "工程概要名";
            this.cmbPrcInfo2.Size = new System.Drawing.Size(130, 20);
            this.cmbPrcInfo2.TabIndex = 16;
            // 
            // cmbPrcInfo3
            // 
            this.cmbPrcInfo3.FormattingEnabled = true;
            this.cmbPrcInfo3.IdField = "工程概要ID";
            this.cmbPrcInfo3.Location = new System.Drawing.Point(387, 285);
            this.cmbPrcInfo3.Name = "cmbPrcInfo3";
            this.cmbPrcInfo3.NameField = "工程概要名";
            this.cmbPrcInfo3.Size = new System.Drawing.Size(130, 20);
            this.cmbPrcInfo3.TabIndex = 17;
            // 
            // cmbPrcInfo4
            // 
            this.cmbPrcInfo4.FormattingEnabled = true;
            this.cmbPrcInfo4.IdField = "工程概要ID";
            this.cmbPrcInfo4.Location = new System.Drawing.Point(523, 285);
            this.cmbPrcInfo4.Name = "cmbPrcInfo4";
            this.cmbPrcInfo4.NameField = "工程概要名";
            this.cmbPrcInfo4.Size = new System.Drawing.Size(130, 20);
            this.cmbPrcInfo4.TabIndex = 18;
            // 
            // cmbPrcInfo5
            // 
            this.cmbPrcInfo5.FormattingEnabled = true;
            this.cmbPrcInfo5.IdField = "工程概要ID";
            this.cmbPrcInfo5.Location = new System.Drawing.Point(659, 285);
            this.cmbPrcInfo5.Name = "cmbPrcInfo5";
            this.cmbPrcInfo5.NameField = "工程概要名";
            this.cmbPrcInfo5.Size = new System.Drawing.Size(130, 20);
            this.cmbPrcInfo5.TabIndex = 19;
            // 
            // lblGotData
            // 
            this.lblGotData.Location = new System.Drawing.Point(12, 318);
            this.lblGotData.Name = "lblGotData";
            this.lblGotData.Size = new System.Drawing.Size(100, 18);
            this.lblGotData.Text = "入手資料";
            // 
            // cmbGotData1
            // 
            this.cmbGotData1.FormattingEnabled = true;
            this.cmbGotData1.IdField = "入手資料ID";
            this.cmbGotData1.Location = new System.Drawing.Point(115, 315);
            this.cmbGotData1.Name = "cmbGotData1";
            this.cmbGotData1.NameField = "入手資料名";
            this.cmbGotData1.Size = new System.Drawing.Size(130, 20);
            this.cmbGotData1.TabIndex = 20;
            // 
            // cmbGotData2
            // 
            this.cmbGotData2.FormattingEnabled = true;
            this.cmbGotData2.IdField = "入手資料ID";
            this.cmbGotData2.Location = new System.Drawing.Point(251, 315);
            this.cmbGotData2.Name = "cmbGotData2";
            this.cmbGotData2.NameField = "入手資料名";
            this.cmbGotData2.Size = new System.Drawing.Size(130, 20);
            this.cmbGotData2.TabIndex = 21;
            // 
            // cmbGotData3
            // 
            this.cmbGotData3.FormattingEnabled = true;
            this.cmbGotData3.IdField = "入手資料ID";
            this.cmbGotData3.Location = new System.Drawing.Point(387, 315);
            this.cmbGotData3.Name = "cmbGotData3";
            this.cmbGotData3.NameField = "入手資料名";
            this.cmbGotData3.Size = new System.Drawing.Size(130, 20);
            this.cmbGotData3.TabIndex = 22;
            // 
            // cmbGotData4
            // 
            this.cmbGotData4.FormattingEnabled = true;
            this.cmbGotData4.IdField = "入手資料ID";
            this.cmbGotData4.Location = new System.Drawing.Point(523, 315);
            this.cmbGotData4.Name = "cmbGotData4";
            this.cmbGotData4.NameField = "入手資料名";
            this.cmbGotData4.Size = new System.Drawing.Size(130, 20);
            this.cmbGotData4.TabIndex = 23;
            // 
            // lblOtherInfo
            // 
            this.lblOtherInfo.Location = new System.Drawing.Point(12, 348);
            this.lblOtherInfo.Name = "lblOtherInfo";
            this.lblOtherInfo.Size = new System.Drawing.Size(100, 18);
            this.lblOtherInfo.Text = "備考";
            // 
            // txtOtherInfo
            // 
            this.txtOtherInfo.Location = new System.Drawing.Point(115, 345);
            this.txtOtherInfo.Name = "txtOtherInfo";
            this.txtOtherInfo.Multiline = true;
            this.txtOtherInfo.Size = new System.Drawing.Size(680, 45);
            this.txtOtherInfo.TabIndex = 24;
            // 
            // dgvPartsInfo
            // 
            this.dgvPartsInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPartsInfo.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridPartsName,
            this.dataGridDataName,
            this.dataGridLogistics,
            this.dataGridRemarks});
            this.dgvPartsInfo.Location = new System.Drawing.Point(12, 405);
            this.dgvPartsInfo.Name = "dgvPartsInfo";
            this.dgvPartsInfo.RowTemplate.Height = 21;
            this.dgvPartsInfo.Size = new System.Drawing.Size(793, 200);
            this.dgvPartsInfo.TabIndex = 25;
            // 
            // dataGridPartsName
            // 
            this.dataGridPartsName.HeaderText = "部品名称";
            this.dataGridPartsName.Name = "dataGridPartsName";
            this.dataGridPartsName.Width = 220;
            // 
            // dataGridDataName
            // 
            this.dataGridDataName.HeaderText = "データ名";
            this.dataGridDataName.Name = "dataGridDataName";
            this.dataGridDataName.Width = 200;
            // 
            // dataGridLogistics
            // 
            this.dataGridLogistics.HeaderText = "手配先";
            this.dataGridLogistics.Name = "dataGridLogistics";
            this.dataGridLogistics.Width = 130;
            // 
            // dataGridRemarks
            // 
            this.dataGridRemarks.HeaderText = "備考";
            this.dataGridRemarks.Name = "dataGridRemarks";
            this.dataGridRemarks.Width = 200;
            // 
            // btnRegist
            // 
            this.btnRegist.Location = new System.Drawing.Point(605, 615);
            this.btnRegist.Name = "btnRegist";
            this.btnRegist.Size = new System.Drawing.Size(95, 30);
            this.btnRegist.TabIndex = 26;
            this.btnRegist.Text = "登録";
            this.btnRegist.UseVisualStyleBackColor = true;
            this.btnRegist.Click += new System.EventHandler(this.btnRegist_Click);
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(710, 615);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(95, 30);
            this.btnClear.TabIndex = 27;
            this.btnClear.Text = "クリア";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // RegisterForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(820, 657);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.btnRegist);
            this.Controls.Add(this.dgvPartsInfo);
            this.Controls.Add(this.txtOtherInfo);
            this.Controls.Add(this.lblOtherInfo);
            this.Controls.Add(this.cmbGotData4);
            this.Controls.Add(this.cmbGotData3);
            this.Controls.Add(this.cmbGotData2);
            this.Controls.Add(this.cmbGotData1);
            this.Controls.Add(this.lblGotData);
            this.Controls.Add(this.cmbPrcInfo5);
            this.Controls.Add(this.cmbPrcInfo4);
            this.Controls.Add(this.cmbPrcInfo3);
            this.Controls.Add(this.cmbPrcInfo2);
            this.Controls.Add(this.cmbPrcInfo);
            this.Controls.Add(this.lblPrcInfo);
            this.Controls.Add(this.cmbHowToDelivery);
            this.Controls.Add(this.lblHowToDelivery);
            this.Controls.Add(this.cmbMakerUnit);
            this.Controls.Add(this.lblMakerUnit);
            this.Controls.Add(this.cmbMaker);
            this.Controls.Add(this.lblMaker);
            this.Controls.Add(this.txtEmail);
            this.Controls.Add(this.lblEmail);
            this.Controls.Add(this.txtTelNo);
            this.Controls.Add(this.lblTelNo);
            this.Controls.Add(this.cmbctctPerson);
            this.Controls.Add(this.lblctctPerson);
            this.Controls.Add(this.cmbClient);
            this.Controls.Add(this.lblClient);
            this.Controls.Add(this.cmbOperate);
            this.Controls.Add(this.lblOperate);
            this.Controls.Add(this.mskTxtDelTime);
            this.Controls.Add(this.lblDelTime);
            this.Controls.Add(this.dtpDeliveryDay);
            this.Controls.Add(this.lblDeliveryDay);
            this.Controls.Add(this.dtpOrderDay);
            this.Controls.Add(this.lblOrderDay);
            this.Controls.Add(this.txtJobName);
            this.Controls.Add(this.lblJobName);
            this.Controls.Add(this.txtDrctvNo);
            this.Controls.Add(this.lblDrctvNo);
            this.Controls.Add(this.txtNewDirectiveNo);
            this.Controls.Add(this.lblNewDirectiveNo);
            this.Controls.Add(this.LblTitle);
            this.Name = "RegisterForm";
            this.Text = "指示書登録";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.RegisterForm_FormClosing);
            this.Load += new System.EventHandler(this.RegisterForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPartsInfo)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label LblTitle;
        private System.Windows.Forms.Label lblNewDirectiveNo;
        private System.Windows.Forms.TextBox txtNewDirectiveNo;
        private System.Windows.Forms.Label lblDrctvNo;
        private System.Windows.Forms.TextBox txtDrctvNo;
        private System.Windows.Forms.Label lblJobName;
        private System.Windows.Forms.TextBox txtJobName;
        private System.Windows.Forms.Label lblOrderDay;
        private CommonControlsLib.Controls.CustomDateTimePicker dtpOrderDay;
        private System.Windows.Forms.Label lblDeliveryDay;
        private CommonControlsLib.Controls.CustomDateTimePicker dtpDeliveryDay;
        private System.Windows.Forms.Label lblDelTime;
        private CommonControlsLib.Controls.CustomMaskedTextBox mskTxtDelTime;
        private System.Windows.Forms.Label lblOperate;
        private CommonControlsLib.Controls.CustomComboBox cmbOperate;
        private System.Windows.Forms.Label lblClient;
        private CommonControlsLib.Controls.CustomComboBox cmbClient;
        private System.Windows.Forms.Label lblctctPerson;
        private CommonControlsLib.Controls.CustomComboBox cmbctctPerson;
        private System.Windows.Forms.Label lblTelNo;
        private System.Windows.Forms.TextBox txtTelNo;
        private System.Windows.Forms.Label lblEmail;
        private System.Windows.Forms.TextBox txtEmail;
        private System.Windows.Forms.Label lblMaker;
        private CommonControlsLib.Controls.CustomComboBox cmbMaker;
        private System.Windows.Forms.Label lblMakerUnit;
        private CommonControlsLib.Controls.CustomComboBox cmbMakerUnit;
        private System.Windows.Forms.Label lblHowToDelivery;
        private CommonControlsLib.Controls.CustomComboBox cmbHowToDelivery;
        private System.Windows.Forms.Label lblPrcInfo;
        private CommonControlsLib.Controls.CustomComboBox cmbPrcInfo;
        private CommonControlsLib.Controls.CustomComboBox cmbPrcInfo2;
        private CommonControlsLib.Controls.CustomComboBox cmbPrcInfo3;
        private CommonControlsLib.Controls.CustomComboBox cmbPrcInfo4;
        private CommonControlsLib.Controls.CustomComboBox cmbPrcInfo5;
        private System.Windows.Forms.Label lblGotData;
        private CommonControlsLib.Controls.CustomComboBox cmbGotData1;
        private CommonControlsLib.Controls.CustomComboBox cmbGotData2;
        private CommonControlsLib.Controls.CustomComboBox cmbGotData3;
        private CommonControlsLib.Controls.CustomComboBox cmbGotData4;
        private System.Windows.Forms.Label lblOtherInfo;
        private System.Windows.Forms.TextBox txtOtherInfo;
        private System.Windows.Forms.DataGridView dgvPartsInfo;
        private System.Windows.Forms.Button btnRegist;
        private System.Windows.Forms.Button btnClear;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridPartsName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridDataName;
        private System.Windows.Forms.DataGridViewComboBoxColumn dataGridLogistics;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridRemarks;
    }
}
