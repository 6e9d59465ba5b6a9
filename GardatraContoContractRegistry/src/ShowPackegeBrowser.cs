using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Conto.MailSender;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Lists the messages ("packages") stored for a contract's avatar, SMS and e-mail together, newest first, all
    /// of them or only those sent; "Megtekintés" (or a double click) opens the SMS or the e-mail viewer.
    /// </summary>
    public class ShowPackegeBrowser : BrowserBase
    {
        private ToolStrip PackageToolStrip;
        private ToolStripButton RefreshBtn;
        private ToolStripButton ViewBtn;
        private CheckBox OnlySentCheckBox;
        private DataGridView PackageGrid;

        private DataTable packageTable = new DataTable("ShowPackages");
        private PackagesTableAdapter packagesTableAdapter = new PackagesTableAdapter();
        private Lorlalia.Util.HtmlToPlaintext htp = new Lorlalia.Util.HtmlToPlaintext();
        private int mAvatarId = 0;

        public ShowPackegeBrowser(int AAvatarId) : base()
        {
            packageTable.Columns.Add("Id", typeof(int));
            packageTable.Columns.Add("PackageTypeId", typeof(int));
            packageTable.Columns.Add("PackageType", typeof(string));
            packageTable.Columns.Add("Date", typeof(DateTime));
            packageTable.Columns.Add("Address", typeof(string));
            packageTable.Columns.Add("Text", typeof(string));
            InitializeComponent();
            SetConnection();
            mAvatarId = AAvatarId;
        }

        /// <summary>The contract's voucher number, shown in the title.</summary>
        public string VoucherNum
        {
            set { Text = "Küldemények (sms, email): " + value; }
        }

        protected override void SafeLoad()
        {
            Refill();
        }

        /// <summary>Reloads the list: every message, or with the check box only the sent ones (state 1).</summary>
        public void Refill()
        {
            packagesTableAdapter.Fill(packageTable, mAvatarId, OnlySentCheckBox.Checked ? 1 : -2);
            foreach (DataRow row in packageTable.Rows)
                row["Text"] = htp.MakePlaintext((string)row["Text"]);
            packageTable.AcceptChanges();
        }

        private void ViewBtn_Click(object sender, EventArgs e)
        {
            if (PackageGrid.CurrentRow == null) return;
            DataRowView row = (DataRowView)PackageGrid.CurrentRow.DataBoundItem;
            int id = (int)row["Id"];
            switch ((int)row["PackageTypeId"])
            {
                case 0:
                    SmsViewerDialog smsFrm = new SmsViewerDialog(id);
                    smsFrm.SafeShowDialog();
                    break;
                case 1:
                    EmailViewerDialog emailFrm = new EmailViewerDialog(id, Connection);
                    emailFrm.SafeShowDialog();
                    break;
            }
        }

        private void InitializeComponent()
        {
            PackageToolStrip = new ToolStrip();
            RefreshBtn = new ToolStripButton();
            ViewBtn = new ToolStripButton();
            OnlySentCheckBox = new CheckBox();
            PackageGrid = new DataGridView();
            SuspendLayout();

            RefreshBtn.Text = "Frissítés";
            RefreshBtn.Click += delegate { Refill(); };
            ViewBtn.Text = "Megtekintés";
            ViewBtn.Click += new EventHandler(ViewBtn_Click);
            PackageToolStrip.Items.AddRange(new ToolStripItem[] { RefreshBtn, ViewBtn });
            PackageToolStrip.Dock = DockStyle.Top;

            OnlySentCheckBox.Text = "Csak az elküldöttek";
            OnlySentCheckBox.AutoSize = true;
            OnlySentCheckBox.Dock = DockStyle.Top;
            OnlySentCheckBox.CheckedChanged += delegate { Refill(); };

            PackageGrid.Dock = DockStyle.Fill;
            PackageGrid.AutoGenerateColumns = false;
            PackageGrid.ReadOnly = true;
            PackageGrid.AllowUserToAddRows = PackageGrid.AllowUserToDeleteRows = false;
            PackageGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            PackageGrid.RowHeadersVisible = false;
            AddColumn("PackageType", "Típus", 60);
            AddColumn("Date", "Dátum", 120);
            AddColumn("Address", "Címzett", 160);
            AddColumn("Text", "Szöveg", 0);
            PackageGrid.DataSource = packageTable;
            PackageGrid.CellDoubleClick += delegate (object sender, DataGridViewCellEventArgs e) { if (e.RowIndex >= 0) ViewBtn_Click(sender, e); };

            DataPanel.Controls.Add(PackageGrid);
            DataPanel.Controls.Add(OnlySentCheckBox);
            DataPanel.Controls.Add(PackageToolStrip);
            ClientSize = new Size(640, 420);
            Name = "ShowPackegeBrowser";
            Text = "Küldemények (sms, email)";
            ResumeLayout(false);
        }

        private void AddColumn(string property, string header, int width)
        {
            DataGridViewTextBoxColumn column = new DataGridViewTextBoxColumn();
            column.DataPropertyName = property;
            column.HeaderText = header;
            if (width > 0)
                column.Width = width;
            else
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            PackageGrid.Columns.Add(column);
        }

        private class PackagesTableAdapter : TableAdapterBase
        {
            /// <summary>The SMS and e-mails of the avatar; a state of -2 lists every state.</summary>
            public int Fill(DataTable table, int avatarId, int status)
            {
                return FillTable(table,
                    "SELECT Id, 0 AS PackageTypeId, 'SMS' AS PackageType, SendDate AS Date, Address, Text FROM Sms " +
                    "WHERE AvatarId = @AvatarId AND (@Status = -2 OR Status = @Status) " +
                    "UNION ALL SELECT Id, 1, 'E-mail', SendDate, Address, Body FROM Email " +
                    "WHERE AvatarId = @AvatarId AND (@Status = -2 OR Status = @Status) ORDER BY Date DESC",
                    "@AvatarId", avatarId, "@Status", status);
            }
        }
    }
}
