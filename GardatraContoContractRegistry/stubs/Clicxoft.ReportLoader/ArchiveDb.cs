// Stand-ins for CreateArchiveDb and CheckDatabaSize of the absent Clicxoft.ReportLoader library: create the
// attachment archive database beside the current one, and report a database's size. The server, user and
// password are those of the connection given.
using System;
using System.Data.SqlClient;
using Gardatra.Util;

namespace Clicxoft.ReportLoader
{
    public class CreateArchiveDb
    {
        /// <summary>Creates the database dbName with the archive's FileStore table, on the open connection.</summary>
        public void CreateDb(string dbName, SqlConnection connection)
        {
            string db = "`" + dbName.Replace("`", "``") + "`";
            HostSql.Execute(connection, null, "CREATE DATABASE " + db + " CHARACTER SET utf8mb4");
            HostSql.Execute(connection, null, "CREATE TABLE " + db + ".FileStore (Id INT NOT NULL PRIMARY KEY, GUID CHAR(36) NULL, "
                + "Name VARCHAR(255) NULL, FileExtension VARCHAR(20) NULL, CreateDate DATETIME NULL, FileContent LONGBLOB NULL)");
        }
    }

    public class CheckDatabaSize
    {
        /// <summary>The size of the database dbName in megabytes (data and indexes); the connection is opened here.</summary>
        public decimal DatabaseSize(string dbName, SqlConnection connection)
        {
            object size = HostSql.Scalar(connection, null,
                "SELECT SUM(data_length + index_length) FROM information_schema.tables WHERE table_schema = @Name", "@Name", dbName);
            return size == null ? 0m : Convert.ToDecimal(size) / 1000000m;
        }
    }
}
