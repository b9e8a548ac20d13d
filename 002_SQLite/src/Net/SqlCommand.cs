using System.Collections.Generic;
using System.Data;
using SQL.Abstracts;
using SQL.Interfaces;

namespace SQLite.NET
{
    /// <summary>
    /// Wraps one engine command object; each Execute call reuses it by replacing the text and
    /// the parameter list.
    /// </summary>
    public class SqlCommand : AbstractCommand
    {
        private readonly IDbCommand _commnad;
        private volatile bool _disposedValue;

        public SqlCommand(SqlConnection connection)
        {
            // If the engine assembly was not found the factory returns null, and every later call
            // on this command throws.
            _commnad = LiteFactory.CreateCommnad(connection);
        }

        public SqlCommand(SqlConnection connection, SqlTransaction transaction)
        {
            _commnad = LiteFactory.CreateCommnad(connection, transaction);
        }

        public override ITransaction Transaction
        {
            set
            {
                // Only a transaction that exposes ToDbTransaction is accepted, since the lookup is
                // made at run time.
                _commnad.Transaction = LiteFactory.GetTransaction(value);
            }
        }

        private void AddParameters(IEnumerable<IParameter> parameters)
        {
            // A null parameter list is allowed and leaves the command with none.
            _commnad.Parameters.Clear();
            if (parameters != null)
            {
                foreach (var p in parameters)
                    _commnad.Parameters.Add(LiteFactory.CreateParameter(p));
            }
        }

        public override int ExecuteNonQuery(string command, params IParameter[] parameters)
        {
            // Parameters from earlier calls are cleared, so each call binds only its own.
            _commnad.CommandText = command;
            AddParameters(parameters);
            return _commnad.ExecuteNonQuery();
        }

        public override object ExecuteScalar(string command, params IParameter[] parameters)
        {
            _commnad.CommandText = command;
            AddParameters(parameters);
            return _commnad.ExecuteScalar();
        }

        public override IDataReader ExecuteReader(string command, params IParameter[] parameters)
        {
            _commnad.CommandText = command;
            AddParameters(parameters);
            return _commnad.ExecuteReader();
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources.
        /// </summary>
        /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            // Base cleanup runs first on every call, but the command itself is disposed at most
            // once.
            if (!_disposedValue)
            {
                if (disposing && _commnad != null)
                {
                    _commnad.Dispose();
                }
                _disposedValue = true;
            }
        }
    }
}
