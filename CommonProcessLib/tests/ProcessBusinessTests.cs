/*
 * Integration tests run BusinessDataInfo, OperationMaster and WorkDetailMasterInfo against the
 * PostgreSQL database set in InitParam, and each test adds its own rows with keys from NewKey or
 * NewId. Each key is queued with Remove before it is written, so Dispose, which xUnit calls after
 * each test, deletes the rows even when an assertion fails. Writes and the underscore or GetData2
 * reads are called inside Connected, as a caller holding the open shared connection would call
 * them, while the other reads are called without it. The ProcessDb collection stops these classes
 * from running in parallel, because they share ProcessTestDb's static cleanup list and the shared
 * connection.
 */
using System;
using System.Linq;
using Xunit;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonProcessLib.Process;
using static CommonProcessLib.Tests.ProcessTestDb;

namespace CommonProcessLib.Tests
{
    /// <summary>
    /// 業務・業務詳細(BusinessDataInfo, OperationMaster, WorkDetailMasterInfo)を実 DB に対して確かめる
    /// </summary>
    [Collection("ProcessDb")]
    public class ProcessBusinessTests : IDisposable
    {
        /// <summary>テストが作った行を消す</summary>
        public void Dispose() => RemoveAll();

        /// <summary>業務マスターに1行入れて業務IDを返す</summary>
        private static int AddBusiness(string no, string input = null, string done = null)
        {
            // CAST lets a null argument arrive as a NULL date. RETURNING hands the new 業務id back
            // as the scalar result.
            return (int)Sql("INSERT INTO 業務マスター (指示書no, ジョブ名, 入力日, 完了日) VALUES (@p0, 'JOB', CAST(@p1 AS date), CAST(@p2 AS date)) RETURNING 業務id", no, input, done);
        }

        [Fact]
        public void BusinessDataInfo_InsertReadNarrowLikeAndDelete()
        {
            string no = NewKey();
            // The delete is queued before the insert, so the row is removed in Dispose even if the
            // insert or a later assertion fails.
            Remove("業務マスター", "指示書no", no);
            Connected(() => Assert.True(BusinessDataInfo.InsertData(new 業務マスターTableDataSetType { 指示書No = no, 顧客ID = 7, ジョブ名 = "部品加工", 納期 = new DateTime(2030, 5, 1) })));

            var full = BusinessDataInfo.GetData(no);
            int id = full.業務ID.Value;
            Assert.Equal("部品加工", BusinessDataInfo.GetData(id).ジョブ名);
            // The daily-report read fills 顧客ID but leaves 納期 null, while the work-plan read does
            // the reverse.
            var daily = BusinessDataInfo.GetDataForDailyReport(no);
            Assert.Equal(7, daily.顧客ID);
            Assert.Null(daily.納期);
            var plan = BusinessDataInfo.GetDataForWrkPln(no);
            Assert.Equal(new DateTime(2030, 5, 1), plan.納期);
            Assert.Null(plan.顧客ID);
            // Dropping the leading T still finds the row, so GetLikeData matches on part of the
            // number.
            Assert.Equal(new[] { id }, BusinessDataInfo.GetLikeData(no.Substring(1)).Select(b => b.業務ID.Value));
            Connected(() =>
            {
                Assert.Equal(id, BusinessDataInfo.GetData2(no).業務ID);
                Assert.Equal(no, BusinessDataInfo._GetData(id).指示書No);
                Assert.Equal(id, BusinessDataInfo._GetData(no).業務ID);
                Assert.True(BusinessDataInfo.DeleteData(id));
            });
            // After deletion, GetData returns an object with a null 業務ID rather than null.
            Assert.Null(BusinessDataInfo.GetData(id).業務ID);
        }

        [Fact]
        public void BusinessDataInfo_NoConnectVariantWithoutConnectionThrows()
        {
            // 呼び出し側が接続していなければ select は失敗(false)し、例外になる
            var ex = Assert.Throws<Exception>(() => BusinessDataInfo._GetData(1));
            Assert.Contains("失敗", ex.Message);
        }

