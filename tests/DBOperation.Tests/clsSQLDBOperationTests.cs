/*
 * Runs clsSQLDBOperation against a live SQL Server database, DBOPTEST, whose connection string the
 * shared SqlServerFixture builds. The tests cover scalar, table, dataset, non-query and
 * stored-procedure calls, a rolled-back transaction, and how failed statements and failed
 * connections reach the caller. Each test makes its own instance through Db() inside a using
 * block, so its connection is disposed when the test ends. The assertions rely on ITEMS holding
 * rows 1 and 2 named first and second, and on the ITEMS_GET and ITEMS_ADD procedures and the
 * ISFIRST function being present.
 */
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using Xunit;

namespace DBOperation.Tests
{
    [Collection("db")]
    public class clsSQLDBOperationTests
    {
        readonly SqlServerFixture fx;
        public clsSQLDBOperationTests(SqlServerFixture fx) { this.fx = fx; }

        /// <summary>
        /// Builds a new instance for each call from the fixture's DBOPTEST connection string, and
        /// the caller disposes it.
        /// </summary>
        clsSQLDBOperation Db() => new clsSQLDBOperation(fx.ConnectionString("DBOPTEST"));

        [Fact]
        public void ScalarReturnsTheFirstValue()
        {
            using (var db = Db()) Assert.Equal("first", db.cmdExecuteScalar("SELECT NAME FROM ITEMS WHERE ID = 1"));
        }

        [Fact]
        public void ScalarWithoutRowReturnsMinusOneUnlessNotNullIsAsked()
        {
            using (var db = Db())
            {
                // When no row matches, the one-argument call gives -1 instead of null. Passing
                // true as the second argument asks for null in that case.
                Assert.Equal(-1, db.cmdExecuteScalar("SELECT NAME FROM ITEMS WHERE ID = -5"));
                Assert.Null(db.cmdExecuteScalar("SELECT NAME FROM ITEMS WHERE ID = -5", true));
            }
        }

        [Fact]
        public void DataTableHoldsTheRows()
        {
            using (var db = Db())
            {
                // ORDER BY makes Rows[1] the ID 2 row, named second.
                var dt = db.cmdDataTable("SELECT ID, NAME FROM ITEMS WHERE ID <= 2 ORDER BY ID");
                Assert.Equal(2, dt.Rows.Count);
                Assert.Equal("second", dt.Rows[1]["NAME"]);
            }
        }

        [Fact]
        public void ComputedBitColumnsReadAsBoolean()
        {
            using (var db = Db())
            {
                // Each column comes from a different route: a CAST, a CONVERT and a scalar
                // function. The (bool) casts throw unless each value is read back as a Boolean.
                // For ID 1, ID - 1 is 0, so C is false.
                var r = db.cmdDataTable("SELECT CAST(ID - 1 AS BIT) AS C, CONVERT(BIT, 1) AS V, dbo.ISFIRST(ID) AS F FROM ITEMS WHERE ID = 1").Rows[0];
                Assert.False((bool)r["C"]); Assert.True((bool)r["V"]); Assert.True((bool)r["F"]);
            }
        }

        [Fact]
        public void ProcedureDatasetHoldsBothResultSets()
        {
            using (var db = Db())
            {
                // The names and values lists run in parallel by position, and the name is passed
                // here without an @. The procedure's two result sets become Tables[0] and
                // Tables[1].
                var ds = db.storeProcedureDataset("ITEMS_GET", new ArrayList { "NAME" }, new ArrayList { "first" });
                Assert.Equal(2, ds.Tables.Count);
                Assert.Equal(1, ds.Tables[0].Rows[0]["ID"]);
                // At least 2 rather than exactly 2, because other tests insert rows into ITEMS.
                Assert.True((int)ds.Tables[1].Rows[0]["TOTAL"] >= 2);
            }
        }

