// Stand-in for System.Data.SqlClient.SqlTransaction (SQL Server client): wraps MySqlConnector's MySqlTransaction.
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlTransaction : IDisposable
    {
        private readonly SqlConnection mConnection;

        internal SqlTransaction(SqlConnection connection, MySqlTransaction inner)
        {
            mConnection = connection;
            Inner = inner;
        }

        internal MySqlTransaction Inner { get; private set; }

        /// <summary>The connection; null once the transaction is committed or rolled back (as SqlClient).</summary>
        public SqlConnection Connection
        {
            get { return Inner.Connection == null ? null : mConnection; }
        }

        public void Commit()
        {
            try
            {
                Inner.Commit();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public void Rollback()
        {
            try
            {
                Inner.Rollback();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public void Dispose()
        {
            Inner.Dispose();
        }
    }
}
