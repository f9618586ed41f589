/*
 * Seeds and clears the master tables a registration screen reads, runs parameterised SQL against
 * the PostgreSQL database named by InitParam, and drives a live RegisterForm. MasterRows truncates
 * the listed tables and inserts fixed rows, and Db opens a new connection for each statement.
 * FormRun starts a WinForms timer before the form exists, so message boxes shown during
 * construction, clicks or closing are recorded in Messages and answered from Answers while their
 * modal loop runs. Controls are reached by private field name through reflection, and each action
 * is followed by Application.DoEvents so the form's handlers have run before a test asserts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Npgsql;
using CommonClassLib.Globals;
using CommonControlsLib.Controls;

namespace ProcessDirective.Tests
{
    /// <summary>
    /// テスト DB(App.config の InitParam)に画面が使うマスターを用意し、終了時に片付ける
    /// </summary>
    public sealed class MasterRows : IDisposable
    {
        /// <summary>このテストが使うテーブル</summary>
        private const string Tables = "顧客マスター, 顧客担当者マスター, メーカーマスター, 社員マスター, 社員情報マスター, 納入方法マスター, 工程概要マスター, 入手資料マスター, 手配先マスター, 業務マスター, 業務詳細マスター";

        public MasterRows()
        {
            // RESTART IDENTITY resets the serial ids, so the seed rows below get ids 1, 2, 3 … in
            // insertion order; the client, contact and employee ids the tests expect depend on
            // this.
            Db.Sql("TRUNCATE " + Tables + " RESTART IDENTITY");
            // The fourth client has trading flag 0, and the tests expect it to be left out of the
            // client list.
            Db.Insert("顧客マスター (得意先コード, 会社名, フリガナ, 取引区分)",
                new object[] { "C001", "山田製作所", "ヤマダセイサクショ", 1 }, new object[] { "C002", "佐藤工業", "サトウコウギョウ", 1 },
                new object[] { "C003", "青木商事", "アオキショウジ", 1 }, new object[] { "C004", "休眠商会", "キュウミンショウカイ", 0 });
            // The first value is the client id: the first two contacts belong to client 1 and the
            // third to client 2.
            Db.Insert("顧客担当者マスター (顧客id, 氏名)",
                new object[] { 1, "田中一郎" }, new object[] { 1, "鈴木花子" }, new object[] { 2, "高橋次郎" });
            // Client 1 has two departments under the same maker name plus one other maker; client
            // 2 has one maker that reuses id M01.
            Db.Insert("メーカーマスター (顧客id, メーカーid, メーカー名, 部署名)",
                new object[] { 1, "M01", "アルファ電機", "設計部" }, new object[] { 1, "M02", "アルファ電機", "製造部" },
                new object[] { 1, "M03", "ベータ精機", "技術部" }, new object[] { 2, "M01", "ガンマ工業", "購買部" });
            // Employee 2 has a retirement date and is expected to be absent from the sales list;
            // the null for employee 1 is sent as DBNull by Db.Sql.
            Db.Insert("社員マスター (社員id, 氏名, 退職日)",
                new object[] { 1, "営業太郎", null }, new object[] { 2, "退職次郎", new DateTime(2020, 3, 31) });
            // With no column list, the values must match the table's column order, here an id
            // followed by a name.
            Db.Insert("納入方法マスター", new object[] { "D1", "持参" }, new object[] { "D2", "宅配便" });
            Db.Insert("工程概要マスター", new object[] { "P1", "設計" }, new object[] { "P2", "加工" }, new object[] { "P3", "塗装" });
            Db.Insert("入手資料マスター", new object[] { "G1", "図面" }, new object[] { "G2", "仕様書" });
            // 手配先は1行(登録がリストの2行目を前提にしないこと)
            Db.Insert("手配先マスター", new object[] { "L2", "外注" });
        }

        public void Dispose()
        {
            // Truncates again so later test classes do not see these rows.
            Db.Sql("TRUNCATE " + Tables + " RESTART IDENTITY");
        }
    }

    /// <summary>
    /// テスト用の SQL(値はパラメータ @p0, @p1 …)
    /// </summary>
    internal static class Db
    {
        /// <summary>SQL を実行し、全行を返す</summary>
        public static List<object[]> Sql(string sql, params object[] values)
        {
            // The connection string is rebuilt from InitParam on every call, so each statement
            // uses its own connection and no transaction spans two calls.
            var builder = new NpgsqlConnectionStringBuilder
            {
                Host = InitParam.Postgres.IpAddress,
                Port = InitParam.Postgres.Port,
                Username = InitParam.Postgres.UserName,
                Password = InitParam.Postgres.Password,
                Database = InitParam.Postgres.DbName,
            };
            using (var connection = new NpgsqlConnection(builder.ConnectionString))
            using (var command = new NpgsqlCommand(sql, connection))
            {
                connection.Open();
                for (int i = 0; i < values.Length; i++)
                {
                    // Names p0, p1 … match the @p0, @p1 … placeholders; a null value is sent as
                    // DBNull.Value, the database NULL.
                    command.Parameters.AddWithValue("p" + i, values[i] ?? DBNull.Value);
                }
                var rows = new List<object[]>();
                // Statements that return no rows, such as TRUNCATE or INSERT, give an empty list.
                using (var reader = command.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        var row = new object[reader.FieldCount];
                        reader.GetValues(row);
                        // DBNull is turned back into null so results compare directly with null in
                        // assertions; count(*) arrives as a long.
                        rows.Add(row.Select(v => v is DBNull ? null : v).ToArray());
                    }
                }
                return rows;
            }
        }

        /// <summary>行を登録する(table は列の指定を含んでよい)</summary>
        public static void Insert(string table, params object[][] rows)
        {
            foreach (object[] row in rows)
            {
                // One statement per row, with as many placeholders as values; a two-value row
                // gives "INSERT INTO T VALUES (@p0, @p1)". The table text is concatenated, so it
                // may include a column list.
                Sql(string.Format("INSERT INTO {0} VALUES ({1})", table, string.Join(", ", row.Select((v, i) => "@p" + i))), row);
            }
        }
    }

    /// <summary>
    /// RegisterForm を Program と同じように作って表示し、出たメッセージボックスを記録して答える。
    /// 答えは「？」で終わる問い合わせにだけ Answers から順に使い(無ければ Yes)、他は OK で閉じる。
    /// </summary>
    internal sealed class FormRun : IDisposable
    {
        public readonly RegisterForm Form;
        public readonly List<string> Messages = new List<string>();
        public readonly Queue<DialogResult> Answers = new Queue<DialogResult>();
        /// <summary>
        /// A Windows Forms timer ticks on the UI thread, so it still fires while a modal message
        /// box runs its own message loop.
        /// </summary>
        private readonly Timer _timer = new Timer { Interval = 20 };

        public FormRun()
        {
            // The timer starts before the form is created so a box shown while the form loads is
            // also answered.
            _timer.Tick += AnswerMessageBox;
            _timer.Start();
            Form = new RegisterForm();
            Form.Show();
            Application.DoEvents();
        }

        /// <summary>開いている Mono の MessageBoxForm を探し、文言を記録して閉じる</summary>
        private void AnswerMessageBox(object sender, EventArgs e)
        {
            // Mono's message box class is matched by type name; ToList copies the open forms first
            // because closing a box changes Application.OpenForms.
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
            {
                // The shown text is read from that class's private field msgbox_text.
                string text = (string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box);
                Messages.Add(text);
                // Setting DialogResult closes the modal box. Only text ending in the full-width
                // question mark takes an answer: the next queued one, or Yes once the queue is
                // empty; any other box gets OK. With Yes, No queued, three questions get Yes, No,
                // Yes.
                box.DialogResult = !text.EndsWith("？") ? DialogResult.OK : Answers.Count > 0 ? Answers.Dequeue() : DialogResult.Yes;
            }
        }

        /// <summary>フォームの部品(private フィールド)</summary>
        public T Get<T>(string name)
        {
            // GetField returns null for an unknown name, so a misspelled name ends in a
            // NullReferenceException.
            return (T)typeof(RegisterForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);
        }

        public CustomComboBox Combo(string name)
        {
            return Get<CustomComboBox>(name);
        }

        /// <summary>コンボの項目名(空項目を除く)</summary>
        public string[] Names(string combo)
        {
            // Items with a null Id are the blank entry and are skipped, so a list with only that
            // entry gives an empty array.
            return Combo(combo).Items.Cast<CustomComboBoxItemType>().Where(i => i.Id != null).Select(i => i.Name).ToArray();
        }

        /// <summary>利用者がリストから選ぶように項目を選ぶ</summary>
        public void Pick(string combo, string name)
        {
            // First throws if no item has that name; setting SelectedItem raises the selection
            // events a user's choice would, and DoEvents lets the work they queue finish.
            Combo(combo).SelectedItem = Combo(combo).Items.Cast<CustomComboBoxItemType>().First(i => i.Name == name);
            Application.DoEvents();
        }

        public void SetText(string control, string text)
        {
            Get<Control>(control).Text = text;
        }

        public void Click(string button)
        {
            // The Click handler runs here, including any message boxes it shows, which the timer
            // answers.
            Get<Button>(button).PerformClick();
            Application.DoEvents();
        }

        /// <summary>登録できる内容を一通り入力する</summary>
        public void FillValid(string drctvNo)
        {
            SetText("txtDrctvNo", drctvNo);
            SetText("txtJobName", "ジョブA");
            SetText("txtOtherInfo", "備考A");
            // The saved header is expected to hold 9:30 as its shipping time.
            SetText("mskTxtDelTime", "09:30");
            Get<CustomDateTimePicker>("dtpOrderDay").Value = DateTime.Today;
            // Delivery one week after the order date satisfies the order-date rule; one test moves
            // the order date to day 8 to break it.
            Get<CustomDateTimePicker>("dtpDeliveryDay").Value = DateTime.Today.AddDays(7);
            // Picking the client first narrows the maker and contact lists, so the later picks
            // must be among client 1's rows.
            Pick("cmbClient", "山田製作所");
            Pick("cmbctctPerson", "鈴木花子");
            // Client 1 has two departments under this maker name; the next pick selects the
            // second.
            Pick("cmbMaker", "アルファ電機");
            Pick("cmbMakerUnit", "製造部");
            Pick("cmbHowToDelivery", "宅配便");
            Pick("cmbPrcInfo", "加工");
            Pick("cmbPrcInfo3", "塗装");
            Pick("cmbGotData2", "仕様書");
            Pick("cmbOperate", "営業太郎");
            DataGridView grid = Get<DataGridView>("dgvPartsInfo");
            // The first row fills part name, data name, supplier and note; the second has only a
            // part name and is expected to save with empty text and no supplier.
            grid.Rows.Add("部品1", "data1.dxf", "外注", "急ぎ");
            grid.Rows.Add("部品2", null, null, null);
        }

        /// <summary>終了の問い合わせに Yes で答えて閉じる</summary>
        public void Dispose()
        {
            // Emptying the queue makes the closing question get the default Yes, so Close really
            // closes.
            Answers.Clear();
            if (!Form.IsDisposed)
            {
                // Close shows the closing question synchronously and the still-running timer
                // answers it; it is skipped when a test has already closed the form.
                Form.Close();
            }
            Form.Dispose();
            // The timer is disposed last so it can answer boxes raised by Close.
            _timer.Dispose();
        }
    }
}
