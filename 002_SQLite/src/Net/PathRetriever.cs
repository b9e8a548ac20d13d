/*
 * Builds an async SQLite connection to a database file named Repo_Database in the app's personal
 * folder. Each call creates a separate connection object.
 */
using System;
using System.IO;

namespace SQLite.Net
{
    public static class PathRetriever
    {
        public static SQLite.SQLiteAsyncConnection GetConnection()
        {

            var sqliteFilename = "Repo_Database";
            string documentsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal); // Documents folder
            string path = Path.Combine(documentsPath, sqliteFilename);

            var conn = new SQLiteAsyncConnection(path);
            return conn;
        }
    }
}
