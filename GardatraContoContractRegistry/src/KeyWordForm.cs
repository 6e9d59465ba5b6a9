using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Util;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Maintains the keyword list (table KeyWord) that contracts are tagged with: add, rename and delete in a
    /// grid (rows added by its toolbar, as the card's grids), saved in one transaction on OK.
    /// </summary>
    public class KeyWordForm : DialogBase
    {
        private CDataGrid KeyWordGrid;
        private BindingSource keyWordBindingSource = new BindingSource();
        private DataTable keyWordTable = new DataTable("KeyWord");
        private KeyWordTableAdapter keyWordTableAdapter = new KeyWordTableAdapter();

        public KeyWordForm()
        {
            keyWordTable.Columns.Add("Id", typeof(int));
            keyWordTable.Columns["Id"].AutoIncrement = true;
            keyWordTable.Columns["Id"].AutoIncrementSeed = -1;
            keyWordTable.Columns["Id"].AutoIncrementStep = -1;
            keyWordTable.Columns.Add("Name", typeof(string));
            keyWordTable.PrimaryKey = new DataColumn[] { keyWordTable.Columns["Id"] };
            InitializeComponent();
            SetConnection();
        }

        protected override void SafeLoad()
        {
            keyWordTableAdapter.Fill(keyWordTable);
            // Mono's grid shows no rows that its list got after it was bound, so it is bound here.
            keyWordBindingSource.DataSource = keyWordTable;
            KeyWordGrid.DataSource = keyWordBindingSource;
            KeyWordGrid.ReadOnly = ReadOnly;
            KeyWordGrid.AllowUserToDeleteRows = !ReadOnly;
        }

        protected override bool HasChanges()
        {
            KeyWordGrid.EndEdit();
            keyWordBindingSource.EndEdit();
            // The grid's blank new row is no keyword.
            foreach (DataRow row in keyWordTable.Select(null, null, DataViewRowState.Added))
                if (row["Name"] == DBNull.Value || ((string)row["Name"]).Trim().Length == 0)
                    row.Delete();
            return keyWordTable.GetChanges() != null;
        }

        protected override void OnPreValidate()
        {
            foreach (DataRow row in keyWordTable.Rows)
                if (row.RowState != DataRowState.Deleted && (row["Name"] == DBNull.Value || ((string)row["Name"]).Trim().Length == 0))
                    throw new InvalidValueException("A kulcsszó megadása kötelező!");
        }

        protected override void AcceptChanges()
        {
            SqlConnection connection = Connection;
            connection.Open();
            SqlTransaction transaction = connection.BeginTransaction();
            DataTable work = keyWordTable.Copy();
            try
            {
                keyWordTableAdapter.Connection = connection;
                keyWordTableAdapter.Transaction = transaction;
                keyWordTableAdapter.Update(work.Select(null, null, DataViewRowState.Deleted));
                keyWordTableAdapter.Update(work.Select(null, null, DataViewRowState.ModifiedCurrent));
                keyWordTableAdapter.Update(work.Select(null, null, DataViewRowState.Added));
                transaction.Commit();
                keyWordTable.Clear();
                keyWordTable.Merge(work);
                keyWordTable.AcceptChanges();
            }
            catch (Exception)
            {
                transaction.Rollback();
                throw;
            }
            finally
            {
                connection.Close();
            }
        }

        protected override void RejectChanges()
        {
            keyWordTable.RejectChanges();
        }

        private void InitializeComponent()
        {
            KeyWordGrid = new CDataGrid();
            DataGridToolStrip toolStrip = new DataGridToolStrip { DataGrid = KeyWordGrid, Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
            SuspendLayout();
            KeyWordGrid.Dock = DockStyle.Fill;
            KeyWordGrid.AutoGenerateColumns = false;
            KeyWordGrid.AllowUserToAddRows = false;
            KeyWordGrid.RowHeadersWidth = 24;
            DataGridViewTextBoxColumn nameColumn = new DataGridViewTextBoxColumn();
            nameColumn.DataPropertyName = "Name";
            nameColumn.HeaderText = "Kulcsszó";
            nameColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            KeyWordGrid.Columns.Add(nameColumn);
            DataPanel.Controls.Add(KeyWordGrid);
            DataPanel.Controls.Add(toolStrip);
            DataPanel.Padding = new Padding(6);
            ClientSize = new Size(400, 420);
            Name = "KeyWordForm";
            Text = "Kulcsszavak";
            ResumeLayout(false);
        }

        private class KeyWordTableAdapter : TableAdapterBase
        {
            public int Fill(DataTable table)
            {
                return FillTable(table, "SELECT Id, Name FROM KeyWord ORDER BY Name");
            }

            protected override string InsertSql
            {
                get { return "INSERT INTO KeyWord (Name) VALUES (@Name); SELECT Id, Name FROM KeyWord WHERE Id = SCOPE_IDENTITY()"; }
            }

            protected override string UpdateSql
            {
                get { return "UPDATE KeyWord SET Name = @Name WHERE Id = @Original_Id"; }
            }

            protected override string DeleteSql
            {
                get { return "DELETE FROM KeyWord WHERE Id = @Id"; }
            }
        }
    }
}
