// Stand-in for System.Data.SqlClient.SqlConnection (SQL Server client): a thin wrapper handing the work on to
// MySqlConnector's MySqlConnection. The connection string is MySqlConnector's (ConnectionManager passes it on as is).
using System.ComponentModel;
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlConnection : Component
    {
        private string mConnectionString;

        public SqlConnection(string connectionString)
        {
            Inner = new MySqlConnection();
            ConnectionString = connectionString;
        }

        internal MySqlConnection Inner { get; private set; }

        public string ConnectionString
        {
            get { return mConnectionString ?? string.Empty; }
            set
            {
                mConnectionString = value;
                Inner.ConnectionString = value ?? string.Empty;
            }
        }

        public ConnectionState State
        {
            get { return Inner.State; }
        }

        public void Open()
        {
            try
            {
                Inner.Open();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public void Close()
        {
            Inner.Close();
        }

        public SqlTransaction BeginTransaction()
        {
            return BeginTransaction(IsolationLevel.Unspecified);
        }

        public SqlTransaction BeginTransaction(IsolationLevel iso)
        {
            try
            {
                return new SqlTransaction(this, Inner.BeginTransaction(iso));
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Inner.Dispose();
            base.Dispose(disposing);
        }
    }
}
