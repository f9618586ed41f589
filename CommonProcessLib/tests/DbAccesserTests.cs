/*
 * Integration tests of DbAccesser against the test PostgreSQL database set in InitParam. The read
 * tests use the seeded rows of 区分マスター with 区分id 3, and the write and transaction tests use rows of
 * 納入方法マスター whose id starts with H3. The constructor and Dispose both delete those H3 rows, so each
 * test starts and ends without them, even after a run that stopped early.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CommonClassLib.Globals;
using CommonProcessLib.DirectDbAccess.process;
using Npgsql;
using Xunit;

namespace CommonProcessLib.Tests
{
    /// <summary>DbAccesser against the test database: the seeded 区分マスター rows and rows of its own in 納入方法マスター.</summary>
    public class DbAccesserTests : IDisposable
    {
        /// <summary>
        /// The tests expect three rows in code order: 1 四捨五入, 2 切り捨て, 3 切り上げ.
        /// </summary>
        private const string FractionSql = "SELECT 区分コード, 名称 FROM 区分マスター WHERE 区分id = 3 ORDER BY 区分コード";

        public DbAccesserTests() { DeleteOwnRows(); }

        public void Dispose()
        {
            // Closes the shared Accessor connection, which the transaction test opens itself.
            Accessor.Db.PostgreSQL.Disconnect();
            DeleteOwnRows();
        }

        private static void DeleteOwnRows()
        {
            // Cleanup uses its own Npgsql connection, built from the same InitParam settings,
            // apart from the shared Accessor connection.
            using (var conn = new NpgsqlConnection(string.Format("Host={0};Port={1};Username={2};Password={3};Database={4}",
                InitParam.Postgres.IpAddress, InitParam.Postgres.Port, InitParam.Postgres.UserName, InitParam.Postgres.Password, InitParam.Postgres.DbName)))
            using (var cmd = new NpgsqlCommand("DELETE FROM 納入方法マスター WHERE 納入方法id LIKE @p", conn))
            {
                conn.Open();
                // The pattern H3% matches every id the tests insert (H3A, H3B, H3C) and no seeded
                // row.
                cmd.Parameters.AddWithValue("p", "H3%");
                cmd.ExecuteNonQuery();
            }
        }

        private static List<string> OwnIds()
        {
            // The transaction test calls this while its transaction is still open and expects it
            // to see committed rows only.
            return new DbAccesser().SelectData("SELECT 納入方法id FROM 納入方法マスター WHERE 納入方法id LIKE 'H3%' ORDER BY 1")
                .Select(r => (string)r[0]).ToList();
        }

        [Fact]
        public void SelectData_ReturnsRowsOfColumns_WithJapaneseText()
        {
            List<List<object>> rows = new DbAccesser().SelectData(FractionSql);

            Assert.Equal(new[] { "四捨五入", "切り捨て", "切り上げ" }, rows.Select(r => (string)r[1]));
            // The code column comes back as int 1, not as text.
            Assert.Equal(new object[] { 1, "四捨五入" }, rows[0]);
        }

        [Fact]
        public void SelectData2_FlattensRowsInOrder_AndNullIsDBNull()
        {
            List<object> values = new DbAccesser().SelectData2(FractionSql + " LIMIT 2");
            List<object> nulls = new DbAccesser().SelectData2("SELECT NULL");

            // Rows are flattened in order, so LIMIT 2 gives code, name, code, name.
            Assert.Equal(new object[] { 1, "四捨五入", 2, "切り捨て" }, values);
            Assert.Same(DBNull.Value, Assert.Single(nulls));
        }

        [Fact]
        public void Select_FillsDataTableWithColumnNames()
        {
            var table = new DbAccesser().Select(FractionSql);

            Assert.Equal(3, table.Rows.Count);
            Assert.Equal("切り上げ", table.Rows[2]["名称"]);
        }

        [Fact]
        public void UpdateData_CommitsTheStatement()
        {
            Assert.True(new DbAccesser().UpdateData("INSERT INTO 納入方法マスター (納入方法id, 納入方法名) VALUES ('H3A', '宅配便')"));

            Assert.Equal(new[] { "H3A" }, OwnIds());
        }

        [Fact]
        public void UpdateData_FailingStatement_ThrowsAndRollsBackTheWhole()
        {
            // The second insert repeats the id H3B, so the batch fails, and the empty check below
            // shows the first insert was not kept either.
            Assert.ThrowsAny<PostgresException>(() => new DbAccesser().UpdateData(
                "INSERT INTO 納入方法マスター (納入方法id) VALUES ('H3B'); INSERT INTO 納入方法マスター (納入方法id) VALUES ('H3B')"));

            Assert.Empty(OwnIds());
        }

        [Fact]
        public void TransactionVariants_SeeUncommittedRows_AndRollbackDropsThem()
        {
            var accesser = new DbAccesser();
            // UpdateData2 and SelectDataForTransaction then run inside this transaction on the
            // shared connection.
            Accessor.Db.PostgreSQL.Connect();
            Accessor.Db.PostgreSQL.Transaction().Begin();

            accesser.UpdateData2("INSERT INTO 納入方法マスター (納入方法id, 納入方法名) VALUES ('H3C', '持参')");
            List<List<object>> inside = accesser.SelectDataForTransaction("SELECT 納入方法名 FROM 納入方法マスター WHERE 納入方法id = 'H3C'");
            List<string> outside = OwnIds();
            // The rollback runs before the asserts, so the transaction is already closed if one of
            // them fails.
            Accessor.Db.PostgreSQL.Transaction().Rollback();

            Assert.Equal("持参", Assert.Single(inside)[0]);
            Assert.Empty(outside);
            Assert.Empty(OwnIds());
        }
    }
}