        [Fact]
        public void ProcedureOutputParameterComesBack()
        {
            using (var db = Db())
            {
                ArrayList outs = null;
                // The five lists line up by position: names, values, directions, types and sizes.
                // Directions 1 and 2 are ParameterDirection.Input and Output, so @ID is the
                // output. outs is filled through ref with the output values. n is the number of
                // rows affected.
                int n = db.storeProcedureNonQuery("ITEMS_ADD", new ArrayList { "@NAME", "@ID" }, new ArrayList { "third", 0 },
                    new ArrayList { 1, 2 }, ref outs, new ArrayList { SqlDbType.NVarChar, SqlDbType.Int }, new ArrayList { 50, 4 });
                Assert.Equal(1, n);
                // The output @ID must equal the highest ID in the table, which is the row the
                // procedure has just added.
                Assert.Equal(db.cmdExecuteScalar("SELECT MAX(ID) FROM ITEMS"), outs[0]);
            }
        }

        [Fact]
        public void RolledBackTransactionLeavesNoRow()
        {
            using (var db = Db())
            {
                db.BeginTran();
                db.cmdExecuteNonQuery("INSERT INTO ITEMS (NAME) VALUES (@n)", new ArrayList { "n" }, new ArrayList { "undone" });
                // The count of 1 inside the transaction shows the scalar query runs on the same
                // connection and transaction as the insert.
                Assert.Equal(1, db.cmdExecuteScalar("SELECT COUNT(*) FROM ITEMS WHERE NAME = 'undone'"));
                db.RollbackTran();
                // RollbackTran clears the flag as well as undoing the insert.
                Assert.False(db.blnTran);
                Assert.Equal(0, db.cmdExecuteScalar("SELECT COUNT(*) FROM ITEMS WHERE NAME = 'undone'"));
            }
        }

        [Fact]
        public void StatementAfterSetNocountRuns()
        {
            using (var db = Db())
            {
                db.cmdExecuteNonQuery("INSERT INTO ITEMS (NAME) VALUES (@n)", new ArrayList { "n" }, new ArrayList { "gone" });
                // With SET NOCOUNT ON ahead of the DELETE in one batch, the count of 0 that
                // follows shows the DELETE still ran.
                db.cmdExecuteNonQuery("SET NOCOUNT ON\nDELETE FROM ITEMS WHERE NAME = @n", new ArrayList { "n" }, new ArrayList { "gone" });
                Assert.Equal(0, db.cmdExecuteScalar("SELECT COUNT(*) FROM ITEMS WHERE NAME = 'gone'"));
            }
        }

        [Fact]
        public void CaseElseInSetAndInSelectUnderIfElse()
        {
            // @x becomes 2 through the SET's ELSE branch, so the IF falls to its ELSE, and the
            // inner CASE then selects 'two'.
            using (var db = Db())
                Assert.Equal("two", db.cmdExecuteScalar("DECLARE @x INT\nSET @x = CASE WHEN 1 = 2 THEN 1 ELSE 2 END\nIF @x = 1\n SELECT 'one'\nELSE\n SELECT CASE WHEN @x = 2 THEN 'two' ELSE 'other' END"));
        }

        [Fact]
        public void BadSqlReachesTheCallerAsSqlException()
        {
            using (var db = Db())
            {
                // The error must reach the caller as SqlException. 208 is the number SQL Server
                // gives for an invalid object name.
                var e = Assert.Throws<SqlException>(() => db.cmdDataTable("SELECT * FROM NO_SUCH_TABLE"));
                Assert.Equal(208, e.Number);
            }
        }

        [Fact]
        public void MissingDatabaseIsNotReportedAsWrongPassword()
        {
            // ConnectRetryCount = 0 turns off the client's reconnect retries. For a database that
            // does not exist, the constructor does not throw: all three flags stay false and the
            // SqlException is kept in sqlException.
            using (var db = new clsSQLDBOperation(new SqlConnectionStringBuilder(fx.ConnectionString("NO_SUCH_DB")) { ConnectRetryCount = 0 }.ConnectionString))
            {
                Assert.False(db.blnConOpen);
                Assert.False(db.blnDBused);
                Assert.False(db.blnDBpwd);
                Assert.IsType<SqlException>(db.sqlException);
            }
        }
    }
}
