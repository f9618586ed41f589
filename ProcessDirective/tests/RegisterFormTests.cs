/*
 * xUnit tests that open the registration screen through FormRun and check its lists, validation
 * messages, saved rows, clearing, client filtering and closing. MasterRows, as a class fixture,
 * seeds the master tables once for the class, while the constructor resets the job tables before
 * every test so each starts with one used directive number as job id 1 with one part row. Tests
 * act on controls by field name, click buttons, and compare the recorded message texts and
 * database rows; questions are answered from the queue or with Yes.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CommonControlsLib.Controls;
using Xunit;

namespace ProcessDirective.Tests
{
    /// <summary>
    /// 指示書登録画面(RegisterForm)のテスト。Xvfb 上で表示し、メッセージボックスは FormRun が答える。
    /// </summary>
    public class RegisterFormTests : IClassFixture<MasterRows>
    {
        /// <summary>登録済みの指示書no(業務と部品1行)</summary>
        private const string USED_NO = "2024-0099";

        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every one; RESTART
        /// IDENTITY makes the existing job id 1 and the next saved job id 2.
        /// </summary>
        public RegisterFormTests()
        {
            Db.Sql("TRUNCATE 業務マスター, 業務詳細マスター RESTART IDENTITY");
            Db.Insert("業務マスター (指示書no, ジョブ名)", new object[] { USED_NO, "既存ジョブ" });
            // The part at position 1 of job 1 lets the overwrite tests see whether the old parts
            // survive.
            Db.Insert("業務詳細マスター (業務id, 順番, 部品名称)", new object[] { 1, 1, "既存部品" });
        }

        [Fact]
        public void Open_FillsEveryListTheSuggestedNumberAndToday()
        {
            using (var run = new FormRun())
            {
                // Opening must not show any message box.
                Assert.Empty(run.Messages);
                Assert.Equal("指示書登録 [Rev 1.0.0]", run.Form.Text);
                // 取引有りの得意先だけをフリガナ順に
                Assert.Equal(new[] { "青木商事", "佐藤工業", "山田製作所" }, run.Names("cmbClient"));
                // Makers and departments are compared after sorting, so their display order is not
                // checked; the duplicate maker name comes from client 1's two departments.
                Assert.Equal(new[] { "アルファ電機", "アルファ電機", "ベータ精機", "ガンマ工業" }.OrderBy(n => n), run.Names("cmbMaker").OrderBy(n => n));
                Assert.Equal(new[] { "設計部", "製造部", "技術部", "購買部" }.OrderBy(n => n), run.Names("cmbMakerUnit").OrderBy(n => n));
                Assert.Equal(new[] { "持参", "宅配便" }, run.Names("cmbHowToDelivery"));
                // All five process combos hold the same three steps in seed order.
                foreach (string combo in new[] { "cmbPrcInfo", "cmbPrcInfo2", "cmbPrcInfo3", "cmbPrcInfo4", "cmbPrcInfo5" })
                {
                    Assert.Equal(new[] { "設計", "加工", "塗装" }, run.Names(combo));
                }
                foreach (string combo in new[] { "cmbGotData1", "cmbGotData2", "cmbGotData3", "cmbGotData4" })
                {
                    Assert.Equal(new[] { "図面", "仕様書" }, run.Names(combo));
                }
                // 退職日のある社員は出ない
                Assert.Equal(new[] { "営業太郎" }, run.Names("cmbOperate"));
                Assert.Equal(new[] { "田中一郎", "鈴木花子", "高橋次郎" }.OrderBy(n => n), run.Names("cmbctctPerson").OrderBy(n => n));
                // The suggested number follows the used one: 2024-0099 gives 2024-0100.
                Assert.Equal("2024-0100", run.Get<TextBox>("txtNewDirectiveNo").Text);
                Assert.Equal(DateTime.Today, run.Get<CustomDateTimePicker>("dtpOrderDay").Value.Value.Date);
                Assert.Equal(DateTime.Today, run.Get<CustomDateTimePicker>("dtpDeliveryDay").Value.Value.Date);
                // An empty HH:MM mask shows as two spaces and the colon.
                Assert.Equal("  :", run.Get<MaskedTextBox>("mskTxtDelTime").Text);
                // 最初からある1行目の手配先にもリストがある
                Assert.Equal(1, ((DataGridViewComboBoxCell)run.Get<DataGridView>("dgvPartsInfo").Rows[0].Cells["dataGridLogistics"]).Items.Count);
            }
        }

        /// <summary>
        /// Each case starts from FillValid, breaks one input, and expects exactly one message
        /// starting with the given text and still only the seeded job row. The emoji cases use a
        /// character outside the Basic Multilingual Plane; the employee case types the retired
        /// name, which is absent from the list.
        /// </summary>
        [Theory]
        [InlineData("mskTxtDelTime", "25:70", "時間に正常な値を設定してください。")]
        [InlineData("dtpOrderDay", "8日後", "受注日が納入日を過ぎています")]
        [InlineData("txtDrctvNo", "", "指示書NOが入力されていません")]
        [InlineData("txtDrctvNo", "123456", "指示書NOには最低7桁の入力が必要です")]
        [InlineData("txtDrctvNo", "2024(01)", "指示書Noに ( ) は使用できません。")]
        [InlineData("txtDrctvNo", "2024*0001", "指示書Noに以下の文字は使用できません。")]
        [InlineData("txtJobName", "A&B", "JobName に以下の文字は使用できません。")]
        [InlineData("txtJobName", "ジョブ\U0001F600", "JobNameに、登録できない文字列が含まれています。")]
        [InlineData("txtOtherInfo", "備考\U0001F600", "備考に、登録できない文字列が含まれています。")]
        [InlineData("dgvPartsInfo", "部品\U0001F600", "部品名称に、登録できない文字列が含まれています。")]
        [InlineData("cmbClient", "", "得意先が入力されていません")]
        [InlineData("cmbOperate", "退職次郎", "入力された営業担当者は存在しません。")]
        public void Register_EachRuleStopsTheSaveWithItsMessage(string control, string text, string message)
        {
            using (var run = new FormRun())
            {
                run.FillValid("2024-0100");
                // The order-date case ignores the text and sets the date to day 8, one day after
                // FillValid's delivery date.
                if (control == "dtpOrderDay")
                {
                    run.Get<CustomDateTimePicker>(control).Value = DateTime.Today.AddDays(8);
                }
                else if (control == "dgvPartsInfo")
                {
                    // Row index 1 is the second part row, which FillValid filled with a name only.
                    run.Get<DataGridView>(control).Rows[1].Cells[0].Value = text;
                }
                else
                {
                    run.SetText(control, text);
                }

                run.Click("btnRegist");

                // A single message shows the save stops at the first failing rule.
                Assert.Single(run.Messages);
                Assert.StartsWith(message, run.Messages[0]);
                // count(*) is bigint, hence 1L; a count of 1 means no job was added.
                Assert.Equal(1L, Db.Sql("SELECT count(*) FROM 業務マスター")[0][0]);
            }
        }

        [Fact]
        public void Register_SavesTheHeaderAndTheFilledPartsRows()
        {
            using (var run = new FormRun())
            {
                run.FillValid("2024-0100");

                run.Click("btnRegist");

                // An unused number gives no questions, only the completion message.
                Assert.Equal(new[] { "データ登録が完了しました" }, run.Messages);
                var header = Db.Sql("SELECT 業務id, ジョブ名, 入力日, 備考, 受注日, 納期, 出荷予定時刻, 顧客id, 担当者id, メーカー名, 部署名, 納入方法id, " +
                    "工程概要id1, 工程概要id2, 工程概要id3, 入手資料id1, 入手資料id2, 営業担当者 FROM 業務マスター WHERE 指示書no = @p0", "2024-0100").Single();
                // The expected ids trace FillValid: client 1 and its second contact (id 2),
                // delivery method D2, processes P2 and P3 in slots 1 and 3 with slot 2 NULL,
                // document G2 in slot 2 with slot 1 NULL, and employee 1.
                Assert.Equal(new object[] { 2, "ジョブA", DateTime.Today, "備考A", DateTime.Today, DateTime.Today.AddDays(7), new TimeSpan(9, 30, 0), 1, 2,
                    "アルファ電機", "製造部", "D2", "P2", null, "P3", null, "G2", 1 }, header);
                var parts = Db.Sql("SELECT 順番, 部品名称, データ名, 手配先id, 備考 FROM 業務詳細マスター WHERE 業務id = 2 ORDER BY 順番");
                Assert.Equal(new object[] { 1, "部品1", "data1.dxf", "L2", "急ぎ" }, parts[0]);
                // The second grid row keeps position 2; its empty data name and note are stored as
                // empty text and its supplier as NULL.
                Assert.Equal(new object[] { 2, "部品2", "", null, "" }, parts[1]);
                Assert.Equal(2, parts.Count);
                // 次の登録はまた新規登録として始まる
                Assert.True(Register.EntryMode.IsNew);
            }
        }

        /// <summary>
        /// Only Yes to both overwrite questions saves; No or Cancel at either question stops with
        /// the rows unchanged.
        /// </summary>
        [Theory]
        [InlineData(true, DialogResult.Yes, DialogResult.Yes)]
        [InlineData(false, DialogResult.Yes, DialogResult.No)]
        [InlineData(false, DialogResult.No)]
        [InlineData(false, DialogResult.Cancel)]
        public void Register_UsedNumberIsOverwrittenOnlyAfterTwoYes(bool overwritten, params DialogResult[] answers)
        {
            using (var run = new FormRun())
            {
                run.FillValid(USED_NO);
                // The time is cleared so both the old and the overwriting job hold NULL for it.
                run.SetText("mskTxtDelTime", "");
                foreach (DialogResult answer in answers)
                {
                    run.Answers.Enqueue(answer);
                }

                run.Click("btnRegist");

                var expected = new[] { "その指示書番号は既に使用されていますが、上書きして更新してもよろしいですか？", "本当に上書きを行ってもよろしいですか？", "データ登録が完了しました" };
                // Messages stop at the refused question: (Yes, No) gives both questions, (No) only
                // the first; a full overwrite adds the completion message.
                Assert.Equal(expected.Take(overwritten ? 3 : answers.Length), run.Messages);
                var jobs = Db.Sql("SELECT m.ジョブ名, m.出荷予定時刻, d.部品名称 FROM 業務マスター m JOIN 業務詳細マスター d ON d.業務id = m.業務id WHERE m.指示書no = @p0 ORDER BY d.順番", USED_NO);
                if (overwritten)
                {
                    // 空の時刻は NULL で登録される
                    Assert.Equal(new[] { new object[] { "ジョブA", null, "部品1" }, new object[] { "ジョブA", null, "部品2" } }, jobs);
                    // One job and two part rows show the old rows were replaced rather than added
                    // to.
                    Assert.Equal(1L, Db.Sql("SELECT count(*) FROM 業務マスター")[0][0]);
                    Assert.Equal(2L, Db.Sql("SELECT count(*) FROM 業務詳細マスター")[0][0]);
                }
                else
                {
                    // The refused overwrite leaves the seeded job and its single part as they
                    // were.
                    Assert.Equal(new[] { new object[] { "既存ジョブ", null, "既存部品" } }, jobs);
                }
            }
        }

        [Fact]
        public void Register_FailingOverwriteLeavesTheRowsAsTheyWere()
        {
            using (var run = new FormRun())
            {
                // No answers are queued, so both overwrite questions get Yes and the save reaches
                // the part rows.
                run.FillValid(USED_NO);
                // 部品名称の列(200文字)に入らない値で、部品行の登録が失敗する
                run.Get<DataGridView>("dgvPartsInfo").Rows[1].Cells[0].Value = new string('部', 201);

                run.Click("btnRegist");

                // The two questions come first, then the failure message.
                Assert.Equal(3, run.Messages.Count);
                Assert.Equal("業務詳細マスターから業務詳細情報の登録に失敗しました。", run.Messages[2]);
                // The job header keeps its old id and name too, so the header change does not
                // remain after the part insert fails.
                Assert.Equal(new[] { new object[] { 1, "既存ジョブ" } }, Db.Sql("SELECT 業務id, ジョブ名 FROM 業務マスター"));
                Assert.Equal(new[] { new object[] { 1, "既存部品" } }, Db.Sql("SELECT 業務id, 部品名称 FROM 業務詳細マスター"));
            }
        }

        [Fact]
        public void Clear_EmptiesTheScreenAndRefillsTheFullLists()
        {
            using (var run = new FormRun())
            {
                run.FillValid("2024-0100");

                // Clearing asks nothing.
                run.Click("btnClear");

                Assert.Empty(run.Messages);
                foreach (string control in new[] { "txtDrctvNo", "txtJobName", "txtOtherInfo", "cmbClient", "cmbctctPerson", "cmbMaker", "cmbMakerUnit", "cmbHowToDelivery", "cmbPrcInfo", "cmbPrcInfo3", "cmbGotData2", "cmbOperate" })
                {
                    Assert.True(run.Get<Control>(control).Text == "", control);
                }
                Assert.Equal("  :", run.Get<MaskedTextBox>("mskTxtDelTime").Text);
                // The delivery date goes back to today, not FillValid's day 7.
                Assert.Equal(DateTime.Today, run.Get<CustomDateTimePicker>("dtpDeliveryDay").Value.Value.Date);
                // The full lists return after FillValid's client pick had narrowed them: 4 makers,
                // 4 departments, 3 contacts.
                Assert.Equal(4, run.Names("cmbMaker").Length);
                Assert.Equal(4, run.Names("cmbMakerUnit").Length);
                Assert.Equal(3, run.Names("cmbctctPerson").Length);
                // The grid is back to its single starting row.
                Assert.Equal(1, run.Get<DataGridView>("dgvPartsInfo").RowCount);
            }
        }

        [Fact]
        public void ChoosingAClient_NarrowsMakersAndContacts()
        {
            using (var run = new FormRun())
            {
                run.Pick("cmbClient", "山田製作所");

                // Client 1's two departments under one maker name show as a single maker entry,
                // and departments stay empty until a maker is chosen.
                Assert.Equal(new[] { "アルファ電機", "ベータ精機" }, run.Names("cmbMaker"));
                Assert.Empty(run.Names("cmbMakerUnit"));
                Assert.Equal(new[] { "田中一郎", "鈴木花子" }.OrderBy(n => n), run.Names("cmbctctPerson").OrderBy(n => n));
            }
        }

        [Fact]
        public void ChoosingAMaker_AfterATypedClient_FillsItsDepartments()
        {
            using (var run = new FormRun())
            {
                // 打った得意先(Mono のコンボの中のテキストボックスに入れる。選択項目は変わらない)
                var client = run.Combo("cmbClient");
                // Focusing first means moving focus away afterwards runs the combo's leave
                // handling for the typed text.
                client.Focus();
                ((Control)typeof(ComboBox).GetField("textbox_ctrl", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(client)).Text = "山田製作所";
                run.Get<TextBox>("txtJobName").Focus();
                // DoEvents processes the focus change so the typed client is checked before the
                // maker is picked.
                Application.DoEvents();

                run.Pick("cmbMaker", "アルファ電機");

                // The typed client still drives the department filter although SelectedItem never
                // changed, giving the two departments of client 1's maker.
                Assert.Equal(new[] { "設計部", "製造部" }, run.Names("cmbMakerUnit"));
            }
        }

        [Fact]
        public void UnknownClient_IsRefusedOnLeavingTheBox()
        {
            using (var run = new FormRun())
            {
                var client = run.Combo("cmbClient");
                client.Focus();
                // Setting the combo's Text types a name that matches no client item.
                client.Text = "存在しない商会";

                run.Get<TextBox>("txtJobName").Focus();
                Application.DoEvents();

                Assert.Equal(new[] { "選択された得意先名は存在しません" }, run.Messages);
                // Focus is sent back to the client box after the message.
                Assert.Same(client, run.Form.ActiveControl);
            }
        }

        [Fact]
        public void Closing_DeletesTheImgFolderAndAsks_NoKeepsTheWindowOpen()
        {
            // 作業フォルダを一時フォルダにして、その下の Img を使う
            string current = Directory.GetCurrentDirectory();
            // The form's Img folder is resolved against the current directory, so the test points
            // it at a fresh random temp folder.
            string work = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
            string img = Path.Combine(work, "Img");
            Directory.CreateDirectory(img);
            // A file inside shows the folder is removed with its contents.
            File.WriteAllText(Path.Combine(img, "part.png"), "");
            Directory.SetCurrentDirectory(work);
            try
            {
                using (var run = new FormRun())
                {
                    // The closing question gets No.
                    run.Answers.Enqueue(DialogResult.No);

                    run.Form.Close();

                    Assert.Equal(new[] { "指示書登録を終了しますか？" }, run.Messages);
                    // Img is already gone even though closing was refused, so the deletion does
                    // not wait for a Yes.
                    Assert.False(Directory.Exists(img));
                    Assert.True(run.Form.Visible);

                    // The queue is now empty, so the second question gets Yes and the form is
                    // disposed; FormRun.Dispose then skips Close.
                    run.Form.Close();

                    Assert.True(run.Form.IsDisposed);
                }
            }
            finally
            {
                // The working folder is restored first, then the temp tree is deleted recursively.
                Directory.SetCurrentDirectory(current);
                Directory.Delete(work, true);
            }
        }
    }
}