        [Fact]
        public void OperationMaster_ByNumberProgressInputDayAndNewest()
        {
            string no = NewKey();
            Remove("業務マスター", "指示書no", no);
            Remove("業務マスター", "指示書no", no + "9");
            // This row's number only starts with no, and the exact-number reads below must not
            // return it.
            AddBusiness(no + "9");
            int open = AddBusiness(no, "2071-04-10", null);
            int done = AddBusiness(no, "2071-05-10", "2071-05-20");

            // Both rows with exactly this 指示書no come back, the open one before the done one.
            Assert.Equal(new[] { open, done }, OperationMaster.GetDatasBy(no).Select(b => b.業務ID.Value));
            Assert.Equal(new[] { open, done }, OperationMaster.GetDirectionNoDatas(no).Select(b => b.業務ID.Value));
            // A row without 完了日 counts as in progress.
            var progress = OperationMaster.GetProgresDatas();
            Assert.Contains(progress, b => b.業務ID == open);
            Assert.DoesNotContain(progress, b => b.業務ID == done);
            // The range is given as yyyy/MM/dd text. It takes the 2071-04-10 row but not the
            // 2071-05-10 row, and the filter on no ignores other rows in the range.
            Assert.Equal(new[] { open }, OperationMaster.GetInputDayDatas("2071/04/01", "2071/04/30").Where(b => b.指示書No == no).Select(b => b.業務ID.Value));
            // 最後に登録した行ではなく、指示書noが最大の行
            Assert.Equal(Sql("SELECT MAX(指示書no) FROM 業務マスター"), OperationMaster.GetNewDirectionNoDatas().Single().指示書No);
        }

        [Theory]
        [InlineData(false, 1)]
        [InlineData(true, 2)]
        public void OperationMaster_SummaryTakesCompletedInRangeAndInProgressWhenFlagged(bool flag, int expected)
        {
            string no = NewKey();
            Remove("業務マスター", "指示書no", no);
            AddBusiness(no, null, "2072-06-15");
            AddBusiness(no, null, null);
            AddBusiness(no, null, "2072-08-01");

            // Only the June completion lies in the range, and the unfinished row is added only
            // when the flag is true, giving 1 or 2. The August completion is left out either way.
            var rows = OperationMaster.GetSummaryDatas(new DateTime(2072, 6, 1), new DateTime(2072, 6, 30), flag);
            Assert.Equal(expected, rows.Count(b => b.指示書No == no));
        }

        [Fact]
        public void WorkDetailMasterInfo_InsertListAndDeleteByBusinessId()
        {
            int businessId = NewId();
            Remove("業務詳細マスター", "業務id", businessId);
            Connected(() =>
            {
                // The rows are inserted out of order so that the read below shows GetDatasBy
                // sorting by 順番.
                Assert.True(WorkDetailMasterInfo.InsertData(new 業務詳細マスターTableDataSetType { 業務ID = businessId, 順番 = 2, 備考 = "後" }));
                Assert.True(WorkDetailMasterInfo.InsertData(new 業務詳細マスターTableDataSetType { 業務ID = businessId, 順番 = 1, 備考 = "先" }));
            });
            Assert.Equal(new[] { "先", "後" }, WorkDetailMasterInfo.GetDatasBy(businessId).Select(d => d.備考));

            // DeleteData takes the business ID and removes both detail rows.
            Connected(() => Assert.True(WorkDetailMasterInfo.DeleteData(businessId)));
            Assert.Empty(WorkDetailMasterInfo.GetDatasBy(businessId));
        }

        [Fact]
        public void WorkDetailMasterInfo_GetDatasReadsWorkMaster()
        {
            int processId = NewId();
            Remove("作業マスター", "工程id", processId);
            // The row is added with Sql, and the Remove above, keyed on 工程id, deletes it in
            // Dispose.
            Sql("INSERT INTO 作業マスター (工程id, 作業id, 作業名) VALUES (@p0, 1, '荒取り')", processId);
            Assert.Equal("荒取り", WorkDetailMasterInfo.GetDatas().Single(w => w.工程ID == processId).作業名);
        }
    }
}
