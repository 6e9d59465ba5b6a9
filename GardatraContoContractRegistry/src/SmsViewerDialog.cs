using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Util;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Shows one stored SMS (table Sms): address, date, state and text. Nothing can be changed.</summary>
    public class SmsViewerDialog : DialogBase
    {
        private GroupBox SmsGroupBox;
        private Label AddressTextLabel;
        private Label SendDateTextLabel;
        private Label StatusTextLabel;
        private TextBox SmsTextBox;

        private DataTable smsTable = new DataTable("Sms");
        private SmsTableAdapter smsTableAdapter = new SmsTableAdapter();
        private int mSmsId = 0;

        public SmsViewerDialog(int ASmsId)
        {
            smsTable.Columns.Add("Id", typeof(int));
            smsTable.Columns.Add("AvatarId", typeof(int));
            smsTable.Columns.Add("Address", typeof(string));
            smsTable.Columns.Add("Text", typeof(string));
            smsTable.Columns.Add("SendDate", typeof(DateTime));
            smsTable.Columns.Add("Status", typeof(int));
            InitializeComponent();
            SetConnection();
            mSmsId = ASmsId;
            ReadOnly = true;
        }

        /// <summary>The state of a stored message: 1 sent, 0 waiting to be sent, anything else failed.</summary>
        public static string StatusName(int status)
        {
            switch (status)
            {
                case 1: return "Elküldve";
                case 0: return "Küldésre vár";
                default: return "Sikertelen";
            }
        }

        protected override void SafeLoad()
        {
            smsTableAdapter.Fill(smsTable, mSmsId);
            if (smsTable.Rows.Count == 0)
                throw new InvalidValueException("Hibás üzenet azonosító!");
            DataRow row = smsTable.Rows[0];
            AddressTextLabel.Text = (string)row["Address"];
            SendDateTextLabel.Text = ((DateTime)row["SendDate"]).ToString();
            StatusTextLabel.Text = StatusName(Convert.ToInt32(row["Status"]));
            SmsTextBox.Text = (string)row["Text"];
        }

        protected override bool HasChanges()
        {
            return false;
        }

        protected override void AcceptChanges()
        {
        }

        protected override void RejectChanges()
        {
        }

        private void InitializeComponent()
        {
            SmsGroupBox = new GroupBox();
            AddressTextLabel = new Label();
            SendDateTextLabel = new Label();
            StatusTextLabel = new Label();
            SmsTextBox = new TextBox();
            SuspendLayout();
            SmsGroupBox.Dock = DockStyle.Fill;
            SmsGroupBox.Text = "SMS";
            DialogLayout.AddRow(SmsGroupBox, "Címzett:", AddressTextLabel, 0);
            DialogLayout.AddRow(SmsGroupBox, "Dátum:", SendDateTextLabel, 1);
            DialogLayout.AddRow(SmsGroupBox, "Állapot:", StatusTextLabel, 2);
            SmsTextBox.Multiline = true;
            SmsTextBox.ReadOnly = true;
            SmsTextBox.Height = 100;
            DialogLayout.AddRow(SmsGroupBox, "Szöveg:", SmsTextBox, 3);
            DataPanel.Controls.Add(SmsGroupBox);
            DataPanel.Padding = new Padding(6, 3, 6, 6);
            ClientSize = new Size(520, 260);
            Name = "SmsViewerDialog";
            Text = "SMS megtekintése";
            ResumeLayout(false);
        }

        private class SmsTableAdapter : TableAdapterBase
        {
            public int Fill(DataTable table, int smsId)
            {
                return FillTable(table, "SELECT Id, AvatarId, Address, Text, SendDate, Status FROM Sms WHERE Id = @Id", "@Id", smsId);
            }
        }
    }
}
