/*
 * Integration tests call each master-table Process class the way a caller would, against the real
 * database, and check inserts, updates, deletes and the ordering and filtering of reads. Each test
 * makes unique keys with NewKey or NewId and queues their cleanup with Remove before writing;
 * Dispose then deletes them. Writes and the underscore or GetData2 reads run inside Connected, and
 * the plain reads run without it. Reads over whole tables are filtered to the test's own keys,
 * because other rows may already exist.
 */
using System;
using System.Linq;
using Xunit;
using CommonClassLib.Types.Db;
using CommonClassLib.Types.Db.Tables.PostgreSQL;
using CommonProcessLib.Process;
using static CommonProcessLib.Tests.ProcessTestDb;

namespace CommonProcessLib.Tests
{
    /// <summary>
    /// マスター系 Process クラス(顧客 … 社員)を呼び出し側と同じ使い方で、実 DB に対して確かめる
    /// </summary>
    [Collection("ProcessDb")]
    public class ProcessMasterTests : IDisposable
    {
        /// <summary>テストが作った行を消す</summary>
        public void Dispose() => RemoveAll();

        [Fact]
        public void Client_InsertUpdateAndTradingListsSortedByFurigana()
        {
            string code = NewKey();
            // All three clients share one 得意先コード, so this single Remove deletes them all.
            Remove("顧客マスター", "得意先コード", code);
            Connected(() =>
            {
                Assert.True(Client.InsertData(new 顧客マスターTableDataSetType { 得意先コード = code, 会社名 = "イ社", フリガナ = "ｲ" + code, 取引区分 = 1 }));
                Assert.True(Client.InsertData(new 顧客マスターTableDataSetType { 得意先コード = code, 会社名 = "ア社", フリガナ = "ｱ" + code, 取引区分 = 1 }));
                // 取引区分 0 marks the client that the trading lists leave out.
                Assert.True(Client.InsertData(new 顧客マスターTableDataSetType { 得意先コード = code, 会社名 = "無社", フリガナ = "ﾑ" + code, 取引区分 = 0 }));
            });

            // ア社 was inserted after イ社 but sorts first by フリガナ.
            var sorted = Client.GetDatasFor取引有りフリガナ昇順().Where(c => c.得意先コード == code).Select(c => c.会社名).ToArray();
            Assert.Equal(new[] { "ア社", "イ社" }, sorted);
            Assert.Equal(2, Client.GetDatasFor取引有り().Count(c => c.得意先コード == code));
            var all = Client.GetDatas().Where(c => c.得意先コード == code).ToList();
            Assert.Equal(3, all.Count);

            // 顧客ID is assigned by the database, so it is taken from the row read back.
            int id = all.Single(c => c.会社名 == "無社").顧客ID.Value;
            // UpdateData sets only the named column on the row with that ID.
            Connected(() => Assert.True(Client.UpdateData(id, new FieldValueType("会社名", "新社名"))));
            Assert.Equal("新社名", Client.GetData(id).Get顧客().会社名);
            // An unknown ID yields a result whose Get顧客 is null.
            Assert.Null(Client.GetData(-1).Get顧客());
        }

        [Fact]
        public void ClientPersonInCharge_InsertListByNameLookUpAndDeleteContactFirst()
        {
            int clientId = NewId();
            Remove("顧客担当者マスター", "顧客id", clientId);
            Connected(() =>
            {
                Assert.True(ClientPersonInCharge.InsertData(new 顧客担当者マスターTableDataSetType { 顧客ID = clientId, 氏名 = "山田" + clientId }));
                Assert.True(ClientPersonInCharge.InsertData(new 顧客担当者マスターTableDataSetType { 顧客ID = clientId, 氏名 = "佐藤" + clientId }));
            });

            var byName = ClientPersonInCharge.GetData(clientId);
            // The list is ordered by name, not by insertion: 佐藤 comes first, so byName[1] is 山田.
            Assert.Equal(new[] { "佐藤" + clientId, "山田" + clientId }, byName.Select(p => p.氏名));
            int contactId = byName[1].担当者ID.Value;
            Assert.Equal("山田" + clientId, ClientPersonInCharge.GetData(clientId, contactId).氏名);
            // GetCIPDatas looks up by contact ID alone and returns a row that carries the owning
            // 顧客ID.
            Assert.Equal(clientId, ClientPersonInCharge.GetCIPDatas(contactId).Get顧客担当者().顧客ID);
            Assert.Equal(2, ClientPersonInCharge.GetDatas().Count(p => p.顧客ID == clientId));
            Connected(() => Assert.Equal(contactId, ClientPersonInCharge._GetData(clientId, contactId).担当者ID));

            // DeleteData takes the contact ID first and the client ID second, and removes only
            // that one contact.
            Connected(() => Assert.True(ClientPersonInCharge.DeleteData(contactId, clientId)));
            Assert.Equal(new[] { "佐藤" + clientId }, ClientPersonInCharge.GetData(clientId).Select(p => p.氏名));
        }

