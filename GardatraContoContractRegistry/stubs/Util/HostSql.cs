// Not a host type: the small SQL helper the stand-ins in stubs/ share to read and write host tables. A closed
// connection is opened for the call and closed again; an open one (with its transaction) is used as it is.
using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Util
{
    internal static class HostSql
    {
        /// <summary>Runs sql with @name/value pairs and returns its rows.</summary>
        public static DataTable Query(SqlConnection connection, SqlTransaction transaction, string sql, params object[] nameValues)
        {
            return Run(connection, transaction, sql, nameValues, delegate (SqlCommand cmd)
            {
                DataTable table = new DataTable();
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    for (int i = 0; i < reader.FieldCount; i++)
                        table.Columns.Add(reader.GetName(i), typeof(object));
                    while (reader.Read())
                    {
                        DataRow row = table.NewRow();
                        for (int i = 0; i < reader.FieldCount; i++)
                            row[i] = reader.GetValue(i);
                        table.Rows.Add(row);
                    }
                }
                table.AcceptChanges();
                return table;
            });
        }

        /// <summary>Runs sql and returns its first value (null when there is none or it is DBNull).</summary>
        public static object Scalar(SqlConnection connection, SqlTransaction transaction, string sql, params object[] nameValues)
        {
            return Run(connection, transaction, sql, nameValues, delegate (SqlCommand cmd)
            {
                object value = cmd.ExecuteScalar();
                return value is DBNull ? null : value;
            });
        }

        /// <summary>Runs sql and returns the number of rows it changed.</summary>
        public static int Execute(SqlConnection connection, SqlTransaction transaction, string sql, params object[] nameValues)
        {
            return Run(connection, transaction, sql, nameValues, delegate (SqlCommand cmd) { return cmd.ExecuteNonQuery(); });
        }

        /// <summary>The same on a new connection from the connection setting.</summary>
        public static DataTable Query(string sql, params object[] nameValues)
        {
            return Query(Gardatra.Db.ConnectionManager.GetSqlConnection(), null, sql, nameValues);
        }

        public static object Scalar(string sql, params object[] nameValues)
        {
            return Scalar(Gardatra.Db.ConnectionManager.GetSqlConnection(), null, sql, nameValues);
        }

        public static int Execute(string sql, params object[] nameValues)
        {
            return Execute(Gardatra.Db.ConnectionManager.GetSqlConnection(), null, sql, nameValues);
        }

        private static T Run<T>(SqlConnection connection, SqlTransaction transaction, string sql, object[] nameValues, Func<SqlCommand, T> work)
        {
            bool opened = connection.State == ConnectionState.Closed;
            if (opened)
                connection.Open();
            try
            {
                using (SqlCommand cmd = new SqlCommand())
                {
                    cmd.Connection = connection;
                    cmd.Transaction = transaction;
                    cmd.CommandText = sql;
                    for (int i = 0; i < nameValues.Length; i += 2)
                        cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
                    return work(cmd);
                }
            }
            finally
            {
                if (opened)
                    connection.Close();
            }
        }
    }
}
