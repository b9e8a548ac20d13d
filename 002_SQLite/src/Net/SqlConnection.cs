/*
 * Wraps one engine connection created through LiteFactory and exposes open, close, transaction and
 * database-file operations over it. The engine connection is null when the provider assembly was
 * not found. ConnectionString, IsConnected, Disconnect and Dispose check for that; the other
 * members call it directly.
 */
using System;
using System.Data;
using System.IO;
using SQL.Abstracts;
using SQL.Interfaces;

namespace SQLite.NET
{
    public class SqlConnection : AbstractConnection, IDisposable
    {
        private readonly IDbConnection _sqlConn;
        private string _connectionString;
        private volatile bool _disposedValue;

        public override string ConnectionString
        {
            get
            {
                // The engine connection's own string is preferred, and the stored one is returned
                // only when no engine connection exists.
                if (_sqlConn != null)
                    return _sqlConn.ConnectionString;
                return _connectionString;
            }
        }

        public override string Database => _sqlConn.Database;

        public SqlConnection()
        {
            _sqlConn = LiteFactory.CreateConnection();
        }
        
        public SqlConnection(string dataSource, int version)
        {
            _connectionString = CreateConnectionString(dataSource, version);
            _sqlConn = LiteFactory.CreateConnection(_connectionString);
        }
        
        public SqlConnection(string connectionString)
        {
            _connectionString = connectionString;
            _sqlConn = LiteFactory.CreateConnection(_connectionString);
        }

        private static string CreateConnectionString(string dataSource, int version)
        {           
            // For example, "app.db" with version 3 gives "Data Source=app.db; Version=3;".
            return $"Data Source={dataSource}; Version={version};";
        }

        public override void ChangeDatabase(string newDatabase)
        {
            _sqlConn.ChangeDatabase(newDatabase);
        }

        public override void CreateDatabase(string newDatabase)
        {
            // File.Create makes an empty file, truncating one that already exists, and the empty
            // using block closes the handle at once.
            using (File.Create(newDatabase)) { }
        }

        public void SetConnectionString(string dataSource, int version)
        {
            // Any open session on the old source is closed before the new string is built and
            // applied.
            Disconnect();
            _connectionString = CreateConnectionString(dataSource, version);
            _sqlConn.ConnectionString = _connectionString;
        }
        
        /// <summary>
        /// False when no engine connection could be created, as well as when it is not open.
        /// </summary>
        public override bool IsConnected => _sqlConn != null && _sqlConn.State == ConnectionState.Open;

        public override void Connect()
        {
            _sqlConn.Open();
        }

        public override ITransaction BeginTransaction()
        {
            // The engine transaction is wrapped so commands can later unwrap it through
            // LiteFactory.GetTransaction.
            return new SqlTransaction(_sqlConn.BeginTransaction());
        }

        public override void Disconnect()
        {
            if (_sqlConn != null && _sqlConn.State == ConnectionState.Open)
                _sqlConn.Close();
        }

        internal IDbConnection ToDbConnection()
        {
            return _sqlConn;
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources.
        /// </summary>
        /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            if (!_disposedValue)
            {
                if (disposing)
                {
                    // Closing happens before the engine object is disposed; the flag makes later
                    // calls skip both steps, although base.Dispose still runs each time.
                    Disconnect();

                    if (_sqlConn != null)
                    {
                        _sqlConn.Dispose();
                    }
                }
                _disposedValue = true;
            }
        }
    }
}
