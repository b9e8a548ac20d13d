/*
 * xUnit tests for SqliteHelper. Each test class instance creates a database file with a random
 * name and a table t (a TEXT, b INTEGER). xUnit builds a new instance for every test, so no test
 * sees another's rows. Dispose clears the SQLite connection pools before deleting the file,
 * because a pooled connection may still hold the file open.
 */
using System;
using System.Data;
using System.Linq;
using System.Data.SQLite;
using System.IO;
using Xunit;
using ZenlaTix.BusinessHome.ApplicationFramework.Utils;

public class SqliteHelperTests : IDisposable
{
    private readonly string db = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".db");

    public SqliteHelperTests()
    {
        SqliteHelper.ExecuteNonQuery(db, "CREATE TABLE t (a TEXT, b INTEGER)");
    }

    public void Dispose()
    {
        SQLiteConnection.ClearAllPools();
        File.Delete(db);
    }

    [Fact]
    public void ExecuteNonQueryBindsValuesByPosition()
    {
        // The columns are listed as b, a and the values as 7, "sept", so the test shows that the ?
        // placeholders bind in order and 7 goes to b.
        SqliteHelper.ExecuteNonQuery(db, "INSERT INTO t (b, a) VALUES (?, ?)", 7, "sept");

        var row = SqliteHelper.ExecuteDataTable(db, "SELECT a, b FROM t").Rows[0];
        Assert.Equal("sept", row["a"]);
        // SQLite hands back INTEGER columns as Int64, hence 7L rather than 7.
        Assert.Equal(7L, row["b"]);
    }

    [Fact]
    public void ExecuteScalarGivesTheFirstColumnOfTheFirstRowOrNull()
    {
        SqliteHelper.ExecuteNonQuery(db, "INSERT INTO t VALUES ('x', 1), ('y', 2)");

        // Only the 'y' row has b > 1, and the scalar is column a of that first row, not b.
        Assert.Equal("y", SqliteHelper.ExecuteScalar(db, "SELECT a, b FROM t WHERE b > ? ORDER BY b", 1));
        // No row has b = 3, so the result must be null itself, not DBNull.
        Assert.Null(SqliteHelper.ExecuteScalar(db, "SELECT a FROM t WHERE b = ?", 3));
    }

    [Fact]
    public void ExecuteDataTableGivesTheFirstResultSetOnly()
    {
        SqliteHelper.ExecuteNonQuery(db, "INSERT INTO t VALUES ('x', 1), ('y', 2)");

        // The command holds two statements; the table keeps only the first SELECT, which gives one
        // column a and the single row where b = 2.
        var table = SqliteHelper.ExecuteDataTable(db, "SELECT a FROM t WHERE b = ?; SELECT b FROM t", 2);
        Assert.Equal("a", Assert.Single(table.Columns.Cast<DataColumn>()).ColumnName);
        Assert.Single(table.Rows);
        Assert.Equal("y", table.Rows[0]["a"]);
    }

    [Fact]
    public void AnSqlErrorReachesTheCaller()
    {
        // Each method lets the SQLiteException escape: here a missing table, below a syntax error
        // and an unknown column.
        Assert.ThrowsAny<SQLiteException>(() => SqliteHelper.ExecuteNonQuery(db, "INSERT INTO missing VALUES (?)", 1));
        Assert.ThrowsAny<SQLiteException>(() => SqliteHelper.ExecuteScalar(db, "SELEC 1"));
        Assert.ThrowsAny<SQLiteException>(() => SqliteHelper.ExecuteDataTable(db, "SELECT nothing FROM t"));
    }
}
