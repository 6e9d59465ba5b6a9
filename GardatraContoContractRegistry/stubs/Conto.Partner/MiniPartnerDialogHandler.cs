// Stand-in for Gardatra.Conto.Partner.MiniPartnerDialogHandler of the absent host libraries: a quick "new
// partner" dialog that writes a row of the host table Partner (name and address, used as both the real and
// the postal address).
using System;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Partner
{
    public class MiniPartnerDialogHandler
    {
        /// <summary>The new partner's Id after OK.</summary>
        public int PartnerId { get; private set; }

        public DialogResult ShowDialog()
        {
            using (Form form = new Form())
            {
                TextBox name = AddField(form, "Név:*", 0);
                TextBox zip = AddField(form, "Irányítószám:", 1);
                TextBox city = AddField(form, "Település:", 2);
                TextBox street = AddField(form, "Utca, házszám:", 3);
                Button ok = new Button { Text = "OK", Left = 200, Top = 130, Width = 75 };
                Button cancel = new Button { Text = "Mégse", Left = 285, Top = 130, Width = 75, DialogResult = DialogResult.Cancel };
                ok.Click += delegate
                {
                    if (name.Text.Trim().Length == 0)
                    {
                        MessageBox.Show(form, "A név megadása kötelező.", "Figyelmeztetés", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                    PartnerId = Convert.ToInt32(HostSql.Scalar(
                        "INSERT INTO Partner (Name, RealZip, RealCity, RealStreet, PostZip, PostCity, PostStreet) "
                        + "VALUES (@Name, @Zip, @City, @Street, @Zip, @City, @Street); SELECT SCOPE_IDENTITY()",
                        "@Name", name.Text.Trim(), "@Zip", zip.Text, "@City", city.Text, "@Street", street.Text));
                    form.DialogResult = DialogResult.OK;
                };
                form.Controls.Add(ok);
                form.Controls.Add(cancel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                form.Text = "Új partner";
                form.ClientSize = new System.Drawing.Size(375, 165);
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.StartPosition = FormStartPosition.CenterParent;
                return form.ShowDialog();
            }
        }

        private static TextBox AddField(Form form, string label, int line)
        {
            form.Controls.Add(new Label { Text = label, Left = 10, Top = 13 + line * 28, Width = 100 });
            TextBox box = new TextBox { Left = 115, Top = 10 + line * 28, Width = 245 };
            form.Controls.Add(box);
            return box;
        }
    }
}
