// Stand-in for Gardatra.Conto.Partner.ClientNoFormHandler of the absent host libraries: edits the partner
// identifier kinds of the host table ClientNo (Id, Name) in a plain grid; OK writes the additions, changes and
// deletions.
using System;
using System.Data;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Partner
{
    public class ClientNoFormHandler
    {
        public DialogResult ShowDialog()
        {
            DataTable table = HostSql.Query("SELECT Id, Name FROM ClientNo ORDER BY Id");
            table.Columns["Id"].ReadOnly = true;
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView { Dock = DockStyle.Fill, DataSource = table };
                FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 35, FlowDirection = FlowDirection.RightToLeft };
                Button cancel = new Button { Text = "Mégse", DialogResult = DialogResult.Cancel };
                Button ok = new Button { Text = "OK" };
                ok.Click += delegate
                {
                    grid.EndEdit();
                    foreach (DataRow row in table.Rows)
                    {
                        if (row.RowState == DataRowState.Added)
                            HostSql.Execute("INSERT INTO ClientNo (Name) VALUES (@Name)", "@Name", row["Name"]);
                        else if (row.RowState == DataRowState.Modified)
                            HostSql.Execute("UPDATE ClientNo SET Name = @Name WHERE Id = @Id", "@Name", row["Name"], "@Id", row["Id"]);
                        else if (row.RowState == DataRowState.Deleted)
                            HostSql.Execute("DELETE FROM ClientNo WHERE Id = @Id", "@Id", row["Id", DataRowVersion.Original]);
                    }
                    form.DialogResult = DialogResult.OK;
                };
                buttons.Controls.Add(cancel);
                buttons.Controls.Add(ok);
                form.Controls.Add(grid);
                form.Controls.Add(buttons);
                form.CancelButton = cancel;
                form.Text = "Partner azonosítók";
                form.Size = new System.Drawing.Size(400, 350);
                form.StartPosition = FormStartPosition.CenterParent;
                return form.ShowDialog();
            }
        }
    }
}
