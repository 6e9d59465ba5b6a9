using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Text.RegularExpressions;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The base of the module's TableAdapters: Connection, Transaction and ClearBeforeFill, a Fill that copies
    /// a query's columns into the table, and an Update that runs the insert, update and delete SQL row by row.
    /// A parameter @X takes the row's current value of column X, @Original_X its original value; a command that
    /// returns a record writes it back into the row (the refreshed Id, voucher number, timestamp...).
    /// </summary>
    public abstract class TableAdapterBase : Component
    {
        private SqlConnection mConnection;

        public SqlConnection Connection
        {
            get
            {
                if (mConnection == null)
                    mConnection = Gardatra.Db.ConnectionManager.GetSqlConnection();
                return mConnection;
            }
            set { mConnection = value; }
        }

        public SqlTransaction Transaction { get; set; }

        public bool ClearBeforeFill { get; set; } = true;

        protected virtual string InsertSql { get { return null; } }
        protected virtual string UpdateSql { get { return null; } }
        protected virtual string DeleteSql { get { return null; } }

        /// <summary>Runs sql with the given name/value pairs and loads its rows into table.</summary>
        protected int FillTable(DataTable table, string sql, params object[] nameValues)
        {
            if (ClearBeforeFill)
                table.Clear();
            return Run(delegate (SqlCommand cmd)
            {
                cmd.CommandText = sql;
                for (int i = 0; i < nameValues.Length; i += 2)
                    cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
                int count = 0;
                using (SqlDataReader reader = cmd.ExecuteReader())
                {
                    bool enforce = table.DataSet != null && table.DataSet.EnforceConstraints;
                    if (enforce) table.DataSet.EnforceConstraints = false;
                    try
                    {
                        table.BeginLoadData();
                        while (reader.Read())
                        {
                            DataRow row = table.NewRow();
                            CopyRecord(reader, row);
                            table.Rows.Add(row);
                            row.AcceptChanges();
                            count++;
                        }
                        table.EndLoadData();
                    }
                    finally
                    {
                        if (enforce) table.DataSet.EnforceConstraints = true;
                    }
                }
                return count;
            });
        }

        /// <summary>Runs sql and returns its first value (null when there is none).</summary>
        protected object Scalar(string sql, params object[] nameValues)
        {
            return Run(delegate (SqlCommand cmd)
            {
                cmd.CommandText = sql;
                for (int i = 0; i < nameValues.Length; i += 2)
                    cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1] ?? DBNull.Value);
                object value = cmd.ExecuteScalar();
                return value == DBNull.Value ? null : value;
            });
        }

        public virtual int Update(DataTable table)
        {
            DataRow[] rows = new DataRow[table.Rows.Count];
            table.Rows.CopyTo(rows, 0);
            return Update(rows);
        }

        public virtual int Update(DataRow[] rows)
        {
            return Run(delegate (SqlCommand cmd)
            {
                int count = 0;
                foreach (DataRow row in rows)
                {
                    DataRowState state = row.RowState;
                    string sql = state == DataRowState.Added ? InsertSql
                        : state == DataRowState.Modified ? UpdateSql
                        : state == DataRowState.Deleted ? DeleteSql : null;
                    if (state == DataRowState.Unchanged || state == DataRowState.Detached)
                        continue;
                    if (sql == null)
                        throw new InvalidOperationException(GetType().Name + " cannot write a " + state + " row.");
                    cmd.CommandText = sql;
                    cmd.Parameters.Clear();
                    foreach (string name in ParameterNames(sql))
                    {
                        bool original = name.StartsWith("Original_", StringComparison.Ordinal) || state == DataRowState.Deleted;
                        string column = name.StartsWith("Original_", StringComparison.Ordinal) ? name.Substring(9) : name;
                        object value = row.Table.Columns.Contains(column)
                            ? row[column, original ? DataRowVersion.Original : DataRowVersion.Current] : DBNull.Value;
                        cmd.Parameters.AddWithValue("@" + name, value);
                    }
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        if (state != DataRowState.Deleted && reader.Read())
                            CopyRecord(reader, row);
                    }
                    row.AcceptChanges();
                    count++;
                }
                return count;
            });
        }

        private static IEnumerable<string> ParameterNames(string sql)
        {
            List<string> names = new List<string>();
            foreach (Match m in Regex.Matches(sql, @"@(\w+)"))
                if (!names.Contains(m.Groups[1].Value))
                    names.Add(m.Groups[1].Value);
            return names;
        }

        private T Run<T>(Func<SqlCommand, T> work)
        {
            SqlConnection connection = Connection;
            bool opened = connection.State == ConnectionState.Closed;
            if (opened)
                connection.Open();
            try
            {
                using (SqlCommand cmd = new SqlCommand())
                {
                    cmd.Connection = connection;
                    cmd.Transaction = Transaction != null && Transaction.Connection == connection ? Transaction : null;
                    return work(cmd);
                }
            }
            finally
            {
                if (opened)
                    connection.Close();
            }
        }

        /// <summary>Copies the reader's current record into the columns of row that have the same names.</summary>
        protected static void CopyRecord(IDataRecord record, DataRow row)
        {
            DataColumnCollection columns = row.Table.Columns;
            for (int i = 0; i < record.FieldCount; i++)
            {
                DataColumn column = columns[record.GetName(i)];
                if (column == null)
                    continue;
                object value = record.GetValue(i);
                if (value != DBNull.Value && value != null && column.DataType != value.GetType())
                    value = column.DataType == typeof(Guid) ? new Guid(value.ToString())
                        : Convert.ChangeType(value, column.DataType);
                bool readOnly = column.ReadOnly;
                column.ReadOnly = false;
                row[column] = value ?? DBNull.Value;
                column.ReadOnly = readOnly;
            }
        }
    }
}
