/*
 * Builds ADO.NET connection, command and parameter objects from a SQLite provider assembly that is
 * located and loaded at run time rather than referenced. The static constructor searches for and
 * loads the assembly once, and each engine type is looked up from it lazily on first use. If no
 * assembly was loaded, the type lookups yield null and every Create method returns null instead of
 * throwing. The wrapper classes are unwrapped through dynamic calls to their ToDbConnection and
 * ToDbTransaction methods.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using SQL.Interfaces;

namespace SQLite.NET
{
    internal static class LiteFactory
    {
        /// <summary>
        /// Each lambda reads _sqLiteAssembly only when Value is first read, which is after the
        /// static constructor has finished, so declaring the field below these is harmless; the
        /// true flag makes that first lookup thread-safe.
        /// </summary>
        private static readonly Lazy<Type> _sqLiteConnectionType = new Lazy<Type>(() => _sqLiteAssembly?.GetType("System.Data.SQLite.SQLiteConnection", false), true);
        private static readonly Lazy<Type> _sqLiteCommandType = new Lazy<Type>(() => _sqLiteAssembly?.GetType("System.Data.SQLite.SQLiteCommand", false), true);
        private static readonly Lazy<Type> _sqLiteParameterType = new Lazy<Type>(() => _sqLiteAssembly?.GetType("System.Data.SQLite.SQLiteParameter", false), true);
        
        // Private as it doesn't need to be directly accessed outside of this class
        private static readonly Assembly _sqLiteAssembly;

        static LiteFactory()
        {
            // Find the SQLite assembly.  32 or 64 bit, it must be in the
            // base directory or a directory below.
            try
            {
                // A 64-bit process looks for a differently named file than a 32-bit one.
                var name = Environment.Is64BitProcess ? "System.Data.SQLite_x64.dll" : "System.Data.SQLite.dll";
                var basedir = AppDomain.CurrentDomain.BaseDirectory;

                // The base directory is checked first, then every subdirectory at any depth, and
                // the first folder holding the file wins; if listing the subdirectories throws,
                // the catch below runs and the assembly stays null.
                var searchIn = (new[] { basedir }).Concat(Directory.GetDirectories(basedir, "*", SearchOption.AllDirectories));

                foreach (var dir in searchIn)
                {
                    var dllFile = Path.Combine(dir, name);
                    if (File.Exists(dllFile))
                    {
                        _sqLiteAssembly = Assembly.LoadFrom(dllFile);
                        break;
                    }
                }
            }
            // An error thrown from the static constructor isn't going to get handled well,
            // so it is only traced.
            catch (Exception ex)
            {
                // The stack trace is saved before the loop because the loop moves ex down the
                // inner-exception chain until it becomes null.
                var st = ex.StackTrace;
                var builder = new StringBuilder("SQLite.NET: ");
                do
                {
                    builder.AppendLine($"{ex.GetType()}: {ex.Message}");
                    ex = ex.InnerException;
                } while (ex != null);
                builder.AppendLine("StackTrace: " + st);
                Trace.TraceError(builder.ToString());
            }
        }
        
        public static IDbConnection CreateConnection(string connectionString = null)
        {
            IDbConnection ret = null;
            var type = _sqLiteConnectionType.Value;
            if (type != null)
            {
                // A null string selects the parameterless constructor, leaving the connection
                // string to be set later.
                ret = (connectionString != null) ? Activator.CreateInstance(type, connectionString) as IDbConnection : Activator.CreateInstance(type) as IDbConnection;
            }
            return ret;
        }

        public static IDbCommand CreateCommnad(IConnection connection, ITransaction transaction = null)
        {
            IDbCommand ret = null;
            var type = _sqLiteCommandType.Value;
            if (type != null)
            {
                // Command text starts empty; SqlCommand replaces it on each Execute call.
                ret = (transaction == null) ? Activator.CreateInstance(type, string.Empty, ((dynamic)connection).ToDbConnection()) as IDbCommand : Activator.CreateInstance(type, string.Empty, ((dynamic)connection).ToDbConnection(), GetTransaction(transaction)) as IDbCommand;
            }
            return ret;
        }

        public static IDbDataParameter CreateParameter(IParameter parameter)
        {
            IDbDataParameter ret = null;
            var type = _sqLiteParameterType.Value;
            if (type != null)
            {
                // The SqlDbType value is turned into its DbType by the framework's own mapping,
                // since the two enums are numbered differently.
                ret = Activator.CreateInstance(type, parameter.Name, new System.Data.SqlClient.SqlParameter { SqlDbType = parameter.Type }.DbType) as IDbDataParameter;
                ret.Value = parameter.Value;
            }
            return ret;
        }

        public static IDbTransaction GetTransaction(ITransaction transaction)
        {
            // Resolved at run time, so any object exposing ToDbTransaction is accepted, and
            // SqlTransaction supplies it.
            return ((dynamic)transaction).ToDbTransaction();
        }
    }
}