        [Fact]
        public void ClientRank_InsertData()
        {
            string id = NewKey();
            Remove("顧客ランクマスター", "顧客ランクid", id);
            Connected(() => Assert.True(ClientRank.InsertData(new 顧客ランクマスターTableDataSetType { 顧客ランクID = id, 顧客ランク名 = "A" })));
            // The value is read back with Sql to check the stored column directly.
            Assert.Equal("A", Sql("SELECT 顧客ランク名 FROM 顧客ランクマスター WHERE 顧客ランクid = @p0", id));
        }

        [Fact]
        public void Manufacturer_ListsByCustomerNameAndDepartmentThenDelete()
        {
            int clientId = NewId();
            // All three maker rows share clientId, so this Remove deletes them. dept is a unique
            // prefix, so the department check can pick out this test's rows.
            Remove("メーカーマスター", "顧客id", clientId);
            string dept = NewKey();
            Connected(() =>
            {
                Assert.True(Manufacturer.InsertData(new メーカーマスターTableDataSetType { 顧客ID = clientId, メーカーID = "M2", メーカー名 = "甲", 部署名 = dept + "b" }));
                Assert.True(Manufacturer.InsertData(new メーカーマスターTableDataSetType { 顧客ID = clientId, メーカーID = "M1", メーカー名 = "甲", 部署名 = dept + "a" }));
                Assert.True(Manufacturer.InsertData(new メーカーマスターTableDataSetType { 顧客ID = clientId, メーカーID = "M3", メーカー名 = "乙", 部署名 = dept + "a" }));
                Assert.Equal("乙", Manufacturer._GetData(clientId, "M3").メーカー名);
                Assert.Equal(3, Manufacturer._GetDatas().Count(m => m.顧客ID == clientId));
            });
            // 接続せずに呼ぶと取得に失敗し、メッセージには顧客IDが出る
            Assert.Contains("顧客ID[" + clientId + "]", Assert.Throws<Exception>(() => Manufacturer._GetData(clientId, "M3")).Message);

            // GetData orders by メーカーID, although M2 was inserted first.
            Assert.Equal(new[] { "M1", "M2", "M3" }, Manufacturer.GetData(clientId).Select(m => m.メーカーID));
            // GetNameData filters by maker name within the client.
            Assert.Equal(new[] { "M1", "M2" }, Manufacturer.GetNameData(clientId, "甲").Select(m => m.メーカーID));
            // 部署名ごとに1行
            Assert.Equal(new[] { dept + "a", dept + "b" }, Manufacturer.GetBushoData().Select(m => m.部署名).Where(d => d.StartsWith(dept)));
            Assert.Equal(3, Manufacturer.GetDatas().Count(m => m.顧客ID == clientId));

            // Deleting needs both the client ID and the maker ID; M2 and M3 remain.
            Connected(() => Assert.True(Manufacturer.DeleteData(clientId, "M1")));
            Assert.Equal(new[] { "M2", "M3" }, Manufacturer.GetData(clientId).Select(m => m.メーカーID));
        }

        [Fact]
        public void HowToDelivery_InsertAndRead()
        {
            string id = NewKey();
            Remove("納入方法マスター", "納入方法id", id);
            // The simple masters from here on follow one pattern: the insert and the underscore
            // read run inside Connected, then GetData by ID and GetDatas run without it.
            Connected(() =>
            {
                Assert.True(HowToDelivery.InsertData(new 納入方法マスターTableDataSetType { 納入方法ID = id, 納入方法名 = "宅配" }));
                Assert.Contains(HowToDelivery._GetDatas(), d => d.納入方法ID == id);
            });
            Assert.Equal("宅配", HowToDelivery.GetData(id).納入方法名);
            Assert.Contains(HowToDelivery.GetDatas(), d => d.納入方法ID == id);
            // An unknown ID returns an object with null fields rather than null.
            Assert.Null(HowToDelivery.GetData("none").納入方法ID);
        }

