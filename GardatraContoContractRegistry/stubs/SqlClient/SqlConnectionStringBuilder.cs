// Stand-in for System.Data.SqlClient.SqlConnectionStringBuilder (SQL Server client): works on a MySqlConnector
// connection string (InitialCatalog is its Database).
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlConnectionStringBuilder
    {
        private readonly MySqlConnectionStringBuilder mInner = new MySqlConnectionStringBuilder();

        public string ConnectionString
        {
            get { return mInner.ConnectionString; }
            set { mInner.ConnectionString = value; }
        }

        public string InitialCatalog
        {
            get { return mInner.Database; }
            set { mInner.Database = value; }
        }

        public string Password
        {
            get { return mInner.Password; }
            set { mInner.Password = value; }
        }
    }
}
