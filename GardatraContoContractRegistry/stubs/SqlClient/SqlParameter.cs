// Stand-in for System.Data.SqlClient.SqlParameter (SQL Server client): wraps MySqlConnector's MySqlParameter.
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlParameter
    {
        public SqlParameter(string parameterName, object value)
        {
            Inner = new MySqlParameter(parameterName, value);
        }

        internal MySqlParameter Inner { get; private set; }
    }
}
