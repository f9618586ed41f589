/*
 * Opens the sales slip form through SlipRun, the way the program does, and checks what it shows
 * against seeded master and slip data. SlipMasters is the class fixture holding the shared
 * masters, and each test seeds its own slip number (5001 to 5005, with 5999 deleted) so tests do
 * not read each other's slips. SlipRun.Open returns the form, its messages and whether it opened.
 * Get reads a control or field by name. Column reads one grid column as strings, so every check
 * compares displayed text.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using CommonControlsLib.Controls;
using DatType.SalesRev;
using Xunit;

namespace PayMaster.Tests
{
    /// <summary>
    /// 売上伝票画面(PayMaster)を Program と同じように開いて確かめる
    /// </summary>
    public class SalesInputFormTests : IClassFixture<SlipMasters>
    {
        /// <summary>
        /// Multi-line text boxes are compared against values joined with the platform newline, so
        /// the expected strings build with this rather than a literal.
        /// </summary>
        private static readonly string NL = Environment.NewLine;

        /// <summary>
        /// Reads the display name of a combo box's current selection, so checks are written in the
        /// words the user sees.
        /// </summary>
        private static string Selected(SlipRun run, string combo)
        {
            return run.Get<CustomComboBox>(combo).SelectedItem.Name;
        }

        /// <summary>
        /// Lists every item name of a combo box in order, including blank entries such as the
        /// trailing "" in the sales staff list.
        /// </summary>
        private static string[] Names(SlipRun run, string combo)
        {
            return run.Get<CustomComboBox>(combo).Items.Cast<CustomComboBoxItemType>().Select(i => i.Name).ToArray();
        }

        [Theory]
        [InlineData("CE")]
        [InlineData("CM")]
        public void NewSlip_OpensWithListsTodayAndModeLook(string mode)
        {
            SlipRun run;
            // The mode is held only while the form is opened, so the asserts below see the
            // appearance the form set up at load.
            using (new AppMode(mode))
            {
                // A null slip number opens an empty new slip, with no lines and today's date.
                run = SlipRun.Open(null);
            }

            Assert.True(run.Opened);
            Assert.Empty(run.Messages);
            Assert.Equal("売上伝票 [Rev 1.0.0]", run.Form.Text);
            Assert.Equal(new[] { "営業一郎", "営業二郎", "" }, Names(run, "cmb_Sales"));
            Assert.Equal("営業一郎", Selected(run, "cmb_Sales"));
            Assert.Equal(new[] { "明細ごと", "伝票ごと", "締め時一括" }, Names(run, "cmb_TaxCategory"));
            Assert.Equal(new[] { "税抜", "税込", "非課税" }, Names(run, "cmb_TaxationMethod"));
            Assert.Equal(new[] { "(空白)", "東和精機", "北辰工業" }, Names(run, "cmb_CustomerName"));
            Assert.Equal(DateTime.Today, run.Get<CustomDateTimePicker>("dtp_DocumentDate").Value.Value.Date);
            Assert.Null(run.Get<CustomDateTimePicker>("dtp_BillingDate").Value);
            Assert.Equal(0, run.Get<DataGridView>("grid").Rows.Count);
            // Only the CM mode gives a pink background, so the check holds both ways: pink for CM
            // and not pink for CE.
            Assert.Equal(mode == "CM", run.Form.BackColor == Color.Pink);
            // The icon check uses reference identity with the resource instance, not image
            // equality.
            Assert.Equal(mode == "CM", ReferenceEquals(PayMaster.Properties.Resources.iconM, run.Form.Icon));
        }

        [Fact]
        public void SlipWithTwoLines_ShowsEveryField()
        {
            // Slip 5001 is stored in dollars (currency: 1) with stored billing and payment dates,
            // so nothing is recomputed from the customer.
            SlipMasters.Slip(5001, new DateTime(2024, 1, 20), new DateTime(2024, 2, 5), new DateTime(2024, 3, 5), currency: 1);

            SlipRun run = SlipRun.Open(5001);

            Assert.Empty(run.Messages);
            Assert.Equal("5001", run.Get<CustomTextBox>("tbx_SlipNum").Text);
            Assert.Equal("A100" + NL + "B200", run.Get<CustomTextBox>("lbx_InstructionsNumber").Text);
            Assert.Equal("E-1" + NL + "E-2", run.Get<CustomTextBox>("tbx_EstimateNum").Text);
            // Quote numbers are comma-joined on one line, while instruction and estimate numbers
            // are newline-joined.
            Assert.Equal("Q-1,Q-1a,Q-2,Q-2b", run.Get<CustomTextBox>("txb_CostQuoteNo").Text);
            Assert.Equal("急ぎ対応" + NL, run.Get<CustomTextBox>("txb_ProcessMemo").Text);
            Assert.Equal("東和精機", Selected(run, "cmb_CustomerName"));
            Assert.Equal("C001", run.Get<CustomTextBox>("tbx_CustomerCode").Text);
            Assert.Equal("営業二郎", Selected(run, "cmb_Sales"));
            Assert.Equal(new DateTime(2024, 1, 20), run.Get<CustomDateTimePicker>("dtp_DocumentDate").Value.Value.Date);
            Assert.Equal(new[] { "(空白)", "東和精機", "北辰工業" }, Names(run, "cmb_Billing"));
            Assert.Equal("東和精機", Selected(run, "cmb_Billing"));
            Assert.Equal("10", run.Get<CustomTextBox>("txb_Billing").Text);
            Assert.True(run.Get<RadioButton>("rdb_Confirm").Checked);
            Assert.Equal("伝票ごと", Selected(run, "cmb_TaxCategory"));
            Assert.Equal("税抜", Selected(run, "cmb_TaxationMethod"));
            Assert.Equal("0", run.Get<CustomTextBoxForNumberOnly>("tbx_Discount").Text);
            Assert.Equal("月末締め", run.Get<TextBox>("txb_Memo").Text);
            Assert.True(run.Get<RadioButton>("rbn_Dol").Checked);
            Assert.Equal("150.25", run.Get<CustomTextBoxForNumberOnly>("tbx_Rate").Text);
            Assert.True(run.Get<RadioButton>("rbt_Real").Checked);
            Assert.True(run.Get<RadioButton>("rbt_Send").Checked);

            Assert.Equal(new[] { "A100", "B200" }, run.Column("clm_InstructionsNumber"));
            Assert.Equal(new[] { "旋盤加工", "その他" }, run.Column("clm_Detail"));
            Assert.Equal(new[] { "シャフト", "治具" }, run.Column("clm_ModelName"));
            Assert.Equal(new[] { "3", "1" }, run.Column("clm_Quantity"));
            Assert.Equal(new[] { "個", "式" }, run.Column("clm_Unit"));
            Assert.Equal(new[] { "備考1", "" }, run.Column("clm_Remarks"));
            Assert.Equal(new[] { "11.25", "50.5" }, run.Column("clm_UnitPrice"));
            Assert.Equal(new[] { "33.75", "50.5" }, run.Column("clm_Amount"));
            // 3 x 11.25 = 33.75 plus 50.5 gives 84.25, and 10% of that is 8.425, rounded to cents
            // as 8.43.
            Assert.Equal("84.25", run.Get<CustomTextBox>("tbx_TotalAmount").Text);
            Assert.Equal("8.43", run.Get<CustomTextBox>("tbx_TotalTax").Text);

            // The snapshot keeps the lines as loaded, apart from the live ones.
            var snapshot = run.Get<InstructionsNumberData>("_instructionsNumberData").salesListDatas;
            // The snapshot holds the two loaded lines.
            Assert.Equal(2, snapshot.Count);
            // It holds separate objects from the live list, so editing the grid does not alter
            // what was loaded.
            Assert.NotSame(run.Get<List<SalesInputData>>("_SalesListDatas")[0], snapshot[0]);
        }

        // 明細: 3 x 1235 (税込 1358, $11.25) と 1 x 5555 (税込 6110, $50.5)。2024年は10%。
        // 請求先10は四捨五入、11は切り捨て。
        [Theory]
        [InlineData(1, 0, 1, 0, 10, "1235", "9,260", "927")]   // 税抜、明細ごと: 370.5→371 + 555.5→556
        [InlineData(1, 0, 1, 0, 11, "1235", "9,260", "925")]   // 同じで切り捨て
        [InlineData(1, 0, 2, 60, 10, "1235", "9,200", "920")]  // 税抜、伝票ごと、値引60
        [InlineData(1, 0, 3, 0, 10, "1235", "9,260", "0")]     // 締め時一括は伝票では0
        [InlineData(2, 0, 2, 0, 10, "1358", "10,184", "926")]  // 税込: 10184 x 10/110 = 925.8
        [InlineData(3, 0, 2, 0, 10, "1235", "9,260", "0")]     // 非課税
        [InlineData(1, 1, 2, 0, 10, "11.25", "84.25", "8.43")] // ドル: セント単位で四捨五入
        public void Amounts_FollowTaxationMethodCurrencyAndCategory(int method, int currency, int category, int discount,
            int billingNo, string price, string total, string tax)
        {
            // Arguments go by position: category, taxation method, discount, currency, billing
            // number. The billing number picks the rounding rule, 10 for round-half-up and 11 for
            // truncation.
            SlipMasters.Slip(5002, new DateTime(2024, 1, 20), null, null, category, method, discount, currency, billingNo);

            SlipRun run = SlipRun.Open(5002);

            Assert.Empty(run.Messages);
            Assert.Equal(price, run.Column("clm_UnitPrice")[0]);
            Assert.Equal(total, run.Get<CustomTextBox>("tbx_TotalAmount").Text);
            Assert.Equal(tax, run.Get<CustomTextBox>("tbx_TotalTax").Text);
            // The tax category box is disabled only for tax-exempt (method 3), since no tax is
            // split then.
            Assert.Equal(method != 3, run.Get<CustomComboBox>("cmb_TaxCategory").Enabled);
            // The price header follows currency first, then tax-inclusive, so a dollar slip reads
            // ドル単価 even when tax-inclusive.
            Assert.Equal(currency == 1 ? "ドル単価" : method == 2 ? "税込み単価" : "単価", run.Get<DataGridView>("grid").Columns["clm_UnitPrice"].HeaderText);
        }

        // 請求先10(顧客1): 締日15日と31日、1か月後の31日。請求先11(顧客2): 締日20日、2か月後の10日。
        [Theory]
        [InlineData("2024-01-20", 10, null, null, "2024-01-31", "2024-02-29")]
        [InlineData("2024-01-10", 10, null, null, "2024-01-15", "2024-02-29")]
        [InlineData("2024-12-25", 11, null, null, "2025-01-20", "2025-03-10")]
        [InlineData("2024-01-20", 11, null, null, "2024-01-20", "2024-03-10")]
        [InlineData("2024-01-20", 10, "2024-02-05", null, "2024-02-05", "2024-03-31")]
        [InlineData("2024-01-20", 10, "2024-02-05", "2024-04-01", "2024-02-05", "2024-04-01")]
        public void BillingAndPaymentDates_ComputedFromCustomerOnlyWhenMissing(string document, int billingNo,
            string storedBilling, string storedPayment, string billing, string payment)
        {
            // Maps a null string to a null date so the cases can leave the stored billing or
            // payment date empty.
            Func<string, DateTime?> date = s => s == null ? (DateTime?)null : DateTime.Parse(s);
            SlipMasters.Slip(5003, date(document).Value, date(storedBilling), date(storedPayment), billingNo: billingNo);

            SlipRun run = SlipRun.Open(5003);

            Assert.Empty(run.Messages);
            // For example, 2024-01-20 with billing 10 moves to the next closing day, the 31st, and
            // payment one month later falls on the 31st, clipped to 2024-02-29 in the leap year.
            Assert.Equal(date(billing), run.Get<CustomDateTimePicker>("dtp_BillingDate").Value.Value.Date);
            // When only the billing date is stored (2024-02-05), payment is still derived from it,
            // giving 2024-03-31. When both are stored, both are shown unchanged.
            Assert.Equal(date(payment), run.Get<CustomDateTimePicker>("dtp_DatePayment").Value.Value.Date);
        }

        [Fact]
        public void CopyAndPaste_AddTheSelectedLinesAsNewLines()
        {
            SlipMasters.Slip(5004, new DateTime(2024, 1, 20), null, null);
            var pasteEnabled = new List<bool>();

            // As a user: select the second line, right-click, copy; right-click again, paste.
            SlipRun run = SlipRun.Open(5004, r =>
            {
                var grid = r.Get<DataGridView>("grid");
                var menu = r.Get<ContextMenuStrip>("cms_gridMenu");
                grid.ClearSelection();
                grid.Rows[1].Selected = true;
                // Pass 0 clicks item 0 (copy) and pass 1 clicks item 1 (paste). Before each click
                // the paste item's enabled state is recorded, so the list shows paste turning on
                // only after a copy.
                for (int i = 0; i < 2; i++)
                {
                    menu.Show(grid, Point.Empty);
                    pasteEnabled.Add(menu.Items[1].Enabled);
                    menu.Items[i].PerformClick();
                    menu.Close();
                }
            });

            Assert.Empty(run.Messages);
            Assert.Equal(new[] { false, true }, pasteEnabled);
            Assert.Equal(new[] { "シャフト", "治具", "治具" }, run.Column("clm_ModelName"));
            Assert.Equal(new[] { "旋盤加工", "その他", "その他" }, run.Column("clm_Detail"));
            // The pasted line is numbered 3 after the two loaded lines.
            Assert.Equal(new[] { 1, 2, 3 }, run.Get<List<SalesInputData>>("_SalesListDatas").Select(d => d.MoreNum));
            // The total rises by the pasted line, 1 x 5555: 9,260 + 5,555 = 14,815.
            Assert.Equal("14,815", run.Get<CustomTextBox>("tbx_TotalAmount").Text);
        }

        // 顧客の無い伝票と、売上項目マスターから消えた項目(7)の明細も、条件と明細がすべて出る
        [Theory]
        [InlineData("UPDATE 売上管理テーブル SET 顧客id = NULL WHERE 伝票番号 = 5005", "旋盤加工")]
        [InlineData("UPDATE 売上明細テーブル SET 詳細内容 = '7' WHERE 伝票番号 = 5005 AND 詳細番号 = 1", "")]
        public void SlipWithoutCustomerOrWithARemovedItem_StillShowsTermsAndLines(string change, string firstDetail)
        {
            SlipMasters.Slip(5005, new DateTime(2024, 1, 20), null, null);
            Db.Sql(change);

            SlipRun run = SlipRun.Open(5005);

            Assert.Empty(run.Messages);
            // A removed item shows as an empty detail, while the other line still shows its name.
            Assert.Equal(new[] { firstDetail, "その他" }, run.Column("clm_Detail"));
            Assert.Equal("伝票ごと", Selected(run, "cmb_TaxCategory"));
            Assert.True(run.Get<RadioButton>("rbt_Real").Checked);
            // The total stays 9,260, the same lines as in the amount cases, whichever row was
            // changed.
            Assert.Equal("9,260", run.Get<CustomTextBox>("tbx_TotalAmount").Text);
        }

        [Fact]
        public void MissingSlipNumber_ShowsTheErrorAndDoesNotOpen()
        {
            // Deleting first makes sure slip 5999 does not exist, whatever earlier runs left
            // behind.
            Db.Sql("DELETE FROM 売上管理テーブル WHERE 伝票番号 = 5999");

            SlipRun run = SlipRun.Open(5999);

            Assert.False(run.Opened);
            // The form does not open, and exactly one message is raised.
            Assert.Single(run.Messages);
        }
    }
}
