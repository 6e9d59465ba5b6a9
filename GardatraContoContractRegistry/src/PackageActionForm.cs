using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Util;
using Gardatra.Conto.Login;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Composes a notice ("közlemény") of a contract and stores it for sending, as e-mail and/or SMS on the
    /// contract's avatar (tables Email, Sms; state 0 = waiting to be sent). The recipients are the contract's
    /// users, with their addresses from the module settings (ContractUserChannel: 1 SMS, 2 e-mail), or with
    /// toPartner the partner contacts of the contract (ContractContact). The messages and a contract log entry
    /// are stored in one transaction.
    /// </summary>
    public class PackageActionForm : DialogBase
    {
        public const int SmsChannel = 1;
        public const int EmailChannel = 2;

        private DataGridView RecipientGrid;
        private TextBox SubjectTextBox;
        private TextBox MessageTextBox;
        private CheckBox EmailCheckBox;
        private CheckBox SmsCheckBox;

        private DataTable recipientTable = new DataTable("Recipient");
        private RecipientTableAdapter recipientTableAdapter = new RecipientTableAdapter();
        private int mContractId = 0;
        private bool mToPartner = false;

        public PackageActionForm(int AContractId, bool AToPartner)
        {
            recipientTable.Columns.Add("Selected", typeof(bool)).DefaultValue = true;
            recipientTable.Columns.Add("Name", typeof(string));
            recipientTable.Columns.Add("Mobile", typeof(string));
            recipientTable.Columns.Add("Email", typeof(string));
            InitializeComponent();
            SetConnection();
            mContractId = AContractId;
            mToPartner = AToPartner;
        }

        /// <summary>The contract's avatar the messages are stored on; when not given it is read from the contract.</summary>
        public int AvatarId { get; set; }

        protected override void SafeLoad()
        {
            Text = mToPartner ? "Közlemény a partnernek" : "Üzenet a felhasználóknak";
            if (mToPartner)
                recipientTableAdapter.FillContacts(recipientTable, mContractId);
            else
                recipientTableAdapter.FillUsers(recipientTable, mContractId);
            if (AvatarId == 0)
                AvatarId = recipientTableAdapter.ContractAvatarId(mContractId);
        }

        protected override bool HasChanges()
        {
            RecipientGrid.EndEdit();
            return true;
        }

        protected override void OnPreValidate()
        {
            if (MessageTextBox.Text.Trim().Length == 0)
                throw new InvalidValueException("Az üzenet szövegének megadása kötelező!");
            if (!EmailCheckBox.Checked && !SmsCheckBox.Checked)
                throw new InvalidValueException("Legalább egy csatornát (e-mail, SMS) ki kell választani!");
            bool any = false;
            foreach (DataRow row in recipientTable.Rows)
                if ((bool)row["Selected"] && (Address(row, "Email", EmailCheckBox) != null || Address(row, "Mobile", SmsCheckBox) != null))
                    any = true;
            if (!any)
                throw new InvalidValueException("Nincs címzett a választott csatornán!");
        }

        private static string Address(DataRow row, string column, CheckBox channel)
        {
            if (!channel.Checked || row[column] == DBNull.Value || ((string)row[column]).Trim().Length == 0)
                return null;
            return ((string)row[column]).Trim();
        }

        protected override void AcceptChanges()
        {
            string subject = SubjectTextBox.Text.Trim();
            string text = MessageTextBox.Text.Trim();
            DateTime now = DateTime.Now;
            string log = "Végrehajtott funkció: " + (mToPartner ? "közlemény küldése a partnernek: " : "üzenet küldése a felhasználóknak: ") + subject;

            SqlConnection connection = Connection;
            connection.Open();
            SqlTransaction transaction = connection.BeginTransaction();
            try
            {
                recipientTableAdapter.Connection = connection;
                recipientTableAdapter.Transaction = transaction;
                foreach (DataRow row in recipientTable.Rows)
                {
                    if (!(bool)row["Selected"])
                        continue;
                    string email = Address(row, "Email", EmailCheckBox);
                    if (email != null)
                    {
                        recipientTableAdapter.Insert("INSERT INTO Email (AvatarId, Address, Subject, Body, SendDate, Status) " +
                            "VALUES (@AvatarId, @Address, @Subject, @Body, @SendDate, 0)",
                            "@AvatarId", AvatarId, "@Address", email, "@Subject", subject, "@Body", text, "@SendDate", now);
                        log += Environment.NewLine + "--> " + row["Name"] + " <" + email + ">";
                    }
                    string mobile = Address(row, "Mobile", SmsCheckBox);
                    if (mobile != null)
                    {
                        recipientTableAdapter.Insert("INSERT INTO Sms (AvatarId, Address, Text, SendDate, Status) VALUES (@AvatarId, @Address, @Text, @SendDate, 0)",
                            "@AvatarId", AvatarId, "@Address", mobile, "@Text", text, "@SendDate", now);
                        log += Environment.NewLine + "--> " + row["Name"] + " (SMS " + mobile + ")";
                    }
                }
                new ContractLog().AddNewLog(mContractId, ContoUser.Id, log, connection, transaction);
                transaction.Commit();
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
            recipientTable.RejectChanges();
        }

        private void InitializeComponent()
        {
            RecipientGrid = new DataGridView();
            SubjectTextBox = new TextBox();
            MessageTextBox = new TextBox();
            EmailCheckBox = new CheckBox();
            SmsCheckBox = new CheckBox();
            SuspendLayout();

            GroupBox messageGroupBox = new GroupBox();
            messageGroupBox.Text = "Üzenet";
            messageGroupBox.Dock = DockStyle.Bottom;
            messageGroupBox.Height = 190;
            DialogLayout.AddRow(messageGroupBox, "Tárgy:", SubjectTextBox, 0);
            MessageTextBox.Multiline = true;
            MessageTextBox.Height = 100;
            DialogLayout.AddRow(messageGroupBox, "Szöveg:", MessageTextBox, 1);
            EmailCheckBox.Text = "E-mail";
            EmailCheckBox.Checked = true;
            EmailCheckBox.AutoSize = true;
            EmailCheckBox.Location = new Point(DialogLayout.ControlLeft, DialogLayout.RowTop(1) + 106);
            SmsCheckBox.Text = "SMS";
            SmsCheckBox.AutoSize = true;
            SmsCheckBox.Location = new Point(DialogLayout.ControlLeft + 90, DialogLayout.RowTop(1) + 106);
            messageGroupBox.Controls.Add(EmailCheckBox);
            messageGroupBox.Controls.Add(SmsCheckBox);

            RecipientGrid.Dock = DockStyle.Fill;
            RecipientGrid.AutoGenerateColumns = false;
            RecipientGrid.AllowUserToAddRows = RecipientGrid.AllowUserToDeleteRows = false;
            RecipientGrid.RowHeadersVisible = false;
            DataGridViewCheckBoxColumn selectedColumn = new DataGridViewCheckBoxColumn();
            selectedColumn.DataPropertyName = "Selected";
            selectedColumn.HeaderText = "";
            selectedColumn.Width = 30;
            RecipientGrid.Columns.Add(selectedColumn);
            foreach (string[] column in new string[][] { new string[] { "Name", "Címzett" }, new string[] { "Email", "E-mail" }, new string[] { "Mobile", "Mobil" } })
            {
                DataGridViewTextBoxColumn textColumn = new DataGridViewTextBoxColumn();
                textColumn.DataPropertyName = column[0];
                textColumn.HeaderText = column[1];
                textColumn.ReadOnly = true;
                textColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                RecipientGrid.Columns.Add(textColumn);
            }
            RecipientGrid.DataSource = recipientTable;

            DataPanel.Controls.Add(RecipientGrid);
            DataPanel.Controls.Add(messageGroupBox);
            DataPanel.Padding = new Padding(6, 3, 6, 6);
            ClientSize = new Size(560, 440);
            Name = "PackageActionForm";
            Text = "Közlemény";
            ResumeLayout(false);
        }

        private class RecipientTableAdapter : TableAdapterBase
        {
            /// <summary>The contract's users with their SMS and e-mail addresses from the module settings.</summary>
            public int FillUsers(DataTable table, int contractId)
            {
                return FillTable(table,
                    "SELECT u.FullName AS Name, " +
                    "(SELECT MAX(ch.Value) FROM ContractUserChannel ch JOIN ContractUserRight r ON r.Id = ch.ContractUserRightId " +
                    "WHERE r.UserId = u.Id AND ch.ChannelId = @SmsChannel) AS Mobile, " +
                    "(SELECT MAX(ch.Value) FROM ContractUserChannel ch JOIN ContractUserRight r ON r.Id = ch.ContractUserRightId " +
                    "WHERE r.UserId = u.Id AND ch.ChannelId = @EmailChannel) AS Email " +
                    "FROM ContractUsers cu JOIN ContoUser u ON u.Id = cu.UserId WHERE cu.ContractId = @ContractId ORDER BY u.FullName",
                    "@SmsChannel", SmsChannel, "@EmailChannel", EmailChannel, "@ContractId", contractId);
            }

            /// <summary>The partner contacts of the contract.</summary>
            public int FillContacts(DataTable table, int contractId)
            {
                return FillTable(table,
                    "SELECT pc.Name, pc.Mobil AS Mobile, pc.Email FROM ContractContact cc JOIN PartnerContact pc ON pc.Id = cc.ContactId " +
                    "WHERE cc.ContractId = @ContractId ORDER BY pc.Name", "@ContractId", contractId);
            }

            /// <summary>Stores a message to be sent (sql with its name/value pairs).</summary>
            public void Insert(string sql, params object[] nameValues)
            {
                Scalar(sql, nameValues);
            }

            public int ContractAvatarId(int contractId)
            {
                object value = Scalar("SELECT AvatarId FROM Contract WHERE Id = @Id", "@Id", contractId);
                return value == null ? 0 : Convert.ToInt32(value);
            }
        }
    }
}
