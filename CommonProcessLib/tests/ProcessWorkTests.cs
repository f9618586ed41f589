/*
 * Runs the process-layer readers and writers against a real database, one test per class. Each
 * test takes a fresh id from NewId and deletes leftover rows under that id. It then seeds rows
 * with raw SQL, or with InsertData for 工数マスター, and checks the values, the order and the null
 * results. The 2-suffixed and NoConnect readers are only called inside Connected. Dispose calls
 * RemoveAll after each test, and the shared "ProcessDb" collection keeps these tests from running
 * in parallel with other tests that use the same database.
 */
using System;
using System.Linq;
using Xunit;
using CommonClassLib.Globals;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonProcessLib.Process;
using static CommonProcessLib.Tests.ProcessTestDb;

namespace CommonProcessLib.Tests
{
    /// <summary>
    /// 工程・作業・作業詳細、工数、日報、作業予定の Process クラスを実 DB に対して確かめる
    /// </summary>
    [Collection("ProcessDb")]
    public class ProcessWorkTests : IDisposable
    {
        /// <summary>テストが作った行を消す</summary>
        public void Dispose() => RemoveAll();

        [Fact]
        public void ProductionInfoAndWorkMasterInfo_ReadProcess()
        {
            int id = NewId();
            // Removing rows first keeps rows left by an earlier failed run from changing the
            // lookups and counts.
            Remove("工程マスター", "工程id", id);
            Sql("INSERT INTO 工程マスター (工程id, 工程名) VALUES (@p0, '旋盤')", id);
            Assert.Equal("旋盤", ProductionInfo.GetData(id).工程名);
            Connected(() => Assert.Equal("旋盤", ProductionInfo.GetData2(id).工程名));
            Assert.Contains(ProductionInfo.GetDatas(), p => p.工程ID == id);
            Assert.Equal("旋盤", WorkMasterInfo.GetData(id).工程名);
            Assert.Contains(WorkMasterInfo.GetDatas(), p => p.工程ID == id);
        }

        [Fact]
        public void WorkInfo_ReadWorkByKeyAndProcess()
        {
            int id = NewId();
            Remove("作業マスター", "工程id", id);
            // The rows are inserted out of key order, so the ordered assertion below shows that
            // the reader sorts them and does not just return them in insert order.
            Sql("INSERT INTO 作業マスター (工程id, 作業id, 作業名) VALUES (@p0, 2, '仕上'), (@p0, 1, '荒')", id);
            Assert.Equal("仕上", WorkInfo.GetData(id, 2).作業名);
            Connected(() => Assert.Equal("荒", WorkInfo.GetData2(id, 1).作業名));
            // 作業id 1 (荒) comes before 2 (仕上), which is the reverse of the insert order.
            Assert.Equal(new[] { "荒", "仕上" }, WorkInfo.GetDatasBy(id).Select(w => w.作業名));
            Assert.Equal(2, WorkInfo.GetDatas().Count(w => w.工程ID == id));
        }

        [Fact]
        public void WorkDetailInfo_ReadByOneTwoAndThreeKeys()
        {
            int id = NewId();
            Remove("作業詳細マスター", "工程id", id);
            Sql("INSERT INTO 作業詳細マスター (工程id, 作業id, 作業詳細id, 作業詳細名) VALUES (@p0, 2, 1, 'c'), (@p0, 1, 2, 'b'), (@p0, 1, 1, 'a')", id);
            Assert.Equal("b", WorkDetailInfo.GetData(id, 1, 2).作業詳細名);
            Connected(() => Assert.Equal("c", WorkDetailInfo.GetData2(id, 2, 1).作業詳細名));
            // With 作業id 1 fixed, the rows are ordered by 作業詳細id: a (1,1), then b (1,2).
            Assert.Equal(new[] { "a", "b" }, WorkDetailInfo.GetDatasBy(id, 1).Select(w => w.作業詳細名));
            // With only 工程id given, the rows sort by 作業id and then by 作業詳細id: (1,1) a, (1,2) b,
            // (2,1) c.
            Assert.Equal(new[] { "a", "b", "c" }, WorkDetailInfo.GetDatasBy(id).Select(w => w.作業詳細名));
            Assert.Equal(3, WorkDetailInfo.GetDatas().Count(w => w.工程ID == id));
        }

