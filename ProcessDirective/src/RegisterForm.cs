/*
 * Provides a form for entering a work directive: a header with client, maker, dates, process and
 * material choices, plus a grid of part rows. On load, each combo is filled from master data and
 * the next directive number is suggested. The client combo drives the maker, department and
 * contact lists, and the maker combo drives the department list; cmbClientText and cmbMakerText
 * record the last name applied so repeated events don't rebuild. The register button validates the
 * input and asks for confirmation twice when the directive number already exists, which switches
 * EntryMode to replace. entryAllData then writes the header and detail rows in one PostgreSQL
 * transaction, first deleting the old rows when replacing.
 */
using System;
using System.Windows.Forms;
using System.Linq;
using CommonClassLib;
using CommonClassLib.Globals;
using CommonProcessLib;
using CommonProcessLib.Process;
using CommonProcessLib.DirectDbAccess.process;
using CommonControlsLib;
using CommonClassLib.Types.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonProcessLib.Types;
using ProcessDirective.Check;
using ProcessDirective.Register;

using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;

using System.Collections.Generic;

namespace ProcessDirective
{
    public partial class RegisterForm : Form
    {
        /// <summary>パーツ情報名称の初期表示用配列</summary>
        private TextBox[] partsTexts = new TextBox[10];
        /// <summary>パーツ情報画像の初期表示用配列</summary>
        private PictureBox[] picBoxs = new PictureBox[10];
        /// <summary>参照用ボタンの初期表示用配列</summary>
        private Button[] picButtons = new Button[10];
        /// <summary>削除ボタンの初期表示用配列</summary>
        private Button[] delButtons = new Button[10];
        /// <summary>INVISIBLmanager 用</summary>
        private Label[] invisiblLabels = new Label[10];
        /// <summary>INVISIBLEntry 用</summary>
        private Label[] invisiblEntryLabels = new Label[10];

        /// <summary>PDF画像変換</summary>
        PdfToImage.PDFConvert converter = new PdfToImage.PDFConvert();

        /// <summary>新規に修正/追加を行ったパーツ情報のリスト</summary>
        private List<業務マスターTableDataSetType> registData = new List<業務マスターTableDataSetType>();

        /// <summary>新規に修正/追加を行った担当者情報(担当者ファイル-読込ファイル格納)</summary>
        private int chargeId = 1;

        /// <summary>新規データID</summary>
        private List<string> NEW_DATA_ID = new List<string>();

        /// <summary>新規データ名</summary>
        private List<string> NEW_DATA_NAME = new List<string>();

        /// <summary>新規工程情報ID</summary>
        private List<string> NEW_WRK_INFO_ID = new List<string>();

        /// <summary>新規工程情報名</summary>
        private List<string> NEW_WRK_INFO_NAME = new List<string>();

        /// <summary>材料情報(クローン)</summary>
        private List<Dictionary<string, string>> cloneListMaterial = new List<Dictionary<string, string>>();
        /// <summary>色情報(クローン)</summary>
        private List<Dictionary<string, string>> cloneListColor = new List<Dictionary<string, string>>();
        /// <summary>仕上情報(クローン)</summary>
        private List<Dictionary<string, string>> cloneListFinishing = new List<Dictionary<string, string>>();
        /// <summary>塗装情報(クローン)</summary>
        private List<Dictionary<string, string>> cloneListPaint = new List<Dictionary<string, string>>();
        /// <summary>納入情報(クローン)</summary>
        private List<Dictionary<string, string>> cloneListDeli = new List<Dictionary<string, string>>();
        
        private string TargetPath = string.Empty;

        /// <summary>ロード完了フラグ</summary>
        private bool initFlag = false;

        /// <summary>登録する顧客ID</summary>
        private int CUST_ID = 0;

        /// <summary>登録する顧客担当者ID</summary>
        private int CIP_ID = 0;

        /// <summary>最後に反映した得意先名</summary>
        private string cmbClientText = string.Empty;

        /// <summary>最後に反映したメーカー名</summary>
        private string cmbMakerText = string.Empty;

        /// <summary>出荷予定時刻が未入力のときの表示</summary>
        private const string DEFAULT_Time = "  :";

