// Stand-in for System.Data.SqlClient.SqlException (SQL Server client): the database errors MySqlConnector reports
// (MySqlException) come out as SqlException, so the module's catch (SqlException) blocks see them.
using System.Data.Common;
using MySqlConnector;

namespace System.Data.SqlClient
{
    [Serializable]
    public sealed class SqlException : DbException
    {
        internal SqlException(MySqlException inner)
            : base(inner.Message, inner)
        {
        }
    }
}
