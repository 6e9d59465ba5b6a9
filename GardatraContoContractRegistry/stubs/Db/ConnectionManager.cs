// Stand-in for Gardatra.Db.ConnectionManager of the absent host libraries: hands out connections to the
// database named by the connection setting (the host start's App.config, or CR_CONNECTION_STRING).
using System;
using System.Configuration;
using System.Data.SqlClient;

namespace Gardatra.Db
{
    public static class ConnectionManager
    {
        private static string mConnectionString;

        /// <summary>The connection string: CR_CONNECTION_STRING when set, else the "Conto" entry of App.config.</summary>
        public static string ConnectionString
        {
            get
            {
                if (mConnectionString == null)
                {
                    mConnectionString = Environment.GetEnvironmentVariable("CR_CONNECTION_STRING");
                    if (string.IsNullOrEmpty(mConnectionString))
                    {
                        ConnectionStringSettings setting = ConfigurationManager.ConnectionStrings["Conto"];
                        mConnectionString = setting == null ? null : setting.ConnectionString;
                    }
                }
                return mConnectionString;
            }
        }

        /// <summary>A new, closed connection to the current database.</summary>
        public static SqlConnection GetSqlConnection()
        {
            return new SqlConnection(ConnectionString);
        }
    }
}