        [Fact]
        public void ManDayInfo_InsertCommitsReadAndDelete()
        {
            int staff = NewId();
            Remove("工数マスター", "社員id", staff);
            var day = new DateTime(2030, 4, 1, 15, 30, 0);
            // Only the date part is stored, but the lookups below pass the 15:30 value, so the
            // test expects the match to ignore the time of day.
            Assert.True(manDayInfo.InsertData(new 工数マスターTableDataSetType { 社員ID = staff, 日付 = day.Date, 工数 = 7.5m }));

            var row = manDayInfo.GetData(staff, day);
            Assert.Equal(7.5m, row.工数);
            int id = row.工数ID.Value;
            Assert.Equal(staff, manDayInfo.GetData(id).社員ID);
            Connected(() =>
            {
                Assert.Equal(id, manDayInfo.GetData2(staff, day).工数ID);
                // The next day has no row, and the expected result is null rather than an empty
                // object.
                Assert.Null(manDayInfo.GetData2(staff, day.AddDays(1)));
            });

            Assert.True(manDayInfo.DeleteData(id));
            // After the delete, GetData(id) returns an object whose 工数ID is null, not a null
            // reference.
            Assert.Null(manDayInfo.GetData(id).工数ID);
        }

        [Fact]
        public void ManDayInfo_FailedInsertRollsBackAndLeavesConnectionUsable()
        {
            int staff = NewId();
            Remove("工数マスター", "社員id", staff);
            Assert.True(manDayInfo.InsertData(new 工数マスターTableDataSetType { 社員ID = staff, 日付 = new DateTime(2030, 4, 2), 工数 = 1m }));
            int id = manDayInfo.GetData(staff, new DateTime(2030, 4, 2)).工数ID.Value;

            // 同じ工数IDで登録すると失敗し、ロールバックして例外を投げる
            var ex = Assert.Throws<Exception>(() => manDayInfo.InsertData(new 工数マスターTableDataSetType { 工数ID = id, 社員ID = staff, 日付 = new DateTime(2030, 4, 3) }));
            Assert.Contains("登録に失敗", ex.Message);
            // The test expects the failed insert to leave no open connection behind.
            Assert.Null(Accessor.Db.PostgreSQL.GetConnection);
            // Only the first row remains, because the second insert was rolled back.
            Assert.Equal(1L, Sql("SELECT COUNT(*) FROM 工数マスター WHERE 社員id = @p0", staff));

            // null は commit も rollback もせず false: 切断が開いたトランザクションを片付け、次の登録は通る
            Assert.False(manDayInfo.InsertData(null));
            // After InsertData(null) returns false, the test expects no transaction to be left
            // open, so the next insert can start its own.
            Assert.Null(Accessor.Db.PostgreSQL.GetTransaction);
            Assert.True(manDayInfo.InsertData(new 工数マスターTableDataSetType { 社員ID = staff, 日付 = new DateTime(2030, 4, 3) }));
            Assert.Equal(2L, Sql("SELECT COUNT(*) FROM 工数マスター WHERE 社員id = @p0", staff));
        }

