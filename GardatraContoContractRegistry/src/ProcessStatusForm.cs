using System;
using System.Data;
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
    /// "Állapot változtatás": sets a contract's status. A contract that goes live moves to its file's linked live
    /// file (ContractFile.FinalizedFileId), one that closes to the linked archive file (ArchiveFileId). Going live
    /// needs every approval (ContractLicensing) and, when the settings ask for it (IsMustDefaultAttachement), the
    /// signed contract attached (SignedContractAttach). The change writes a generated contract event and the
    /// contract log in one transaction.
    /// </summary>
    public class ProcessStatusForm : DialogBase
    {
        private GroupBox HeaderGroupBox;
        private Label ContractTextLabel;
        private Label CurrentStatusTextLabel;
        private ComboBox ProcessStatusCombo;
        private DateTimePicker EventDatePicker;
        private TextBox NoteTextBox;
        private Label TargetFileTextLabel;
        private Button SignedAttachBtn;

        private ProcessStatusFormDataSet processStatusFormDataSet = new ProcessStatusFormDataSet();
        private ContractTableAdapter contractTableAdapter = new ContractTableAdapter();
        private ContractFileTableAdapter contractFileTableAdapter = new ContractFileTableAdapter();
        private ContractEventTableAdapter contractEventTableAdapter = new ContractEventTableAdapter();
        private SettingsValue sv = new SettingsValue();
        private ProcessStatusFormDataSet.ContractRow contractRow = null;

        private int mContractId = 0;
        private int mContractFileId = 0;
        private int mAvatarId = 0;

        public ProcessStatusForm(int AContractId, int AContractFileId, int AAvatarId)
        {
            InitializeComponent();
            SetConnection();
            mContractId = AContractId;
            mContractFileId = AContractFileId;
            mAvatarId = AAvatarId;
        }

        /// <summary>The chosen new status, -1 while none is chosen.</summary>
        public int ProcessStatusId
        {
            get { return ProcessStatusCombo.SelectedValue is int ? (int)ProcessStatusCombo.SelectedValue : -1; }
        }

        protected override void SafeLoad()
        {
            contractTableAdapter.Fill(processStatusFormDataSet.Contract, mContractId);
            if (processStatusFormDataSet.Contract.Rows.Count == 0)
                throw new InvalidValueException("Hibás szerződés azonosító!");
            contractRow = processStatusFormDataSet.Contract[0];
            contractFileTableAdapter.Fill(processStatusFormDataSet.ContractFile, mContractFileId);
            if (processStatusFormDataSet.ContractFile.Rows.Count == 0)
                throw new InvalidValueException("Hibás állomány azonosító!");
            sv.Load();

            ContractTextLabel.Text = contractRow.VoucherNum + " - " + contractRow.Name;
            CurrentStatusTextLabel.Text = ProcessStatusTypes.Name(contractRow.ProcessStatus);
            // Every status but the current one may be chosen.
            System.Collections.Generic.List<IdNameItem> names = ProcessStatusTypes.Names;
            names.RemoveAll(delegate (IdNameItem item) { return item.Id == contractRow.ProcessStatus; });
            ProcessStatusCombo.DataSource = names;
            ProcessStatusCombo.ValueMember = ProcessStatusTypes.ValueMember;
            ProcessStatusCombo.DisplayMember = ProcessStatusTypes.DisplayMember;
            ProcessStatusCombo.SelectedIndex = -1;
            ProcessStatusCombo.SelectedIndexChanged += delegate { TargetFileTextLabel.Text = FileName(TargetFileId(ProcessStatusId)); };
            TargetFileTextLabel.Text = FileName(mContractFileId);

            ProcessStatusCombo.Enabled = NoteTextBox.Enabled = EventDatePicker.Enabled = SignedAttachBtn.Enabled = !ReadOnly;
        }

        /// <summary>The file the contract belongs to in the given status: the linked live file when it goes live, the
        /// linked archive file when it closes, else the file it is in.</summary>
        private int TargetFileId(int status)
        {
            ProcessStatusFormDataSet.ContractFileRow file = processStatusFormDataSet.ContractFile.FindById(mContractFileId);
            if (status == ProcessStatusTypes.Operation && !file.IsFinalizedFileIdNull())
                return file.FinalizedFileId;
            if (status > ProcessStatusTypes.Operation && !file.IsArchiveFileIdNull())
                return file.ArchiveFileId;
            return mContractFileId;
        }

        private string FileName(int fileId)
        {
            if (processStatusFormDataSet.ContractFile.FindById(fileId) == null)
            {
                contractFileTableAdapter.ClearBeforeFill = false;
                contractFileTableAdapter.Fill(processStatusFormDataSet.ContractFile, fileId);
                contractFileTableAdapter.ClearBeforeFill = true;
            }
            ProcessStatusFormDataSet.ContractFileRow file = processStatusFormDataSet.ContractFile.FindById(fileId);
            return file == null ? string.Empty : file.Name;
        }

        private void SignedAttachBtn_Click(object sender, EventArgs e)
        {
            AttachSignedContract();
        }

        /// <summary>Opens the signed-contract attachment in edit mode; true when a file was attached.</summary>
        private bool AttachSignedContract()
        {
            using (SignedContractAttach dlg = new SignedContractAttach())
            {
                dlg.ContractId = mContractId;
                dlg.SrcAvatarId = mAvatarId;
                return dlg.SafeShowDialog(this) == DialogResult.OK && dlg.IsAttacheFile;
            }
        }

        protected override bool HasChanges()
        {
            return true;
        }

        protected override void OnPreValidate()
        {
            if (ProcessStatusId < 0)
                throw new InvalidValueException("Az új állapot megadása kötelező!");
            if (ProcessStatusId == ProcessStatusTypes.Operation)
            {
                if (contractTableAdapter.NotLicencedCount(mContractId) > 0)
                    throw new InvalidValueException("A szerződés engedélyezése még nem teljes!");
                if (sv.IsMustDefaultAttachement && contractTableAdapter.DefaultAttachmentCount(mAvatarId) == 0 && !AttachSignedContract())
                    throw new InvalidValueException("Hatályos szerződéshez aláírt szerződés csatolása kötelező!");
            }
        }

        protected override void AcceptChanges()
        {
            int oldStatus = contractRow.ProcessStatus;
            int oldFileId = contractRow.ContractFileId;
            int newStatus = ProcessStatusId;
            int targetFileId = TargetFileId(newStatus);
            string change = ProcessStatusTypes.Name(oldStatus) + " -> " + ProcessStatusTypes.Name(newStatus);
            string note = NoteTextBox.Text.Trim();

            SqlConnection connection = Connection;
            connection.Open();
            SqlTransaction transaction = connection.BeginTransaction();
            try
            {
                contractTableAdapter.Connection = contractEventTableAdapter.Connection = connection;
                contractTableAdapter.Transaction = contractEventTableAdapter.Transaction = transaction;

                contractRow.ProcessStatus = newStatus;
                contractRow.ContractFileId = targetFileId;
                contractTableAdapter.Update(processStatusFormDataSet.Contract);

                ProcessStatusFormDataSet.ContractEventRow eventRow = processStatusFormDataSet.ContractEvent.NewContractEventRow();
                eventRow.ContractId = mContractId;
                eventRow.EventDate = EventDatePicker.Value.Date;
                eventRow.ProcessStatusId = newStatus;
                eventRow.Description = "Állapot változás: " + change + (note.Length > 0 ? ": " + note : string.Empty);
                eventRow.IsGenerated = true;
                processStatusFormDataSet.ContractEvent.AddContractEventRow(eventRow);
                contractEventTableAdapter.Update(processStatusFormDataSet.ContractEvent);

                string message = "Végrehajtott funkció: állapot változtatás: " + change;
                if (targetFileId != mContractFileId)
                    message += Environment.NewLine + "Állomány: " + FileName(mContractFileId) + " -> " + FileName(targetFileId);
                if (note.Length > 0)
                    message += Environment.NewLine + note;
                new ContractLog().AddNewLog(mContractId, ContoUser.Id, message, connection, transaction);

                transaction.Commit();
                processStatusFormDataSet.AcceptChanges();
            }
            catch (Exception)
            {
                transaction.Rollback();
                // The adapters accept each row they write, so the rolled-back values are put back by hand.
                contractRow.ProcessStatus = oldStatus;
                contractRow.ContractFileId = oldFileId;
                processStatusFormDataSet.ContractEvent.Clear();
                processStatusFormDataSet.AcceptChanges();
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
            HeaderGroupBox = new GroupBox();
            ContractTextLabel = new Label();
            CurrentStatusTextLabel = new Label();
            ProcessStatusCombo = new ComboBox();
            EventDatePicker = new DateTimePicker();
            NoteTextBox = new TextBox();
            TargetFileTextLabel = new Label();
            SignedAttachBtn = new Button();

            SuspendLayout();
            HeaderGroupBox.Dock = DockStyle.Fill;
            HeaderGroupBox.Text = "Szerződés";
            DialogLayout.AddRow(HeaderGroupBox, "Szerződés:", ContractTextLabel, 0);
            DialogLayout.AddRow(HeaderGroupBox, "Jelenlegi állapot:", CurrentStatusTextLabel, 1);
            ProcessStatusCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            DialogLayout.AddRow(HeaderGroupBox, "Új állapot:", ProcessStatusCombo, 2);
            EventDatePicker.Format = DateTimePickerFormat.Short;
            DialogLayout.AddRow(HeaderGroupBox, "Dátum:", EventDatePicker, 3);
            DialogLayout.AddRow(HeaderGroupBox, "Állomány:", TargetFileTextLabel, 4);
            NoteTextBox.Multiline = true;
            NoteTextBox.Height = 60;
            DialogLayout.AddRow(HeaderGroupBox, "Megjegyzés:", NoteTextBox, 5);
            SignedAttachBtn.Text = "Aláírt szerződés csatolása";
            SignedAttachBtn.AutoSize = true;
            SignedAttachBtn.Location = new Point(DialogLayout.ControlLeft, DialogLayout.RowTop(5) + 66);
            SignedAttachBtn.Click += new EventHandler(SignedAttachBtn_Click);
            HeaderGroupBox.Controls.Add(SignedAttachBtn);

            DataPanel.Controls.Add(HeaderGroupBox);
            DataPanel.Padding = new Padding(6, 3, 6, 6);
            ClientSize = new Size(520, 330);
            Name = "ProcessStatusForm";
            Text = "Állapot változtatás";
            ResumeLayout(false);
        }
    }
}
