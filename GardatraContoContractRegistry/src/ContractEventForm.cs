using System;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Util;
using Gardatra.Conto.Login;
using Gardatra.Conto.ContractRegistry.ProcessStatusFormDataSetTableAdapters;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Records a contract event by hand (not generated, so the contract card may delete it): its date and
    /// description, under the contract's current status. The event and its contract log entry are saved in one
    /// transaction.
    /// </summary>
    public class ContractEventForm : DialogBase
    {
        private GroupBox EventGroupBox;
        private Label ProcessStatusTextLabel;
        private DateTimePicker EventDatePicker;
        private TextBox DescriptionTextBox;

        private ProcessStatusFormDataSet processStatusFormDataSet = new ProcessStatusFormDataSet();
        private ContractEventTableAdapter contractEventTableAdapter = new ContractEventTableAdapter();
        private int mContractId = 0;

        /// <summary>Records a new event of the contract (its only caller passes an event id of 0).</summary>
        public ContractEventForm(int AEventId, int AContractId)
        {
            InitializeComponent();
            SetConnection();
            mContractId = AContractId;
        }

        /// <summary>The contract's status, which a new event is recorded under.</summary>
        public int ProcessStatusId { get; set; }

        public int PartnerId { get; set; }

        public int AvatarId { get; set; }

        protected override void SafeLoad()
        {
            IsNewRec = true;
            EventDatePicker.Value = DateTime.Today;
            ProcessStatusTextLabel.Text = ProcessStatusTypes.Name(ProcessStatusId);
            EventDatePicker.Enabled = DescriptionTextBox.Enabled = !ReadOnly;
        }

        protected override bool HasChanges()
        {
            return true;
        }

        protected override void OnPreValidate()
        {
            if (DescriptionTextBox.Text.Trim().Length == 0)
                throw new InvalidValueException("A leírás megadása kötelező!");
        }

        protected override void AcceptChanges()
        {
            SqlConnection connection = Connection;
            connection.Open();
            SqlTransaction transaction = connection.BeginTransaction();
            try
            {
                contractEventTableAdapter.Connection = connection;
                contractEventTableAdapter.Transaction = transaction;
                ProcessStatusFormDataSet.ContractEventRow eventRow = processStatusFormDataSet.ContractEvent.NewContractEventRow();
                eventRow.ContractId = mContractId;
                eventRow.ProcessStatusId = ProcessStatusId;
                eventRow.IsGenerated = false;
                eventRow.EventDate = EventDatePicker.Value.Date;
                eventRow.Description = DescriptionTextBox.Text.Trim();
                processStatusFormDataSet.ContractEvent.AddContractEventRow(eventRow);
                contractEventTableAdapter.Update(processStatusFormDataSet.ContractEvent);

                string message = "Esemény rögzítése: " + eventRow.Description;
                new ContractLog().AddNewLog(mContractId, ContoUser.Id, message, connection, transaction);
                transaction.Commit();
                processStatusFormDataSet.AcceptChanges();
            }
            catch (Exception)
            {
                transaction.Rollback();
                // The adapter accepts the row it wrote, so a rolled-back new event is dropped by hand.
                processStatusFormDataSet.ContractEvent.Clear();
                throw;
            }
            finally
            {
                connection.Close();
            }
        }

        protected override void RejectChanges()
        {
            processStatusFormDataSet.RejectChanges();
        }

        private void InitializeComponent()
        {
            EventGroupBox = new GroupBox();
            ProcessStatusTextLabel = new Label();
            EventDatePicker = new DateTimePicker();
            DescriptionTextBox = new TextBox();

            SuspendLayout();
            EventGroupBox.Dock = DockStyle.Fill;
            EventGroupBox.Text = "Esemény";
            DialogLayout.AddRow(EventGroupBox, "Állapot:", ProcessStatusTextLabel, 0);
            EventDatePicker.Format = DateTimePickerFormat.Short;
            DialogLayout.AddRow(EventGroupBox, "Dátum:", EventDatePicker, 1);
            DescriptionTextBox.Multiline = true;
            DescriptionTextBox.Height = 90;
            DialogLayout.AddRow(EventGroupBox, "Leírás:", DescriptionTextBox, 2);

            DataPanel.Controls.Add(EventGroupBox);
            DataPanel.Padding = new Padding(6, 3, 6, 6);
            ClientSize = new Size(520, 250);
            Name = "ContractEventForm";
            Text = "Szerződés esemény";
            ResumeLayout(false);
        }
    }
}