        [Fact]
        public void ProcessOutline_InsertAndRead()
        {
            string id = NewKey();
            Remove("工程概要マスター", "工程概要id", id);
            Connected(() =>
            {
                Assert.True(ProcessOutline.InsertData(new 工程概要マスターTableDataSetType { 工程概要ID = id, 工程概要名 = "切削" }));
                Assert.Contains(ProcessOutline._GetDatas(), d => d.工程概要ID == id);
            });
            Assert.Equal("切削", ProcessOutline.GetData(id).工程概要名);
            Assert.Contains(ProcessOutline.GetDatas(), d => d.工程概要ID == id);
        }

        [Fact]
        public void ObtainingMaterial_InsertAndRead()
        {
            string id = NewKey();
            Remove("入手資料マスター", "入手資料id", id);
            Connected(() =>
            {
                Assert.True(ObtainingMaterial.InsertData(new 入手資料マスターTableDataSetType { 入手資料ID = id, 入手資料名 = "図面" }));
                Assert.Contains(ObtainingMaterial._GetDatas(), d => d.入手資料ID == id);
            });
            Assert.Equal("図面", ObtainingMaterial.GetData(id).入手資料名);
            Assert.Contains(ObtainingMaterial.GetDatas(), d => d.入手資料ID == id);
        }

        [Fact]
        public void Color_InsertAndReadByKeyAndSection()
        {
            string section = NewKey();
            Remove("色マスター", "区分コード", section);
            Connected(() =>
            {
                Assert.True(Color.InsertData(new 色マスターTableDataSetType { 色ID = "2", 区分コード = section, 色名 = "青" }));
                Assert.True(Color.InsertData(new 色マスターTableDataSetType { 色ID = "1", 区分コード = section, 色名 = "赤" }));
                // Within one section, rows come back ordered by 色ID, not by insertion order.
                Assert.Equal(new[] { "赤", "青" }, Color._GetDataBySection(section).Select(c => c.色名));
            });
            // A single color is found by 色ID together with the section code.
            Assert.Equal("青", Color.GetData("2", section).色名);
            Assert.Equal(new[] { "1", "2" }, Color.GetDataBySection(section).Select(c => c.色ID));
            Assert.Equal(2, Color.GetDatas().Count(c => c.区分コード == section));
        }

        [Fact]
        public void CoatingSpecification_InsertAndRead()
        {
            string id = NewKey();
            Remove("塗装仕様マスター", "塗装仕様id", id);
            Connected(() =>
            {
                Assert.True(CoatingSpecification.InsertData(new 塗装仕様マスターTableDataSetType { 塗装仕様ID = id, 塗装仕様名 = "焼付" }));
                Assert.Contains(CoatingSpecification._GetDatas(), d => d.塗装仕様ID == id);
            });
            Assert.Equal("焼付", CoatingSpecification.GetData(id).塗装仕様名);
            Assert.Contains(CoatingSpecification.GetDatas(), d => d.塗装仕様ID == id);
        }

        [Fact]
        public void MaterialHardness_InsertAndRead()
        {
            string id = NewKey();
            Remove("材質硬度マスター", "材質硬度id", id);
            Connected(() =>
            {
                Assert.True(MaterialHardness.InsertData(new 材質硬度マスターTableDataSetType { 材質硬度ID = id, 材質硬度名 = "HRC60" }));
                Assert.Contains(MaterialHardness._GetDatas(), d => d.材質硬度ID == id);
            });
            Assert.Equal("HRC60", MaterialHardness.GetData(id).材質硬度名);
            Assert.Contains(MaterialHardness.GetDatas(), d => d.材質硬度ID == id);
        }

        [Fact]
        public void SurfaceTreatment_InsertAndRead()
        {
            string id = NewKey();
            Remove("表面処理マスター", "表面処理id", id);
            Connected(() =>
            {
                Assert.True(SurfaceTreatment.InsertData(new 表面処理マスターTableDataSetType { 表面処理ID = id, 表面処理名 = "メッキ" }));
                Assert.Contains(SurfaceTreatment._GetDatas(), d => d.表面処理ID == id);
            });
            Assert.Equal("メッキ", SurfaceTreatment.GetData(id).表面処理名);
            Assert.Contains(SurfaceTreatment.GetDatas(), d => d.表面処理ID == id);
        }