        /// <summary>
        /// All setup that reads the database is done in RegisterForm_Load, not here, so only the
        /// designer controls exist after construction.
        /// </summary>
        public RegisterForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Loads the master data into every combo and prepares the empty parts grid. If any step
        /// throws, the message is shown and the form closes; initFlag becomes true only when every
        /// step has succeeded.
        /// </summary>
        private void RegisterForm_Load(object sender, EventArgs e)
        {
            try
            {

                #region DataGridView を DoubleBuffered 化

                // DoubleBuffered is a protected property of DataGridView, so it can only be
                // reached through reflection with the NonPublic | Instance flags. Turning it on
                // makes the grid draw off-screen first, which cuts flicker while it repaints.
                Type dgvType = typeof(DataGridView);
                System.Reflection.PropertyInfo dgvPropertyInfo
                        = dgvType.GetProperty(
                            "DoubleBuffered",
                            System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                dgvPropertyInfo.SetValue(this.dgvPartsInfo, true, null);

                #endregion

                // The window title becomes "<designer title> [Rev <InitParam.VERSION>]".
                this.Text = string.Format("{0} [Rev {1}]", this.Text, InitParam.VERSION);
                
                // Starts in new-registration mode. This call, the one after a successful
                // registration and the one in btnClear_Click set the mode to true; the second
                // overwrite confirmation sets it to false, and entryAllData loads rows to replace
                // only when EntryMode.IsNew is false.
                EntryMode.setMode(true);
                
                // Must run before anything reads the ten-slot control arrays, which hold only
                // nulls until this fills them.
                initHalvelControl();

                //縦スクロールバーを追加
                this.AutoScroll = true;
                this.AutoScrollPosition = new Point(0, 0);

                // The suggestion goes into txtNewDirectiveNo; registration reads only txtDrctvNo,
                // so the user still has to type or copy the number there.
                txtNewDirectiveNo.Text = getNewestDirectionNo();

                //得意先取得(リスト)
                cmbClient.Create(Client.GetDatasFor取引有りフリガナ昇順().ToArray());
                // Every combo here is filled with Create and then ItemSelect is called, the same
                // pair used by the client cascade and by clearForm.
                cmbClient.ItemSelect();

                //メーカー取得(リスト)
                cmbMaker.Create(Manufacturer.GetDatas().ToArray());
                cmbMaker.ItemSelect();

                //部署取得(リスト)
                cmbMakerUnit.Create(Manufacturer.GetBushoData().ToArray());
                cmbMakerUnit.ItemSelect();

                // The delivery, process-outline and material combos each get their own array from
                // a separate GetDatas call, so no two combos share one item array.
                cmbHowToDelivery.Create(HowToDelivery.GetDatas().ToArray());
                cmbHowToDelivery.ItemSelect();

                cmbPrcInfo.Create(ProcessOutline.GetDatas().ToArray());
                cmbPrcInfo.ItemSelect();

                cmbPrcInfo2.Create(ProcessOutline.GetDatas().ToArray());
                cmbPrcInfo2.ItemSelect();

                cmbPrcInfo3.Create(ProcessOutline.GetDatas().ToArray());
                cmbPrcInfo3.ItemSelect();

                cmbPrcInfo4.Create(ProcessOutline.GetDatas().ToArray());
                cmbPrcInfo4.ItemSelect();

                cmbPrcInfo5.Create(ProcessOutline.GetDatas().ToArray());
                cmbPrcInfo5.ItemSelect();

                cmbGotData1.Create(ObtainingMaterial.GetDatas().ToArray());
                cmbGotData1.ItemSelect();

                cmbGotData2.Create(ObtainingMaterial.GetDatas().ToArray());
                cmbGotData2.ItemSelect();

                cmbGotData3.Create(ObtainingMaterial.GetDatas().ToArray());
                cmbGotData3.ItemSelect();

                cmbGotData4.Create(ObtainingMaterial.GetDatas().ToArray());
                cmbGotData4.ItemSelect();

                //社員情報取得(リスト)
                List<社員マスターTableDataSetType> staffDatas = new List<社員マスターTableDataSetType>();
                // Only staff returned by StaffInfo.GetWithoutGoOffWorkDay are offered;
                // btnRegist_Click rebuilds this same list to check the typed salesperson name.
                foreach (StaffData data in StaffInfo.GetWithoutGoOffWorkDay())
                {
                    staffDatas.Add(data.Get社員());
                }
                cmbOperate.Create(staffDatas.ToArray());
                cmbOperate.ItemSelect();

                cmbctctPerson.Create(ClientPersonInCharge.GetDatas().ToArray());
                cmbctctPerson.ItemSelect();

                //受注日初期値入力
                dtpOrderDay.Value = DateTime.Now;
                //納入日初期値入力
                dtpDeliveryDay.Value = DateTime.Now;

                //ロードエモーダル完了
                setInitGrid(0);
                initFlag = true;
            }
            catch (Exception ex)
            {
                // Close raises RegisterForm_FormClosing, so even after a load failure the user is
                // asked whether to quit.
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                // If the user answers No to that question, the form stays open with whatever the
                // steps before the failure had filled.
                this.Close();
            }
        }

        #region FormClosing

        /// <summary>
        /// Removes the Img folder under the current directory, then asks before closing. The folder
        /// is deleted before the question, so it is gone even when the user cancels the close.
        /// </summary>
        private void RegisterForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                //Imgフォルダが存在してたらファイル削除する
                string currentDir = Directory.GetCurrentDirectory();
                string targetDir = string.Format(@"{0}\{1}", currentDir, "Img");

                if (Directory.Exists(targetDir))
                {
                    // Recursive delete; any error here is swallowed so that the exit question is
                    // still asked.
                    Directory.Delete(targetDir, true);
                }
            }
            catch (Exception)
            {
            }

