/*
 * Runs SQL against a SQLite database file through System.Data.SQLite, with one static call per
 * statement. Each public method builds a connection string from the file path, creates a new
 * connection and command, and turns the trailing values into unnamed parameters in the order
 * given. PrepareCommand opens the connection and attaches the SQL and parameters. A finally block
 * then disposes the command and closes the connection. No state is kept between calls.
 */
using System;
using System.Data;
using System.Data.SQLite;

/// <summary>
/// SqliteHelper
/// 操作Sqlite数据库的帮助类
/// </summary>
namespace ZenlaTix.BusinessHome.ApplicationFramework.Utils
{
    /// <summary>
    /// Abstract and made only of static members, so it is used through the class name and never
    /// instantiated.
    /// </summary>
    public abstract class SqliteHelper
    {
        /// <summary>
        /// 组合数据库连接字符串
        /// </summary>
        /// <param name="databaseFile">数据库物理文件路径</param>
        /// <returns>数据库连接字符串</returns>
        private static string AssembleConnectionString(string databaseFile) {
            // Only the data source is set. For example, "app.db" becomes "Data Source=app.db".
            return "Data Source=" + databaseFile + "";
        }

        /// <summary>
        /// 执行SQL
        /// </summary>
        /// <param name="databaseFile">Sqlite数据库物理文件路径</param>
        /// <param name="cmdText">SQL</param>
        /// <param name="commandParameters">SQL参数</param>
        public static void ExecuteNonQuery(string databaseFile, string cmdText, params object[] commandParameters)
        {
            SQLiteCommand cmd = new SQLiteCommand();
            SQLiteConnection conn = new SQLiteConnection(AssembleConnectionString(databaseFile));

            // The connection is opened inside PrepareCommand, not here.
            PrepareCommand(cmd, conn, cmdText, ConvertParameter(commandParameters));

            try
            {
                cmd.ExecuteNonQuery();
            }
            finally
            {
                cmd.Dispose();
                conn.Close();
            }
        }

        /// <summary>
        /// 转换参数
        /// </summary>
        private static SQLiteParameter[] ConvertParameter(object[] commandParameters) {
            // Each value becomes one unnamed parameter at the same index. For example, ("Tom", 3)
            // gives two parameters with the values "Tom" and 3, and the provider infers their
            // types. Reading Length means the array itself must not be null.
            SQLiteParameter[] parameters = CreateSqliteParameters(commandParameters.Length);
            for (int i = 0; i < commandParameters.Length; i++) {
                parameters[i].Value = commandParameters[i];
            }
            return parameters;
        }

        /// <summary>
        /// 执行SQL，返回结果集中的第一行，第一列
        /// </summary>
        /// <param name="databaseFile">Sqlite数据库物理文件路径</param>
        /// <param name="cmdText">SQL</param>
        /// <param name="commandParameters">SQL参数</param>
        /// <returns>返回结果集中的第一行，第一列</returns>
        public static Object ExecuteScalar(string databaseFile, String cmdText, params object[] commandParameters)
        {
            SQLiteCommand cmd = new SQLiteCommand();
            SQLiteConnection conn = new SQLiteConnection(AssembleConnectionString(databaseFile));

            PrepareCommand(cmd, conn, cmdText, ConvertParameter(commandParameters));

            try
            {
                // The result is taken before the finally block runs, so it survives closing the
                // connection.
                return cmd.ExecuteScalar();
            }
            finally
            {
                cmd.Dispose();
                conn.Close();
            }
        }

        /// <summary>
        /// 执行SQL，返回由第1个结果集组成的DataTable
        /// </summary>
        /// <param name="databaseFile">Sqlite数据库物理文件路径</param>
        /// <param name="cmdText">SQL</param>
        /// <param name="commandParameters">SQL参数</param>
        /// <returns>返回由第1个结果集组成的DataTable</returns>
        public static DataTable ExecuteDataTable(string databaseFile, string cmdText, params object[] commandParameters)
        {
            SQLiteCommand cmd = new SQLiteCommand();
            SQLiteConnection conn = new SQLiteConnection(AssembleConnectionString(databaseFile));
            // The adapter holds this command, whose connection and text are set later by
            // PrepareCommand. This works because the command is read only when Fill runs.
            SQLiteDataAdapter sda = new SQLiteDataAdapter(cmd);
            // Opened before Fill, so the adapter uses this open connection and leaves it open. The
            // finally block releases the adapter and the command, then closes it.
            conn.Open();

            PrepareCommand(cmd, conn, cmdText, ConvertParameter(commandParameters));

            DataTable dt = new DataTable();

            try
            {
                // Loads the rows of the first result set into dt. The table is detached from the
                // connection, so the caller can still use it after Close.
                sda.Fill(dt);
            }
            finally
            {
                sda.Dispose();
                cmd.Dispose();
                conn.Close();
            }
            return dt;
        }

        /// <summary>
        /// 准备SQL执行环境
        /// </summary>
        /// <param name="cmd">SqliteCommand</param>
        /// <param name="conn">SqliteConnection</param>
        /// <param name="cmdText">SQL</param>
        /// <param name="cmdParms">SQL参数</param>
        private static void PrepareCommand(SQLiteCommand cmd, SQLiteConnection conn, string cmdText, SQLiteParameter[] cmdParms)
        {

            // Skips opening when the connection is already open, as in ExecuteDataTable. Opening
            // it a second time would throw.
            if (conn.State != ConnectionState.Open)
                conn.Open();

            cmd.Connection = conn;
            cmd.CommandText = cmdText;


            // Parameters are added in array order, which keeps positional values lined up with
            // their placeholders.
            if (cmdParms != null)
            {
                foreach (SQLiteParameter parm in cmdParms)
                    cmd.Parameters.Add(parm);
            }
        }

        /// <summary>
        /// 创建SQLite参数列表
        /// </summary>
        /// <param name="parameterCount">参数个数</param>
        private static SQLiteParameter[] CreateSqliteParameters(int parameterCount)
        {
            // Each slot gets a fresh parameter object, so callers can set Value directly. A count
            // of 0 returns an empty array, and the command then has no parameters.
            SQLiteParameter[] result = new SQLiteParameter[parameterCount];
            for (int i = 0; i < parameterCount; i++) {
                result[i] = new SQLiteParameter();
            }
            return result;
        }

        /// <summary>
        /// 创建SQLite参数列表
        /// </summary>
        /// <param name="parameterValues">参数值</param>
        private static SQLiteParameter[] CreateSqliteParameters(params object[] parameterValues)
        {
            SQLiteParameter[] result = CreateSqliteParameters(parameterValues.Length);
            for (int i = 0; i < parameterValues.Length;i++ ) {
                result[i].Value = parameterValues[i];
                result[i].DbType = DbType.String;
            }
            return result;
        }
    }
}
