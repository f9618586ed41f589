/*
 * Test helpers for the sales slip form. SlipMasters clears the slip tables and seeds employees,
 * customers, billing targets, jobs and items through Db, and Slip adds a two-line slip by number.
 * Db opens a new Npgsql connection from InitParam.Postgres for each statement and binds values as
 * @p0, @p1 and so on. SlipRun opens SalesInputForm modally, runs a callback once the form is shown
 * and then closes it; meanwhile a 20 ms timer records and dismisses message boxes. AppMode swaps
 * the AppMode setting for a using block.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Npgsql;
using CommonClassLib.Globals;
using SalesInput;

namespace PayMaster.Tests
{
    /// <summary>
    /// テスト DB(App.config の InitParam)に伝票画面が読むマスターを用意する
    /// </summary>
    public sealed class SlipMasters : IDisposable
    {
        /// <summary>このテストが使うテーブル</summary>
        private const string Tables = "社員マスター, 社員情報マスター, 顧客マスター, 請求先マスター, 業務マスター, 売上管理テーブル, 売上明細テーブル, 売上詳細マスター, 売上マスター";

        public SlipMasters()
        {
            // The tables are emptied and their identities restarted first, so rows left by an
            // earlier run do not stay beside the seed.
            Dispose();
            Db.Insert("社員マスター (社員id, 氏名)", new object[] { 1, "営業一郎" }, new object[] { 2, "営業二郎" });
            // 顧客1: 締日15日と末日、翌月末回収、四捨五入。顧客2: 締日20日、2か月後10日回収、切り捨て
            Db.Insert("顧客マスター (顧客id, 得意先コード, 会社名, 取引区分, 締日1, 締日2, 請求回収月, 請求回収日, 端数)",
                new object[] { 1, "C001", "東和精機", 1, 15, 31, 1, 31, 1 },
                new object[] { 2, "C002", "北辰工業", 1, 20, null, 2, 10, 2 });
            // 顧客1は自社(10)と顧客2(11)へ請求できる
            Db.Insert("請求先マスター (請求先no, 顧客id, 請求先顧客id)", new object[] { 10, 1, 1 }, new object[] { 11, 1, 2 }, new object[] { 20, 2, 2 });
            Db.Insert("業務マスター (指示書no, 売上連絡用メモ, 見積番号, 見積書1no, 見積書2no)",
                new object[] { "A100", "急ぎ対応", "Q-1", "Q-1a", null },
                new object[] { "B200", "急ぎ対応", "Q-2", null, "Q-2b" });
            // With no column list, the values follow the table's own column order.
            Db.Insert("売上項目マスター", new object[] { 1, "機械加工", 1, "旋盤加工" }, new object[] { 2, "機械加工", 2, "フライス加工" });
        }

        public void Dispose()
        {
            Db.Sql("TRUNCATE " + Tables + " RESTART IDENTITY");
            // 売上項目マスター is not in Tables: rows are deleted here instead of truncated, so the row
            // with id 999 stays.
            Db.Sql("DELETE FROM 売上項目マスター WHERE 売上項目id <> 999");
        }

        /// <summary>
        /// 2明細の伝票を登録する(明細1: 項目1 3個 1235円、明細2: 自由記述 1式 5555円)
        /// </summary>
        public static void Slip(int no, DateTime documentDate, DateTime? billingDate, DateTime? paymentDate,
            int taxCategory = 2, int taxationMethod = 1, int discount = 0, int currency = 0, int billingNo = 10)
        {
            // Rows with this slip number are removed first, so a test can call Slip again with the
            // same number.
            Db.Sql("DELETE FROM 売上管理テーブル WHERE 伝票番号 = @p0", no);
            Db.Sql("DELETE FROM 売上明細テーブル WHERE 伝票番号 = @p0", no);
            // The last value is null when currency is 0 and 150.25 for any other currency;
            // "A100,B200" names the two jobs seeded above.
            Db.Insert("売上管理テーブル", new object[] { no, "A100,B200", 1, 2, documentDate, billingDate, paymentDate, taxCategory,
                1, 0, billingNo, "月末締め", "E-1,E-2", taxationMethod, discount, currency, 1, 1, currency == 0 ? (object)null : 150.25m });
            Db.Insert("売上明細テーブル",
                new object[] { no, 1, "シャフト", "A100", "1", 3, 1, 1235m, "備考1", null, 1358m, 11.25m },
                new object[] { no, 2, "治具", "B200", "特急料金", 1, 2, 5555m, null, null, 6110m, 50.5m });
        }
    }

    /// <summary>
    /// テスト用の SQL(値はパラメータ @p0, @p1 …)
    /// </summary>
    internal static class Db
    {
        public static void Sql(string sql, params object[] values)
        {
            var builder = new NpgsqlConnectionStringBuilder
            {
                Host = InitParam.Postgres.IpAddress, Port = InitParam.Postgres.Port, Username = InitParam.Postgres.UserName,
                Password = InitParam.Postgres.Password, Database = InitParam.Postgres.DbName,
            };
            using (var connection = new NpgsqlConnection(builder.ConnectionString))
            using (var command = new NpgsqlCommand(sql, connection))
            {
                connection.Open();
                for (int i = 0; i < values.Length; i++)
                {
                    // Names are "p0", "p1" and so on to match @p0, @p1 in the SQL, and null is
                    // sent as DBNull.Value, which stands for SQL NULL.
                    command.Parameters.AddWithValue("p" + i, values[i] ?? DBNull.Value);
                }
                command.ExecuteNonQuery();
            }
        }

        /// <summary>行を登録する(table は列の指定を含んでよい)</summary>
        public static void Insert(string table, params object[][] rows)
        {
            foreach (object[] row in rows)
            {
                // Example: a row of three values gives "INSERT INTO 社員マスター (社員id, 氏名) VALUES (@p0,
                // @p1, @p2)"; each row is a separate statement and connection.
                Sql(string.Format("INSERT INTO {0} VALUES ({1})", table, string.Join(", ", row.Select((v, i) => "@p" + i))), row);
            }
        }
    }

    /// <summary>
    /// SalesInputForm を Program と同じく ShowDialog で開き、表示されたら whileShown を実行して閉じる。
    /// その間に出たメッセージボックスは文言を記録して OK で閉じる。
    /// </summary>
    internal sealed class SlipRun
    {
        public readonly SalesInputForm Form = new SalesInputForm();
        public readonly List<string> Messages = new List<string>();
        /// <summary>
        /// Set when Shown fires, so a test can tell whether the form got as far as being displayed.
        /// </summary>
        public bool Opened;

        public static SlipRun Open(int? slipNum, Action<SlipRun> whileShown = null)
        {
            var run = new SlipRun();
            Exception error = null;
            // A Forms timer ticks through the message loop, which keeps running under the modal
            // form and under each message box, so boxes raised while loading or inside whileShown
            // are answered.
            var timer = new Timer { Interval = 20 };
            timer.Tick += (s, e) => run.AnswerMessageBoxes();
            run.Form.Shown += (s, e) =>
            {
                run.Opened = true;
                // The error is held and rethrown after ShowDialog returns, so Close still runs and
                // the dialog loop ends.
                try { whileShown?.Invoke(run); } catch (Exception f) { error = f; }
                run.Form.Close();
            };
            timer.Start();
            try
            {
                if (slipNum.HasValue) run.Form.ShowDialog(slipNum.Value); else run.Form.ShowDialog();
            }
            finally
            {
                // Disposed in finally, so the timer stops even when ShowDialog throws.
                timer.Dispose();
            }
            if (error != null) throw new Exception("while shown", error);
            return run;
        }

        /// <summary>開いている Mono の MessageBoxForm の文言を記録して閉じる</summary>
        private void AnswerMessageBoxes()
        {
            // ToList takes a copy, because closing boxes changes Application.OpenForms while the
            // loop runs.
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
            {
                Messages.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                // Setting DialogResult on a modal form ends its loop as if OK were pressed.
                box.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>フォームの部品や変数(private フィールド)</summary>
        public T Get<T>(string name)
        {
            return (T)typeof(SalesInputForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);
        }

        /// <summary>グリッドの列の値を行順に(列は clm_ の名前)</summary>
        public string[] Column(string column)
        {
            var grid = Get<DataGridView>("grid");
            // Convert.ToString turns a null cell into an empty string, so every row gives one
            // entry.
            return grid.Rows.Cast<DataGridViewRow>().Select(r => Convert.ToString(r.Cells[column].Value)).ToArray();
        }
    }

    /// <summary>
    /// App.config の AppMode を一時的に差し替える(InitParam は読むたびに設定を見る)
    /// </summary>
    internal sealed class AppMode : IDisposable
    {
        /// <summary>
        /// Holds the value read at construction, which Dispose writes back.
        /// </summary>
        private readonly string _old;

        public AppMode(string mode)
        {
            _old = InitParam.Mode.AppMode;
            Set(mode);
        }

        public void Dispose()
        {
            Set(_old);
        }

        private static void Set(string mode)
        {
            // Mono builds ConfigurationManager.AppSettings anew from the loaded section on every read,
            // so the value is changed in that section.
            object system = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
            // Both lookups use Mono's non-public members configSystem and Configuration, so the
            // change reaches the section that AppSettings is built from.
            var configuration = (Configuration)system.GetType().GetProperty("Configuration", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(system);
            ((AppSettingsSection)configuration.GetSection("appSettings")).Settings["AppMode"].Value = mode;
        }
    }
}