            try
            {
                //ユーザに終了を促す
                string endMessage = LblTitle.Text.Trim() + "を終了しますか？";
                // Button2 (No) is the default, so pressing Enter keeps the form open.
                DialogResult dr = MessageBox.Show(endMessage, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2);

                if (dr == DialogResult.No)
                {
                    e.Cancel = true;
                }
                else
                {
                    e.Cancel = false;
                }
                // Settings are saved whether or not the close was cancelled.
                Properties.Settings.Default.Save();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        #endregion

        #region 登録ボタン
        /// <summary>
        /// 登録ボタン実行
        /// データ登録処理を行う
        /// </summary>
        private void btnRegist_Click(object sender, EventArgs e)
        {
            try
            {
                // Both IDs are reset at the start and filled again by entryAllData from the
                // combos, so values from an earlier registration are never reused.
                CUST_ID = 0;

                CIP_ID = 0;

                #region 入力チェック
                #region 出荷予定時刻用入力チェック

                // DEFAULT_Time is how the masked time box reads when nothing was typed, so an empty time
                // skips validation. Only a partly or wrongly filled time is rejected.
                if (mskTxtDelTime.Text != DEFAULT_Time)
                {
                    // MaskedTextBox.ValidateText returns null when the text can't be parsed into
                    // the mask's validating type, for example an hour of "25".
                    object ob = mskTxtDelTime.ValidateText();
                    if (ob == null)
                    {
                        string errorMessage = string.Format("時間に正常な値を設定してください。");
                        MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                        mskTxtDelTime.Focus();
                        return;
                    }
                }
                #endregion

                #region 日付入力チェック
                //受注日が納入日を過ぎていたらエラー
                if (DateTime.Compare(dtpOrderDay.Value.Value, dtpDeliveryDay.Value.Value) > 0)
                {
                    string errorMessage = string.Format("受注日が納入日を過ぎています");
                    MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                    return;
                }
                #endregion

                #region 指示書NO入力チェック
                // The empty check comes first so that a blank box gets its own message rather than
                // the length message.
                if (txtDrctvNo.Text == "")
                {
                    string errorMessage = string.Format("指示書NOが入力されていません");
                    MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    return;
                }

                // Counts characters, not digits: "AB12345" (7) passes and "AB1234" (6) is
                // rejected.
                if (txtDrctvNo.Text.Length < 7)
                {
                    string errorMessage = string.Format("指示書NOには最低7桁の入力が必要です");
                    MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    return;
                }

                if (txtDrctvNo.Text.IndexOf("(") != -1 || txtDrctvNo.Text.IndexOf(")") != -1)
                {
                    string errorMessage = string.Format("指示書Noに ( ) は使用できません。");
                    MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    return;
                }

                // Checks both the directive number and the job name for forbidden characters and
                // shows its own message; false stops registration.
                bool result = IsProgramCheck();
                if (!result)
                {
                    return;
                }

                #endregion

                #region JobName入力チェック
                bool bRet = false;
                string txtVal = txtJobName.Text;
                // CheckCode is given the field label with the text. On false this code shows no
                // message itself; it only focuses the box and selects its whole text.
                bRet = CommonConstantClass.CheckCode(txtVal, "JobName");
                if (!bRet)
                {
                    txtJobName.Focus();
                    txtJobName.Select(0, txtVal.Length);
                    return;
                }
                #endregion

                #region 備考入力チェック
                txtVal = txtOtherInfo.Text;
                bRet = CommonConstantClass.CheckCode(txtVal, "備考");
                if (!bRet)
                {
                    txtOtherInfo.Focus();
                    txtOtherInfo.Select(0, txtVal.Length);
                    return;
                }
                #endregion

                #region パーツ情報入力チェック
                // RowCount includes the grid's new-entry row, whose cells are null and so are
                // skipped by the null checks below.
                int intRecordCount = dgvPartsInfo.RowCount;
                DataGridViewRow row;

                for (int i = 0; i < intRecordCount; i++)
                {
                    row = dgvPartsInfo.Rows[i];

                    #region パーツ名入力チェック
                    // A null cell skips the check, while an empty string still goes through
                    // CheckCode.
                    if (row.Cells[dataGridPartsName.Name].Value == null)
                    {
                    }
                    else
                    {
                        txtVal = row.Cells[dataGridPartsName.Name].Value.ToString();
                        bRet = CommonConstantClass.CheckCode(txtVal, "部品名称");
                        if (!bRet)
                        {
                            dgvPartsInfo.Focus();
                            row.Cells[dataGridPartsName.Name].Selected = true;
                            return;
                        }
                    }
                    #endregion

                    #region データ名入力チェック
                    if (row.Cells[dataGridDataName.Name].Value == null)
                    {
                    }
                    else
                    {
                        txtVal = row.Cells[dataGridDataName.Name].Value.ToString();
                        bRet = CommonConstantClass.CheckCode(txtVal, "データ名");
                        if (!bRet)
                        {
                            dgvPartsInfo.Focus();
                            row.Cells[dataGridDataName.Name].Selected = true;
                            return;
                        }
                    }
                    #endregion

                    #region 手配入力チェック
                    if (row.Cells[dataGridLogistics.Name].Value == null)
                    {
                    }
                    else
                    {
                        //非選択のときの選択した値取得
                        txtVal = row.Cells[dataGridLogistics.Name].Value.ToString();
                        // The cell value is the display name, because setInitGrid uses 手配先名 as
                        // both display and value member, so the name has to be turned back into an
                        // ID before it is checked.
                        DataGridViewComboBoxCell datagridComBo = (DataGridViewComboBoxCell)row.Cells[dataGridLogistics.Name];

                        // The items are DataRowViews because the column's source is a DataTable;
                        // column 0 is the name and column 1 the ID. The first matching name wins,
                        // and if none matches, txtVal keeps the name.
                        foreach (System.Data.DataRowView tmpDrv in datagridComBo.Items)
                        {
                            string dispName = tmpDrv.Row.ItemArray[0].ToString();
                            if (dispName.Equals(txtVal))
                            {
                                txtVal = tmpDrv.Row.ItemArray[1].ToString();
                                break;
                            }
                        }

                        bRet = CommonConstantClass.CheckCode(txtVal, "手配先");
                        if (!bRet)
                        {
                            dgvPartsInfo.Focus();
                            row.Cells[dataGridLogistics.Name].Selected = true;
                            return;
                        }
                    }
                    #endregion

                    #region 備考入力チェック
                    if (row.Cells[dataGridRemarks.Name].Value == null)
                    {
                    }
                    else
                    {
                        txtVal = row.Cells[dataGridRemarks.Name].Value.ToString();
                        bRet = CommonConstantClass.CheckCode(txtVal, "備考");
                        if (!bRet)
                        {
                            dgvPartsInfo.Focus();
                            row.Cells[dataGridRemarks.Name].Selected = true;
                            return;
                        }
                    }
                    #endregion
                }
                #endregion

                #region cmbクライアントチェック
                //cmbクライアントが未入力だったら
                if (cmbClient.Text == "")
                {
                    string errorMessage = string.Format("得意先が入力されていません");
                    MessageBox.Show(errorMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    return;
                }
                #endregion

                #region cmb運営のチェック

                // The staff list is fetched again, so a name that went off work since the form
                // loaded is rejected.
                List<社員マスターTableDataSetType> staffDatas = new List<社員マスターTableDataSetType>();
                foreach (StaffData data in StaffInfo.GetWithoutGoOffWorkDay())
                {
                    staffDatas.Add(data.Get社員());
                }


                // Matching is on the full name text, so a partial or differently spaced name fails.
                bool existsFlag = false;
                //入力された値が存在するものか成程度確認
                for (int i = 0; i < staffDatas.Count; i++)
                {
                    if (cmbOperate.Text == staffDatas[i].氏名)
                    {
                        existsFlag = true;
                        break;
                    }
                }
                if (!existsFlag)
                {
                    string message = "入力された営業担当者は存在しません。";
                    MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    // The rejected name is cleared before focus returns, so the user starts the
                    // salesperson entry again.
                    cmbOperate.Text = string.Empty;
                    cmbOperate.Focus();
                    return;
                }
                #endregion

                DbAccesser dbAccess = new DbAccesser();
                // Any single quote in the number is doubled so that it stays inside the SQL string
                // literal; IsProgramCheck has already rejected a plain ' before this point.
                string sql = "SELECT 業務id FROM 業務マスター WHERE 指示書no = '" + txtDrctvNo.Text.Replace("'", "''") + "'";

                List<List<object>> updateData = dbAccess.SelectData(sql);
                // Any existing row with this number leads to two confirmations; only Yes on both
                // continues, and every other answer returns without saving.
                if (updateData.Count != 0)
                {
                    string title = "保守アプリケーション";
                    DialogResult dialogResult = MessageBox.Show("その指示書番号は既に使用されていますが、上書きして更新してもよろしいですか？", title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2);

                    if (dialogResult == DialogResult.Yes)
                    {
                        string message = "本当に上書きを行ってもよろしいですか？";
                        DialogResult resultForUpdate = MessageBox.Show(message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2);

                        switch (resultForUpdate)
                        {
                            case DialogResult.Yes:
                                // Replace mode makes entryAllData delete the existing header and
                                // detail rows for this number before inserting. The mode returns
                                // to true only after a successful save or a Clear.
                                EntryMode.setMode(false);
                                break;
                            case DialogResult.No:
                                return;
                            default:    //ここには落ちない筈。
                                throw new Exception("再確認 Dialog にて意図しないメッセージを処理しました");
                        }
                    }

                    if (dialogResult == DialogResult.No)
                    {
                        return;
                    }

                    if (dialogResult == DialogResult.Cancel)
                    {
                        return;
                    }
                }

                #endregion

                #region 登録処理の開始

                //全データの登録処理
                entryAllData();

                //もし、時間の入力がなかったらnull処理
                if (mskTxtDelTime.Text.Equals(DEFAULT_Time))
                {
                    // This runs after the save, which has already stored no shipping time for a
                    // blank box.
                    mskTxtDelTime.Text = string.Empty;
                }

                string strMessage = string.Format("データ登録が完了しました");
                MessageBox.Show(strMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
                EntryMode.setMode(true);
                #endregion
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }

        /// <summary>
        /// Returns false and focuses the offending box on the first failure, checking the directive
        /// number before the job name. DataCheck.IsProgramCheck returning true is what leads to the
        /// message listing the forbidden characters.
        /// </summary>
        private bool IsProgramCheck()
        {
            bool result = DataCheck.IsProgramCheck(txtDrctvNo.Text);
            if (result)
            {
                string message = string.Format(@"指示書Noに以下の文字は使用できません。" + Environment.NewLine +
                "・ &" + Environment.NewLine +
                "・ ~" + Environment.NewLine +
                "・ \"" + Environment.NewLine +
                "・ '" + Environment.NewLine +
                "・ >" + Environment.NewLine +
                "・ <" + Environment.NewLine +
                "・ /" + Environment.NewLine +
                "・ :" + Environment.NewLine +
                "・ *" + Environment.NewLine +
                "・ ?" + Environment.NewLine +
                "・ \\" + Environment.NewLine +
                "・ |" + Environment.NewLine);
                
                MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                txtDrctvNo.Focus();
                return false;
            }

            result = DataCheck.IsProgramCheck(txtJobName.Text);
            if (result)
            {
                string message = string.Format(@"JobName に以下の文字は使用できません。" + Environment.NewLine +
                "・ &" + Environment.NewLine +
                "・ ~" + Environment.NewLine +
                "・ \"" + Environment.NewLine +
                "・ '" + Environment.NewLine +
                "・ >" + Environment.NewLine +
                "・ <" + Environment.NewLine +
                "・ /" + Environment.NewLine +
                "・ :" + Environment.NewLine +
                "・ *" + Environment.NewLine +
                "・ ?" + Environment.NewLine +
                "・ \\" + Environment.NewLine +
                "・ |" + Environment.NewLine);

                MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                txtJobName.Focus();
                return false;
            }

            return true;
        }
        #endregion

        #region クリアボタン
        /// <summary>
        /// クリアボタン実行
        /// 画面内をクリアする
        /// </summary>
        private void btnClear_Click(object sender, EventArgs e)
        {
            try
            {
                // Resets every input and the grid; the mode is then set back to new registration,
                // which also undoes a replace mode left by a failed overwrite.
                clearForm(ClearMode.ClearButton);
                EntryMode.setMode(true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        #endregion

        #region ClientCombo
        /// <summary>
        /// ClientCombo変更
        /// SelectedIndexChanged時イベント
        /// </summary>
        private void cmbClient_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The result is ignored here; only cmbClient_Validating uses it, to keep focus in
                // the box.
                CheckDataForcmbClient();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }

        private void cmbClient_Validated(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Setting e.Cancel keeps focus in the client combo until its text matches a listed client
        /// or equals the name applied last.
        /// </summary>
        private void cmbClient_Validating(object sender, CancelEventArgs e)
        {
            try
            {
                bool existCheck = CheckDataForcmbClient();
                if (!existCheck)
                {
                    e.Cancel = true;
                    string message = "選択された得意先名は存在しません";
                    MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        #endregion

        /// <summary>
        /// クライアント選択登録チェック
        /// 
        /// </summary>
        private bool CheckDataForcmbClient()
        {
            // Returns true at once when the text equals the client applied last, including an
            // empty text against an empty cmbClientText, so a blank box passes here. Otherwise it
            // looks the text up in the items. With no match it returns false and leaves everything
            // untouched; with a match it clears the dependent controls and, when the item has an
            // ID, rebuilds them for that client. For example, picking a client fires
            // SelectedIndexChanged and rebuilds the lists; leaving the box then fires Validating,
            // which finds the same name and returns true without rebuilding.
            bool CheckedflgForcmbClient = false;
            #region cmbクライアント同一チェック
            try
            {
                //検索対象値を取得
                string refine = cmbClient.Text;
                int? clientId = null;

                if (refine.Equals(cmbClientText))
                {
                    return true;
                }

                foreach (CommonControlsLib.Controls.CustomComboBoxItemType tmpItem in cmbClient.Items)
                {
                    if (refine.Equals(tmpItem.Name))
                    {
                        //IDが空文字の場合以外なら整数に変換
                        if (!string.IsNullOrEmpty(tmpItem.Id))
                        {
                            // int.Parse throws on an ID that is not numeric; the catch below
                            // rethrows it to the event handler, which shows it.
                            clientId = int.Parse(tmpItem.Id);
                        }
                        CheckedflgForcmbClient = true;
                        break;
                    }
                }

                if (!CheckedflgForcmbClient)
                {
                    return CheckedflgForcmbClient;
                }
                #region cmbクライアント以外のコントロールクリア

                // The dependent combos are emptied even when the matched item has no ID, so an
                // entry without an ID leaves maker, department and contact blank.
                ClearForClientControlFriend();

                #endregion

                if (!clientId.HasValue)
                {
                    // Resetting the remembered name means the next pick of a real client is never
                    // skipped as unchanged.
                    cmbClientText = string.Empty;
                    return true;
                }

                //選択された顧客に所属するメーカーが存在する前提でリストを作成し動的にメーカーCombo作成･更新
                var uniqueMaker = makeUniqeMakerMaster(clientId.Value);

                cmbMaker.Clear();
                cmbMaker.Create(uniqueMaker.ToArray()); //データ作成
                cmbMaker.ItemSelect();

                #region cmbクライアント以外のコントロールクリア
                // The department list depends on the maker, so it stays empty until
                // ChangeDataForcmbMaker fills it for the chosen maker.
                cmbMakerUnit.Clear();
                cmbMakerUnit.ItemSelect();
                #endregion

                List<顧客担当者マスターTableDataSetType> postedData;
                // Only the contacts belonging to this client are offered; phone and email are
                // cleared because they belonged to the previous contact.
                postedData = CommonProcessLib.Process.ClientPersonInCharge.GetData(clientId.Value);

                cmbctctPerson.Clear();
                cmbctctPerson.Create(postedData.ToArray());
                cmbctctPerson.ItemSelect();

                txtTelNo.Text = string.Empty;
                txtEmail.Text = string.Empty;

                // Recorded only after every list is rebuilt, so a failure part-way leaves the name
                // unrecorded and the next event tries again.
                cmbClientText = refine;
            }
            catch (Exception ex)
            {
                throw ex;
            }
            #endregion
            return CheckedflgForcmbClient;
        }

        /// <summary>
        /// 顧客関連フリのコントロールクリア
        /// </summary>
        private void ClearForClientControlFriend()
        {
            // Errors are shown here and not thrown, so CheckDataForcmbClient continues and
            // repopulates the lists even if a clear fails.
            try
            {
                #region cmbクライアント連動クリア
                ClearForcmbMaker();
                ClearForcmbMakerUnit();
                cmbctctPerson.Clear();
                cmbctctPerson.ItemSelect();
                cmbctctPerson.Text = string.Empty;
                txtTelNo.Text = string.Empty;
                txtEmail.Text = string.Empty;
                #endregion
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }

        private void ClearForcmbMaker()
        {
            try
            {
                cmbMaker.Clear();
                cmbMaker.ItemSelect();
                cmbMaker.Text = string.Empty;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        private void ClearForcmbMakerUnit()
        {
            try
            {
                cmbMakerUnit.Clear();
                cmbMakerUnit.ItemSelect();
                cmbMakerUnit.Text = string.Empty;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        #region 営業マスター入力、担当者入力チェック

        private void cmbOperate_Validating(object sender, CancelEventArgs e)
        {
        }
        #endregion
        #region メーカー変更時のクライアント検索
        /// <summary>
        /// Both SelectedIndexChanged and Validated call ChangeDataForcmbMaker; cmbMakerText makes
        /// the second call return without rebuilding.
        /// </summary>
        private void cmbMaker_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                ChangeDataForcmbMaker();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }
        #endregion
        private void cmbMaker_Validated(object sender, EventArgs e)
        {
            try
            {
                ChangeDataForcmbMaker();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            }
        }


        /// <summary>
        /// Returns early when the maker text equals the one applied last. Otherwise it empties the
        /// department combo and, if the client text matches a listed client with an ID, fills it
        /// with that client's departments for the maker name. With no client, cmbMakerText is not
        /// updated, so each later event clears the department combo again.
        /// </summary>
        private void ChangeDataForcmbMaker()
        {
            try
            {
                //検索対象値を取得
                string refine = cmbMaker.Text;
                int? clientId = null;

                if (refine.Equals(cmbMakerText))
                {
                    return;
                }

                // The client is looked up from the box's text, picked or typed. With no listed client
                // there is nothing to look departments up by, so the department combo is cleared
                // and left empty.
                if (string.IsNullOrEmpty(getComboId(cmbClient)))
                {
                    clientId = null;
                }
                else
                {
                    // getComboId is evaluated again here rather than reusing the first result;
                    // both calls read the same combo text.
                    clientId = int.Parse(getComboId(cmbClient));
                }

                #region cmb部署以外をクリア処理
                ClearForcmbMakerUnit();
                #endregion

                //顧客未選択又は顧客が選択されていなかったら
                if (!clientId.HasValue)
                {
                    return;
                }

                //選択された顧客に所属するメーカーが存在する前提でリストを作成し動的にメーカーCombo作成･更新
                var makerUnits = CommonProcessLib.Process.Manufacturer.GetNameData(clientId.Value, cmbMaker.Text);

                cmbMakerUnit.Create(makerUnits.ToArray()); //データ作成
                // Recorded only after the department list is built.
                cmbMakerText = refine;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #region 初期化処理
        /// <summary>
        /// パーツ情報の初期表示用配列を作成する
        /// </summary>
        private void initHalvelControl()
        {
            // All six arrays have ten slots, so bounding the loop by partsTexts.Length fills every
            // slot of each; both label arrays are created hidden.
            for (int i = 0; i < partsTexts.Length; i++)
            {
                partsTexts[i] = new TextBox();
                picBoxs[i] = new PictureBox();
                picButtons[i] = new Button();
                delButtons[i] = new Button();
                invisiblLabels[i] = new Label();
                invisiblLabels[i].Visible = false;
                invisiblEntryLabels[i] = new Label();
                invisiblEntryLabels[i].Visible = false;
            }
        }

        /// <summary>
        /// 最新指示書noの次の番号を取得する
        /// 末尾の数字を桁数を保ったまま1つ進める
        /// </summary>
        /// <returns>次の指示書no(指示書が無い、または末尾が数字でないときは空文字)</returns>
        private string getNewestDirectionNo()
        {
            // Only the first row returned is used as the newest number; with no rows the
            // suggestion is empty.
            List<業務マスターTableDataSetType> newest = OperationMaster.GetNewDirectionNoDatas();
            if (newest.Count == 0)
            {
                return string.Empty;
            }

            // The lazy prefix and the $ anchor make group 2 take the whole trailing digit run. A
            // null number becomes "" and fails to match.
            System.Text.RegularExpressions.Match match = System.Text.RegularExpressions.Regex.Match(newest[0].指示書No ?? string.Empty, @"^(.*?)([0-9]+)$");
            if (!match.Success)
            {
                return string.Empty;
            }
            string digits = match.Groups[2].Value;
            // "AB-0099" gives prefix "AB-", digits "0099", then 100 padded to 4 places gives
            // "AB-0100". PadLeft never truncates, so "999" becomes "1000". decimal allows long
            // runs, but more than about 28 digits throws OverflowException.
            return match.Groups[1].Value + (decimal.Parse(digits) + 1).ToString().PadLeft(digits.Length, '0');
        }

        /// <summary>
        /// 顧客のメーカー一覧(メーカー名ごとに1件)を作成する
        /// </summary>
        /// <param name="顧客ID">顧客ID</param>
        /// <returns>メーカー一覧</returns>
        private List<メーカーマスターTableDataSetType> makeUniqeMakerMaster(int 顧客ID)
        {
            // LINQ GroupBy keeps groups in the order each name first appears and First takes that
            // name's first row: rows X/dept1, Y, X/dept2 give X/dept1 and Y.
            return Manufacturer.GetData(顧客ID).GroupBy(data => data.メーカー名).Select(group => group.First()).ToList();
        }

        /// <summary>
        /// パーツ情報グリッドを初期化する
        /// 手配先リストは列0が表示名(セルの値)、列1が登録する値(手配先ID)
        /// </summary>
        /// <param name="rowCount">用意する空行の数</param>
        private void setInitGrid(int rowCount)
        {
            // Column 0 holds the names and column 1 the IDs; btnRegist_Click and entryAllData both
            // rely on this order to turn a cell's name back into an ID.
            DataTable logistics = new DataTable();
            logistics.Columns.Add("手配先名");
            logistics.Columns.Add("手配先ID");
            foreach (手配先マスターTableDataSetType data in ArrangementsAhead.GetDatas())
            {
                logistics.Rows.Add(data.手配先名, data.手配先ID);
            }
            dataGridLogistics.DataSource = logistics;
            dataGridLogistics.DisplayMember = "手配先名";
            // The value member is the name, not the ID, so the cell stores the display name. With
            // duplicate names, each lookup back to an ID takes the first matching row.
            dataGridLogistics.ValueMember = "手配先名";

            // Rows.Clear removes all rows, so any unsaved part rows are lost on every call.
            dgvPartsInfo.Rows.Clear();
            // 新規行を作り直し、手配先リストを持たせる(Mono は既にある新規行に列のリストを渡さない)
            dgvPartsInfo.AllowUserToAddRows = false;
            dgvPartsInfo.AllowUserToAddRows = true;
            if (rowCount > 0)
            {
                // Adds blank rows above the new-entry row; the callers here pass 0, so none are
                // added.
                dgvPartsInfo.Rows.Add(rowCount);
            }
        }
        #endregion

        #region 画面クリア
        /// <summary>
        /// 画面をクリアし新規入力の状態にする
        /// 得意先を空にするとメーカー・部署・担当者のリストが空になるため、全件で作り直す
        /// </summary>
        /// <param name="mode">クリアの契機</param>
        private void clearForm(ClearMode mode)
        {
            // The number the user typed is cleared here; txtNewDirectiveNo is refilled with a
            // fresh suggestion at the end.
            txtDrctvNo.Text = string.Empty;
            txtJobName.Text = string.Empty;
            txtOtherInfo.Text = string.Empty;
            mskTxtDelTime.Text = string.Empty;
            // 受注日を先に設定し、納入日が受注日より前にならないようにする
            dtpOrderDay.Value = DateTime.Now;
            dtpDeliveryDay.Value = DateTime.Now;

            cmbClient.ItemSelect();
            cmbClient.Text = string.Empty;
            // 入力しただけの得意先・メーカーでは選択変更が起きないため、前回の値もここで消す
            cmbClientText = string.Empty;
            cmbMakerText = string.Empty;
            // Full unfiltered lists are restored because the client cascade had narrowed them to a
            // single client.
            cmbMaker.Create(Manufacturer.GetDatas().ToArray());
            cmbMakerUnit.Create(Manufacturer.GetBushoData().ToArray());
            cmbctctPerson.Create(ClientPersonInCharge.GetDatas().ToArray());
            txtTelNo.Text = string.Empty;
            txtEmail.Text = string.Empty;

            // These eleven combos keep their item lists; only the selection and the text are
            // reset.
            foreach (CommonControlsLib.Controls.CustomComboBox cmb in new[] { cmbHowToDelivery, cmbPrcInfo, cmbPrcInfo2, cmbPrcInfo3, cmbPrcInfo4, cmbPrcInfo5, cmbGotData1, cmbGotData2, cmbGotData3, cmbGotData4, cmbOperate })
            {
                cmb.ItemSelect();
                cmb.Text = string.Empty;
            }

            // setInitGrid reloads the arrangement list from the database, so arrangements added
            // since the form loaded appear after a clear.
            setInitGrid(0);
            txtNewDirectiveNo.Text = getNewestDirectionNo();
        }
        #endregion

        #region 登録処理
        /// <summary>
        /// 画面の指示書を1トランザクションで登録する
        /// 業務マスターに1行、入力されたパーツ情報の行を業務詳細マスターに登録する
        /// 更新モードでは同じ指示書noの業務・業務詳細を削除してから登録し直す
        /// </summary>
        private void entryAllData()
        {
            // Builds the header and part rows from the form before opening any connection, so a
            // parse error thrown here never leaves a transaction open.
            string drctvNo = txtDrctvNo.Text;
            string clientId = getComboId(cmbClient);
            string cipId = getComboId(cmbctctPerson);
            string staffId = getComboId(cmbOperate);
            // An unmatched client gives 0, stored as the customer ID, while an unmatched contact
            // gives 0 here and is stored as null.
            CUST_ID = clientId == null ? 0 : int.Parse(clientId);
            CIP_ID = cipId == null ? 0 : int.Parse(cipId);

            業務マスターTableDataSetType header = new 業務マスターTableDataSetType();
            header.指示書No = drctvNo;
            header.ジョブ名 = txtJobName.Text;
            header.入力日 = DateTime.Today;
            header.備考 = txtOtherInfo.Text;
            header.受注日 = dtpOrderDay.Value.Value.Date;
            //納入日
            header.納期 = dtpDeliveryDay.Value.Value.Date;
            //時間の入力がなかったらnull
            if (!mskTxtDelTime.Text.Equals(DEFAULT_Time))
            {
                // btnRegist_Click has already checked that ValidateText is not null for a
                // non-blank time, so this cast receives a parsed value; only its time of day is
                // stored.
                header.出荷予定時刻 = ((DateTime)mskTxtDelTime.ValidateText()).TimeOfDay;
            }
            header.顧客ID = CUST_ID;
            header.担当者ID = CIP_ID == 0 ? (int?)null : CIP_ID;
            // The maker and department are stored as text, not IDs, so a typed name that is not in
            // the list is saved as typed.
            header.メーカー名 = cmbMaker.Text;
            header.部署名 = cmbMakerUnit.Text;
            header.納入方法ID = getComboId(cmbHowToDelivery);
            header.工程概要ID1 = getComboId(cmbPrcInfo);
            header.工程概要ID2 = getComboId(cmbPrcInfo2);
            header.工程概要ID3 = getComboId(cmbPrcInfo3);
            header.工程概要ID4 = getComboId(cmbPrcInfo4);
            header.工程概要ID5 = getComboId(cmbPrcInfo5);
            header.入手資料ID1 = getComboId(cmbGotData1);
            header.入手資料ID2 = getComboId(cmbGotData2);
            header.入手資料ID3 = getComboId(cmbGotData3);
            header.入手資料ID4 = getComboId(cmbGotData4);
            // A salesperson name that matches no item gives null, although btnRegist_Click has
            // already rejected such a name.
            header.営業担当者 = staffId == null ? (int?)null : int.Parse(staffId);

            //パーツ情報(何か入力された行)
            List<業務詳細マスターTableDataSetType> details = new List<業務詳細マスターTableDataSetType>();
            DataTable logistics = (DataTable)dataGridLogistics.DataSource;
            foreach (DataGridViewRow row in dgvPartsInfo.Rows)
            {
                string partsName = Convert.ToString(row.Cells[dataGridPartsName.Name].Value);
                string dataName = Convert.ToString(row.Cells[dataGridDataName.Name].Value);
                string logisticsName = Convert.ToString(row.Cells[dataGridLogistics.Name].Value);
                string remarks = Convert.ToString(row.Cells[dataGridRemarks.Name].Value);
                // Rows with all four cells blank are skipped, including the new-entry row, because
                // Convert.ToString turns null into "".
                if (partsName == "" && dataName == "" && logisticsName == "" && remarks == "")
                {
                    continue;
                }

                業務詳細マスターTableDataSetType detail = new 業務詳細マスターTableDataSetType();
                // The order counts only the kept rows: if grid rows 1 and 3 are filled and row 2
                // is blank, they are numbered 1 and 2.
                detail.順番 = details.Count + 1;
                detail.部品名称 = partsName;
                detail.データ名 = dataName;
                // 手配先は表示名(列0)から登録する値(列1)にする
                DataRow logisticsRow = logistics.Rows.Cast<DataRow>().FirstOrDefault(r => r[0].ToString() == logisticsName);
                // An arrangement name not found in the list, or a blank cell, stores a null ID.
                detail.手配先ID = logisticsRow == null ? null : logisticsRow[1].ToString();
                detail.備考 = remarks;
                details.Add(detail);
            }

            // 置き換える行は共有接続を開く前に取得する(OperationMaster は自分で接続・切断する)
            List<業務マスターTableDataSetType> oldDatas = EntryMode.IsNew ? new List<業務マスターTableDataSetType>() : OperationMaster.GetDatasBy(drctvNo);

            // The deletes and inserts below all run inside one transaction on the shared
            // PostgreSQL accessor, between Connect and Disconnect.
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Connect();
            CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Begin();
            try
            {
                foreach (業務マスターTableDataSetType oldData in oldDatas)
                {
                    // For each old header, its detail rows are deleted before the header itself.
                    WorkDetailMasterInfo.DeleteData(oldData.業務ID.Value);
                    BusinessDataInfo.DeleteData(oldData.業務ID.Value);
                }

                BusinessDataInfo.InsertData(header);
                // The ID given to the new header is looked up by directive number and stamped onto
                // every detail row before that row is inserted.
                int 業務ID = BusinessDataInfo._GetData(drctvNo).業務ID.Value;
                foreach (業務詳細マスターTableDataSetType detail in details)
                {
                    detail.業務ID = 業務ID;
                    WorkDetailMasterInfo.InsertData(detail);
                }
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Commit();
            }
            catch (Exception)
            {
                // Rolls back the deletes and inserts and rethrows; btnRegist_Click shows the
                // message and skips its success steps. The finally block disconnects in both
                // cases.
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Transaction().Rollback();
                throw;
            }
            finally
            {
                CommonClassLib.Globals.Accessor.Db.PostgreSQL.Disconnect();
            }
        }

        /// <summary>
        /// コンボの入力文字列に一致する項目のIDを取得する
        /// </summary>
        /// <returns>項目のID(一致する項目が無い、または空のときは null)</returns>
        private string getComboId(CommonControlsLib.Controls.CustomComboBox cmb)
        {
            // Returns the ID of the first item whose Name equals the combo text exactly (a
            // case-sensitive == comparison) and whose ID is not null. Items without an ID never
            // match, and any other text gives null.
            foreach (CommonControlsLib.Controls.CustomComboBoxItemType item in cmb.Items)
            {
                if (item.Id != null && item.Name == cmb.Text)
                {
                    return item.Id;
                }
            }
            return null;
        }
        #endregion
    }
}
