/*
 * Creates a fresh SQLite database file, makes a person table, inserts two rows with positional ?
 * parameters, then prints the row count and each row in id order.
 */
using System;
using System.Data;
using System.IO;
using ZenlaTix.BusinessHome.ApplicationFramework.Utils;

/// <summary>
/// Uses SqliteHelper as a caller would: makes a database file, fills a table and reads it back.
/// </summary>
public static class Program
{
    public static void Main(string[] args)
    {
        // With no argument the file goes in the temp folder; a first argument gives the path
        // instead.
        string databaseFile = args.Length > 0 ? args[0] : Path.Combine(Path.GetTempPath(), "sqlitehelper-example.db");
        // Removing a leftover file keeps CREATE TABLE from failing on a second run; File.Delete
        // does nothing when the file is absent.
        File.Delete(databaseFile);

        SqliteHelper.ExecuteNonQuery(databaseFile, "CREATE TABLE person (id INTEGER PRIMARY KEY, name TEXT, city TEXT)");
        SqliteHelper.ExecuteNonQuery(databaseFile, "INSERT INTO person (name, city) VALUES (?, ?)", "Alice", "Lyon");
        SqliteHelper.ExecuteNonQuery(databaseFile, "INSERT INTO person (name, city) VALUES (?, ?)", "Bruno", "Paris");

        Console.WriteLine("count: " + SqliteHelper.ExecuteScalar(databaseFile, "SELECT COUNT(*) FROM person"));
        foreach (DataRow row in SqliteHelper.ExecuteDataTable(databaseFile, "SELECT id, name, city FROM person ORDER BY id").Rows)
        {
            Console.WriteLine(row["id"] + " " + row["name"] + " " + row["city"]);
        }
    }
}