        [Fact]
        public void VisitRankInfo_Read()
        {
            string id = NewKey();
            Remove("訪問ランクマスター", "訪問ランクid", id);
            Sql("INSERT INTO 訪問ランクマスター (訪問ランクid, 訪問ランク名) VALUES (@p0, 'S')", id);
            Assert.Equal("S", VisitRankInfo.GetData(id).訪問ランク名);
            // GetData2 runs inside the open connection and must return the same row as GetData.
            Connected(() => Assert.Equal("S", VisitRankInfo.GetData2(id).訪問ランク名));
            Assert.Contains(VisitRankInfo.GetDatas(), d => d.訪問ランクID == id);
        }

        [Fact]
        public void ArrangementsAhead_InsertAndRead()
        {
            string id = NewKey();
            Remove("手配先マスター", "手配先id", id);
            Connected(() =>
            {
                Assert.True(ArrangementsAhead.InsertData(new 手配先マスターTableDataSetType { 手配先ID = id, 手配先名 = "外注A" }));
                Assert.Contains(ArrangementsAhead._GetDatas(), d => d.手配先ID == id);
            });
            Assert.Equal("外注A", ArrangementsAhead.GetData(id).手配先名);
            Assert.Contains(ArrangementsAhead.GetDatas(), d => d.手配先ID == id);
        }

        [Fact]
        public void SuumaryDay_LatestYearAndYearByMonth()
        {
            // Deleting every fy from 9000 up makes 9999 the largest year in the table, so the
            // latest-year read is predictable.
            Sql("DELETE FROM 集計日マスター WHERE fy >= 9000");
            Remove("集計日マスター", "fy", 9998);
            Remove("集計日マスター", "fy", 9999);
            Sql("INSERT INTO 集計日マスター (fy, 月, 開始日, 終了日) VALUES (9998, 1, '2098-01-01', '2098-01-31'), (9999, 2, '2099-02-01', '2099-02-28'), (9999, 1, '2099-01-01', '2099-01-31')");
            var latest = SuumaryDay.GetData();
            // The test expects GetData to pick the largest fy and, within it, the month 1 row
            // ending 2099-01-31, even though month 2 was inserted first.
            Assert.Equal(9999, latest.FY);
            Assert.Equal(1, latest.月);
            Assert.Equal(new DateTime(2099, 1, 31), latest.終了日);
            // The months of one year come back in ascending order.
            Assert.Equal(new[] { 1, 2 }, SuumaryDay.GetDataBySection(9999).Select(d => d.月));
        }

        [Fact]
        public void SystemInformationMaster_GetData()
        {
            // The table is emptied first, so GetData can only read the row added here.
            Sql("DELETE FROM システム情報マスター");
            Remove("システム情報マスター", "システム情報id", 1);
            Sql("INSERT INTO システム情報マスター (システム情報id, 会社名) VALUES (1, '試験工業')");
            Assert.Equal("試験工業", SystemInformationMaster.GetData().会社名);
        }

        [Fact]
        public void StaffInfo_ByIdNumberAllAndNotRetired()
        {
            int active = NewId(), retired = NewId();
            string number = NewKey();
            Remove("社員マスター", "社員番号", number);
            Remove("社員情報マスター", "社員id", active);
            // Both staff members share one 社員番号, so one Remove clears them. Only the retired one
            // has 退職日 set, and only the active one gets a 社員情報 row below.
            Sql("INSERT INTO 社員マスター (社員id, 社員番号, 氏名, 退職日) VALUES (@p0, @p2, '現役', NULL), (@p1, @p2, '退職', '2020-03-31')", active, retired, number);
            Sql("INSERT INTO 社員情報マスター (社員id, 部署名) VALUES (@p0, '製造部')", active);

            var staff = StaffInfo.GetData(active);
            Assert.Equal("現役", staff.Get社員().氏名);
            Assert.Equal("製造部", staff.Get社員情報().部署名);
            // GetDatas by number returns both staff members in ID order; active was issued first.
            Assert.Equal(new[] { active, retired }, StaffInfo.GetDatas(number).Select(s => s.Get社員().社員ID));
            Assert.Contains(StaffInfo.GetDatas(), s => s.Get社員().社員ID == retired);

            // Staff members with a 退職日 are left out, and the active row carries its 社員情報.
            var working = StaffInfo.GetWithoutGoOffWorkDay();
            Assert.DoesNotContain(working, s => s.Get社員().社員ID == retired);
            Assert.Equal("製造部", working.Single(s => s.Get社員().社員ID == active).Get社員情報().部署名);
        }
    }
}
