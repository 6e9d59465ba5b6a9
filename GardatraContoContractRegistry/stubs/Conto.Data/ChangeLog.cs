// Stand-in for Gardatra.Conto.Data.ChangeLog of the absent host libraries: builds change logs from the row
// versions of a DataTable, stores them in the host table ChangeLog (Id, AvatarId, TableType, UserId, LogDate,
// LogText) and shows them in a plain window.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Text;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Data
{
    public static class ChangeLog
    {
        /// <summary>Ends every entry of a log; callers cut the last one off.</summary>
        public const string Separator = " |\r\n";

        /// <summary>
        /// The changes of the table's rows, one entry per changed field, each ending with Separator: a new row
        /// lists its filled fields, a changed row "field: old -> new", a deleted row its key. Empty when nothing
        /// changed. Call it before the table is saved, while the original values are still there.
        /// </summary>
        public static string MakeRecordChangeLog(DataTable table)
        {
            return MakeLog(table, false);
        }

        /// <summary>Stores a record's change log for avatarId (nothing when the log holds no change).</summary>
        public static void StoreRecordChangeLog(string log, int avatarId, int userId, SqlConnection connection, SqlTransaction transaction)
        {
            if (log == null || log.Length <= Separator.Length)
                return;
            Store(avatarId, null, userId, log.Substring(0, log.Length - Separator.Length), connection, transaction);
        }

        /// <summary>
        /// Stores the log of a whole table under its table type: the changes of changed rows and the values of
        /// unchanged ones (a table is logged after it was saved).
        /// </summary>
        public static void StoreTableChangeLog(DataTable table, int tableType, int userId, SqlConnection connection, SqlTransaction transaction)
        {
            string log = MakeLog(table, true);
            if (log.Length == 0)
                return;
            Store(null, tableType, userId, log.Substring(0, log.Length - Separator.Length), connection, transaction);
        }

        /// <summary>Shows the change log of one record.</summary>
        public static void ShowRecordChangeLog(int avatarId, IWin32Window owner)
        {
            Show(owner, "Változásnapló",
                "SELECT l.LogDate, u.FullName, l.LogText FROM ChangeLog l LEFT JOIN ContoUser u ON u.Id = l.UserId "
                + "WHERE l.AvatarId = @AvatarId ORDER BY l.LogDate DESC, l.Id DESC", "@AvatarId", avatarId);
        }

        /// <summary>Shows the change log of a table: its table logs and the logs of its records.</summary>
        public static void ShowTableChangeLog(TableType tableType, IWin32Window owner)
        {
            Show(owner, "Változásnapló",
                "SELECT l.LogDate, u.FullName, l.LogText FROM ChangeLog l LEFT JOIN ContoUser u ON u.Id = l.UserId "
                + "WHERE l.TableType = @TableType OR l.AvatarId IN (SELECT a.Id FROM Avatar a WHERE a.TableType = @TableType) "
                + "ORDER BY l.LogDate DESC, l.Id DESC", "@TableType", (int)tableType);
        }

        private static string MakeLog(DataTable table, bool withUnchanged)
        {
            StringBuilder log = new StringBuilder();
            foreach (DataRow row in table.Rows)
            {
                switch (row.RowState)
                {
                    case DataRowState.Added:
                        foreach (DataColumn column in table.Columns)
                            if (IsLogged(column) && !(row[column] is DBNull))
                                log.Append(column.Caption).Append(": ").Append(Text(row[column])).Append(Separator);
                        break;
                    case DataRowState.Modified:
                        foreach (DataColumn column in table.Columns)
                        {
                            object original = row[column, DataRowVersion.Original];
                            object current = row[column, DataRowVersion.Current];
                            if (IsLogged(column) && !original.Equals(current))
                                log.Append(column.Caption).Append(": ").Append(Text(original)).Append(" -> ").Append(Text(current)).Append(Separator);
                        }
                        break;
                    case DataRowState.Deleted:
                        log.Append("Törölt rekord: ").Append(Key(row, DataRowVersion.Original)).Append(Separator);
                        break;
                    case DataRowState.Unchanged:
                        if (!withUnchanged)
                            break;
                        foreach (DataColumn column in table.Columns)
                            if (IsLogged(column) && !(row[column] is DBNull))
                                log.Append(column.Caption).Append(": ").Append(Text(row[column])).Append(Separator);
                        break;
                }
            }
            return log.ToString();
        }

        private static bool IsLogged(DataColumn column)
        {
            return column.DataType != typeof(byte[]);
        }

        private static string Text(object value)
        {
            return value is DBNull ? "(üres)" : value.ToString();
        }

        private static string Key(DataRow row, DataRowVersion version)
        {
            DataColumn[] key = row.Table.PrimaryKey.Length > 0 ? row.Table.PrimaryKey : new DataColumn[] { row.Table.Columns[0] };
            StringBuilder text = new StringBuilder();
            foreach (DataColumn column in key)
                text.Append(text.Length > 0 ? ", " : "").Append(column.Caption).Append(" = ").Append(Text(row[column, version]));
            return text.ToString();
        }

        private static void Store(int? avatarId, int? tableType, int userId, string text, SqlConnection connection, SqlTransaction transaction)
        {
            HostSql.Execute(connection, transaction,
                "INSERT INTO ChangeLog (AvatarId, TableType, UserId, LogDate, LogText) VALUES (@AvatarId, @TableType, @UserId, @LogDate, @LogText)",
                "@AvatarId", avatarId, "@TableType", tableType, "@UserId", userId, "@LogDate", DateTime.Now, "@LogText", text);
        }

        private static void Show(IWin32Window owner, string caption, string sql, string name, object value)
        {
            DataTable table = HostSql.Query(sql, name, value);
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView();
                grid.Dock = DockStyle.Fill;
                grid.ReadOnly = true;
                grid.AllowUserToAddRows = false;
                grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
                grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
                grid.DataSource = table;
                form.Text = caption;
                form.Size = new System.Drawing.Size(700, 450);
                form.StartPosition = FormStartPosition.CenterParent;
                form.Controls.Add(grid);
                form.ShowDialog(owner);
            }
        }
    }
}
