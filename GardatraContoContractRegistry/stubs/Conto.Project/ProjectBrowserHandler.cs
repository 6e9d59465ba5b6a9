// Stand-ins for ProjectBrowserHandler and ProjectEdit of Gardatra.Conto.Project in the absent host libraries:
// the list of the host table Project (Id, Name) in a plain window, and the project field of a form.
using System.Data;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Project
{
    public class ProjectBrowserHandler
    {
        public DialogResult ShowDialog()
        {
            DataTable projects = HostSql.Query("SELECT Id, Name FROM Project ORDER BY Name");
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, DataSource = projects };
                form.Controls.Add(grid);
                form.Text = "Projektek";
                form.Size = new System.Drawing.Size(500, 400);
                form.StartPosition = FormStartPosition.CenterParent;
                return form.ShowDialog();
            }
        }
    }

    public class ProjectEdit : TextBox
    {
    }
}
