// Stand-in for Gardatra.Conto.MailSender.EmailViewerDialog of the absent host libraries: shows a sent e-mail
// of the host table Email (address, send date, body as plain text).
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.MailSender
{
    public class EmailViewerDialog : Form
    {
        public EmailViewerDialog(int emailId, SqlConnection connection)
        {
            DataTable email = HostSql.Query(connection, null, "SELECT Address, SendDate, Body FROM Email WHERE Id = @Id", "@Id", emailId);
            string text = "Az e-mail nem található.";
            if (email.Rows.Count > 0)
            {
                DataRow row = email.Rows[0];
                text = "Címzett: " + row["Address"] + Environment.NewLine + "Elküldve: " + row["SendDate"] + Environment.NewLine
                    + Environment.NewLine + new Lorlalia.Util.HtmlToPlaintext().MakePlaintext(row["Body"] as string);
            }
            TextBox body = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Text = text };
            Button close = new Button { Text = "Bezár", Dock = DockStyle.Bottom, DialogResult = DialogResult.Cancel };
            Controls.Add(body);
            Controls.Add(close);
            CancelButton = close;
            Text = "E-mail";
            Size = new System.Drawing.Size(600, 450);
            StartPosition = FormStartPosition.CenterParent;
        }

        public DialogResult SafeShowDialog()
        {
            return ShowDialog();
        }
    }
}
