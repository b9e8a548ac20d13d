/*
 * Holds the engine transaction returned by SqlConnection.BeginTransaction and forwards Commit and
 * Rollback to it. LiteFactory.GetTransaction unwraps it through ToDbTransaction when a command is
 * created in or moved into the transaction.
 */
using System.Data;
using SQL.Abstracts;
using SQL.Interfaces;
namespace SQLite.NET
{
    public class SqlTransaction : AbstractTransaction
    {
        private IDbTransaction _transaction;
        private volatile bool _disposedValue;

        internal SqlTransaction(IDbTransaction transaction)
        {
            _transaction = transaction;
        }

        public override void Commit()
        {
            _transaction.Commit();
        }

        public override void Rollback()
        {
            _transaction.Rollback();
        }

        /// <summary>
        /// Returns the wrapped engine object for LiteFactory to attach to commands.
        /// </summary>
        internal IDbTransaction ToDbTransaction()
        {
            return _transaction;
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources.
        /// </summary>
        /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            // The flag makes the engine transaction be disposed at most once; repeated calls only
            // reach base.Dispose.
            if (!_disposedValue)
            {
                if (disposing && _transaction != null)
                {
                    _transaction.Dispose();
                }
                _disposedValue = true;
            }
        }
    }
}