        [Fact]
        public void ManDayDetailed_ReadByFourPartKeyAndById()
        {
            int manDay = NewId();
            Remove("工数詳細マスター", "工数id", manDay);
            var start = new DateTime(2030, 4, 1, 8, 30, 0);
            // RETURNING passes back the generated 工数詳細id, which is cast to int for the lookups
            // below.
            int id = (int)Sql("INSERT INTO 工数詳細マスター (工数id, no3, no4, 開始時間, 指示書no) VALUES (@p0, 3, 4, @p1, 'X') RETURNING 工数詳細id", manDay, start);

            Assert.Equal(id, manDayDetailed.GetDatasBy(manDay, 3, 4, start).工数詳細ID);
            // One minute later gives null, so the lookup needs an exact match on 開始時間.
            Assert.Null(manDayDetailed.GetDatasBy(manDay, 3, 4, start.AddMinutes(1)));
            Assert.Equal("X", manDayDetailed.GetDatasByWorkDetailID(id).指示書No);
            Connected(() =>
            {
                Assert.Equal(id, manDayDetailed.GetDatasBy2(manDay, 3, 4, start).工数詳細ID);
                Assert.Equal(start, manDayDetailed.GetDatasByWorkDetailID2(id).開始時間);
            });
        }

        [Fact]
        public void DailyReportDataInfo_PeriodAppendSqlAndOpenEndTime()
        {
            int staff = NewId();
            Remove("日報データテーブル", "社員id", staff);
            var day = new DateTime(2030, 6, 3);
            Sql(@"INSERT INTO 日報データテーブル (社員id, 指示書no, 開始時刻, 終了時刻) VALUES
                (@p0, 'B', @p1, @p2), (@p0, 'A', @p3, @p1), (@p0, 'C', @p4, NULL), (@p0, 'D', @p5, @p5)",
                staff, day.AddHours(10), day.AddHours(12), day.AddHours(9), day.AddHours(13), day.AddDays(1).AddHours(9));
            // The range ends 10 ticks (1 µs) before midnight, so it covers all of 2030-06-03. Row
            // D, which starts on the next day at 09:00, falls outside it.
            DateTime from = day, to = day.AddDays(1).AddTicks(-10);

            // A (09:00–10:00) comes before B (10:00–12:00), in order of start time. C has no end
            // time, and D lies outside the range.
            Assert.Equal(new[] { "A", "B" }, DailyReportDataInfo.GetDatasBy(staff, from, to).Select(r => r.指示書No));
            // The fourth argument is a raw SQL fragment added to the query, so it must start with
            // AND.
            Assert.Equal(new[] { "B" }, DailyReportDataInfo.GetDatasByForRepetition(staff, from, to, "AND 指示書no = 'B'").Select(r => r.指示書No));
            // Only row C has a null 終了時刻, so this reader returns exactly one row.
            var open = DailyReportDataInfo.GetDatasByForNULL(staff, from, to).Single();
            Assert.Equal("C", open.指示書No);
            Assert.Null(open.終了時刻);
            // GetData has no period filter, so it counts all four rows, D included.
            Assert.Equal(4, DailyReportDataInfo.GetData().Count(r => r.社員ID == staff));
            Connected(() => Assert.Equal(2, DailyReportDataInfo.GetDataForNoConnect(staff, from, to).Count));
        }

        [Fact]
        public void WrkPlnInfo_PlansByStaffOrderedAndAppendSql()
        {
            int staff = NewId();
            Remove("作業予定設定テーブル", "社員id", staff);
            Sql(@"INSERT INTO 作業予定設定テーブル (社員id, 予定日, 作業順, 指示書no) VALUES
                (@p0, '2030-05-02', 1, 'C'), (@p0, '2030-05-01', 2, 'B'), (@p0, '2030-05-01', 1, 'A')", staff);

            // The plans sort by 予定日 and then by 作業順: A (05-01, 1), B (05-01, 2), C (05-02, 1).
            Assert.Equal(new[] { "A", "B", "C" }, WrkPlnInfo.GetDatasBy(staff).Select(p => p.指示書No));
            Assert.Equal(new[] { "C" }, WrkPlnInfo.GetDatasByForRepetition(staff, "AND 予定日 = '2030-05-02'").Select(p => p.指示書No));
            Assert.Equal(3, WrkPlnInfo.WrkPlnGetDatas(staff).Count);
            Assert.Equal(3, WrkPlnInfo.GetData().Count(p => p.社員ID == staff));
            Connected(() => Assert.Equal("A", WrkPlnInfo.GetDataForNoConnect(staff)[0].指示書No));
        }
    }
}
