/*
 * A window that shows contract log entries as plain text, filtered by contract, user and date
 * range. On load, a positive contract id fills the Contract table, which feeds the header labels
 * and the contract field through contractBindingSource, and the users are loaded into the combo.
 * Each refresh sends the current contract id, the chosen user id and the dates, widened to whole
 * days, to the log adapter, then rebuilds the text box and the row count. Between refreshes the
 * lookup can replace the contract id, and the save button writes the current text to a chosen
 * file. All three adapters clear their table before filling, so each fill replaces the earlier
 * rows.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Conto.ContractRegistry.ShowContractLogDataSetTableAdapters;
using Gardatra.Conto.Data;
using Gardatra.Custom;
using Gardatra.Util;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The panels it fills in InitializeComponent come from BrowserBase.
    /// </summary>
    public class ShowContractLog : BrowserBase
    {
        private CComboBox UserFileCombo;
        private System.Windows.Forms.Label ResposibleUserLabel;
        private ShowContractLogDataSet showContractLogDataSet;
        /// <summary>
        /// Feeds the user combo from the ContoUser table, with Id as the value and FullName as the
        /// shown text.
        /// </summary>
        private System.Windows.Forms.BindingSource contoUserBindingSource;
        private ContoUserTableAdapter contoUserTableAdapter;
        private System.Windows.Forms.BindingSource contractLogBindingSource;
        private ContractLogTableAdapter contractLogTableAdapter;
        private System.Windows.Forms.TextBox LogTextBox;
        private ToolStrip LogToolStrip;
        private ToolStripButton LogRefreshBtn;
        private System.Windows.Forms.Label FromDateLabel;
        private DateEdit ToDate;
        private System.Windows.Forms.Label ToDateLabel;
        private DateEdit FromDate;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton SaveLogBtn;
        /// <summary>
        /// This is the contract filter that each refresh passes on, with 0 meaning no fixed
        /// contract; the constructor sets it and the lookup replaces it.
        /// </summary>
        private int mContractId = 0;
        /// <summary>
        /// Binds the Contract table to the header labels and to ContractNameEdit, so every Contract
        /// fill updates what they show.
        /// </summary>
        private System.Windows.Forms.BindingSource contractBindingSource;
        private ContractTableAdapter contractTableAdapter;
        private GroupBox HeaderGroupBox;
        private System.Windows.Forms.Label SubjectTextLabel;
        private System.Windows.Forms.Label NameTextLabel;
        private System.Windows.Forms.Label PartnerTextLabel;
        private System.Windows.Forms.Label VoucherNumTextLabel;
        private System.Windows.Forms.Label PartnerLabel;
        private System.Windows.Forms.Label SubjectLabel;
        private System.Windows.Forms.Label NameLabel;
        private System.Windows.Forms.Label VoucherNumLabel;
        private System.Windows.Forms.Label ContractLabel;
        private TextEdit ContractNameEdit;

        /// <summary>
        /// A contract id of 0 opens the log of all contracts.
        /// </summary>
        public ShowContractLog(int AContractId) : base()
        {
            InitializeComponent();
            SetConnection();

            // Load reads this value later, when the form is first shown, so it is in place before
            // it is used.
            mContractId = AContractId;
        }

        private void ShowContractLog_Load(object sender, EventArgs e)
        {
            // An id of 0 or less opens the window without a fixed contract, leaving the contract
            // lookup enabled.
            if (mContractId > 0)
            {
                // The header labels take their text from the row this fill loads.
                this.contractTableAdapter.Fill(this.showContractLogDataSet.Contract, mContractId);

                // No row for a positive id means the id did not match any contract, so the window
                // warns and closes.
                if (this.showContractLogDataSet.Contract.Rows.Count == 0)
                {
                    CMessageBox.Warning(this, "Hibás szerződés azonosító!");
                    this.Close();
                }

                // A fixed contract cannot be swapped through the lookup.
                this.ContractNameEdit.Enabled = false;
            }

            this.contoUserTableAdapter.Fill(this.showContractLogDataSet.ContoUser);
            // With more than one user the combo is cleared so that no user filter applies by
            // default; with exactly one user the first row stays selected.
            if (this.showContractLogDataSet.ContoUser.Rows.Count > 1) this.UserFileCombo.SelectedIndex = -1;
        }

        private void ShowContractLog_Shown(object sender, EventArgs e)
        {
            // Focus is set here rather than in Load because a control can only take focus once the
            // form is visible.
            FromDate.Focus();
        }

        private void LogRefreshBtn_Click(object sender, EventArgs e)
        {
            int UserId = 0;
            // With no user chosen, 0 is passed to the fill call as the user filter.
            if (this.UserFileCombo.SelectedValue != null) UserId = (int)this.UserFileCombo.SelectedValue;
            // An empty date edit leaves its end as null, so that side of the range stays open.
            DateTime? FDate = null;
            if (!FromDate.DataField.IsNull) FDate = DateUtils.StartOfDay(this.FromDate.Value);
            DateTime? TDate = null;
            // The end date is widened to the end of its day so that entries logged later on that
            // day still fall inside the range; the start date is likewise moved to the start of
            // its day.
            if (!ToDate.DataField.IsNull) TDate = DateUtils.EndOfDay(this.ToDate.Value);
            // Because the adapter clears the table before filling, the table holds only this
            // query's rows.
            this.contractLogTableAdapter.Fill(showContractLogDataSet.ContractLog, mContractId, UserId, FDate, TDate);
            // Clearing first keeps a second refresh from adding its entries after the previous
            // output.
            this.LogTextBox.Text = string.Empty;
            // For example, three matching rows show "3", while no rows leave the box empty and
            // show "0".
            this.LogNrLabel.Text = showContractLogDataSet.ContractLog.Rows.Count.ToString();
            foreach (ShowContractLogDataSet.ContractLogRow logRow in showContractLogDataSet.ContractLog.Rows)
            {
                string Contract = string.Empty;
                // A contract id of 0 means no single contract is fixed, so each entry has to name
                // its own contract.
                if (mContractId == 0)
                {
                    Contract = "Szerződés: " + logRow.ContractVoucher + Environment.NewLine;
                }

                string sline = "------------------------------------------------------------------------------------------" + Environment.NewLine;
                // Entries are joined with a separator line above each; the output order is the row
                // order from the adapter. Each entry shows the log time, the user's full name, the
                // contract voucher only when no contract is fixed, then the text and two blank
                // lines.
                this.LogTextBox.Text = this.LogTextBox.Text + sline + "Naplózva: " + logRow.LogDate.ToString() + Environment.NewLine + "Felhasználó: " +
                logRow.FullName + Environment.NewLine + Contract + logRow.LogText + Environment.NewLine + Environment.NewLine + Environment.NewLine;
            }
        }

        private void SaveLogBtn_Click(object sender, EventArgs e)
        {
            SaveFileDialog saveFileDialog1 = new SaveFileDialog
            {
                FileName = "Szerződés_napló.txt",
                Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            };

            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                // The using block closes the file even when the write throws, and this constructor
                // overwrites an existing file.
                using (System.IO.StreamWriter sw = new System.IO.StreamWriter(saveFileDialog1.FileName))
                {
                    // The file gets exactly the text shown in the box, so an unrefreshed box is
                    // saved as it is.
                    sw.WriteLine(LogTextBox.Text);
                }
            }
        }

        private void ContractNameEdit_EditLookup(object sender, EventArgs e)
        {
            ContractDataMining contractDataMining = new ContractDataMining();
            // Cancelling the dialog leaves the contract id and the header unchanged.
            if (contractDataMining.SafeShowDialog() == DialogResult.OK)
            {
                // Picking a contract here replaces the id used by later refreshes; the log text is
                // not reloaded until refresh is pressed.
                mContractId = contractDataMining.ContractId;
                ContractNameEdit.Text = contractDataMining.ContractName;
                // Refilling the table moves the header labels to the chosen contract, and the
                // binding also rewrites ContractNameEdit's value with its Name.
                this.contractTableAdapter.Fill(this.showContractLogDataSet.Contract, mContractId);
            }
        }

        /// <summary>
        /// Disposing components also releases the binding sources that were created with that
        /// container.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components = null;
        private ToolStripLabel LogNrToolStripLabel;
        /// <summary>
        /// Each refresh writes the row count here, and it starts at 0.
        /// </summary>
        private ToolStripLabel LogNrLabel;
        private ToolStripSeparator toolStripSeparator2;

        /// <summary>
        /// BeginInit and EndInit, together with SuspendLayout and ResumeLayout, bracket the setup
        /// so that bindings and layout apply once everything is configured. The combo's ValueMember
        /// of Id supplies the value that refresh casts to int.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.UserFileCombo = new Gardatra.Custom.CComboBox();
            this.contoUserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.showContractLogDataSet = new Gardatra.Conto.ContractRegistry.ShowContractLogDataSet();
            this.ResposibleUserLabel = new System.Windows.Forms.Label();
            this.contoUserTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractLogDataSetTableAdapters.ContoUserTableAdapter();
            this.contractLogBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractLogTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractLogDataSetTableAdapters.ContractLogTableAdapter();
            this.LogTextBox = new System.Windows.Forms.TextBox();
            this.LogToolStrip = new System.Windows.Forms.ToolStrip();
            this.LogRefreshBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.SaveLogBtn = new System.Windows.Forms.ToolStripButton();
            this.FromDateLabel = new System.Windows.Forms.Label();
            this.ToDate = new Gardatra.Custom.DateEdit();
            this.ToDateLabel = new System.Windows.Forms.Label();
            this.FromDate = new Gardatra.Custom.DateEdit();
            this.contractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractLogDataSetTableAdapters.ContractTableAdapter();
            this.HeaderGroupBox = new System.Windows.Forms.GroupBox();
            this.SubjectTextLabel = new System.Windows.Forms.Label();
            this.NameTextLabel = new System.Windows.Forms.Label();
            this.PartnerTextLabel = new System.Windows.Forms.Label();
            this.VoucherNumTextLabel = new System.Windows.Forms.Label();
            this.PartnerLabel = new System.Windows.Forms.Label();
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.NameLabel = new System.Windows.Forms.Label();
            this.VoucherNumLabel = new System.Windows.Forms.Label();
            this.ContractLabel = new System.Windows.Forms.Label();
            this.ContractNameEdit = new Gardatra.Custom.TextEdit();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.LogNrToolStripLabel = new System.Windows.Forms.ToolStripLabel();
            this.LogNrLabel = new System.Windows.Forms.ToolStripLabel();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.FilterPanel.SuspendLayout();
            this.SelectPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.showContractLogDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLogBindingSource)).BeginInit();
            this.LogToolStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).BeginInit();
            this.HeaderGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 551);
            this.FunctionPanel.Size = new System.Drawing.Size(801, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.LogTextBox);
            this.DataPanel.Location = new System.Drawing.Point(0, 72);
            this.DataPanel.Size = new System.Drawing.Size(801, 415);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(614, 1);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Controls.Add(this.ContractNameEdit);
            this.FilterPanel.Controls.Add(this.ContractLabel);
            this.FilterPanel.Controls.Add(this.FromDateLabel);
            this.FilterPanel.Controls.Add(this.ToDate);
            this.FilterPanel.Controls.Add(this.ToDateLabel);
            this.FilterPanel.Controls.Add(this.FromDate);
            this.FilterPanel.Controls.Add(this.UserFileCombo);
            this.FilterPanel.Controls.Add(this.ResposibleUserLabel);
            this.FilterPanel.Controls.Add(this.LogToolStrip);
            this.FilterPanel.Location = new System.Drawing.Point(0, 487);
            this.FilterPanel.Size = new System.Drawing.Size(801, 64);
            this.FilterPanel.Controls.SetChildIndex(this.LogToolStrip, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ResposibleUserLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.UserFileCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FromDate, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ToDateLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ToDate, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FromDateLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractNameEdit, 0);
            // 
            // SelectPanel
            // 
            this.SelectPanel.Controls.Add(this.HeaderGroupBox);
            this.SelectPanel.Padding = new System.Windows.Forms.Padding(6, 3, 6, 6);
            this.SelectPanel.Size = new System.Drawing.Size(801, 72);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(801, 590);
            // 
            // UserFileCombo
            // 
            this.UserFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.UserFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.UserFileCombo.DataSource = this.contoUserBindingSource;
            this.UserFileCombo.DisplayMember = "FullName";
            this.UserFileCombo.FormattingEnabled = true;
            this.UserFileCombo.Location = new System.Drawing.Point(418, 35);
            this.UserFileCombo.Name = "UserFileCombo";
            this.UserFileCombo.Size = new System.Drawing.Size(155, 21);
            this.UserFileCombo.TabIndex = 57;
            this.UserFileCombo.ValueMember = "Id";
            // 
            // contoUserBindingSource
            // 
            this.contoUserBindingSource.DataMember = "ContoUser";
            this.contoUserBindingSource.DataSource = this.showContractLogDataSet;
            // 
            // showContractLogDataSet
            // 
            this.showContractLogDataSet.DataSetName = "ShowContractLogDataSet";
            this.showContractLogDataSet.EnforceConstraints = false;
            this.showContractLogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // ResposibleUserLabel
            // 
            this.ResposibleUserLabel.AutoSize = true;
            this.ResposibleUserLabel.Location = new System.Drawing.Point(345, 38);
            this.ResposibleUserLabel.Name = "ResposibleUserLabel";
            this.ResposibleUserLabel.Size = new System.Drawing.Size(67, 13);
            this.ResposibleUserLabel.TabIndex = 56;
            this.ResposibleUserLabel.Text = "Felhasználó:";
            // 
            // contoUserTableAdapter
            // 
            this.contoUserTableAdapter.ClearBeforeFill = true;
            // 
            // contractLogBindingSource
            // 
            this.contractLogBindingSource.DataMember = "ContractLog";
            this.contractLogBindingSource.DataSource = this.showContractLogDataSet;
            // 
            // contractLogTableAdapter
            // 
            this.contractLogTableAdapter.ClearBeforeFill = true;
            // 
            // LogTextBox
            // 
            this.LogTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LogTextBox.Location = new System.Drawing.Point(0, 0);
            this.LogTextBox.Multiline = true;
            this.LogTextBox.Name = "LogTextBox";
            this.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.LogTextBox.Size = new System.Drawing.Size(801, 415);
            this.LogTextBox.TabIndex = 0;
            // 
            // LogToolStrip
            // 
            this.LogToolStrip.BackColor = System.Drawing.Color.Transparent;
            this.LogToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.LogToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.LogRefreshBtn,
            this.toolStripSeparator1,
            this.SaveLogBtn,
            this.toolStripSeparator2,
            this.LogNrLabel,
            this.LogNrToolStripLabel});
            this.LogToolStrip.Location = new System.Drawing.Point(0, 1);
            this.LogToolStrip.Name = "LogToolStrip";
            this.LogToolStrip.Size = new System.Drawing.Size(801, 25);
            this.LogToolStrip.TabIndex = 58;
            this.LogToolStrip.Text = "toolStrip1";
            // 
            // LogRefreshBtn
            // 
            this.LogRefreshBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.refresh5;
            this.LogRefreshBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.LogRefreshBtn.Name = "LogRefreshBtn";
            this.LogRefreshBtn.Size = new System.Drawing.Size(66, 22);
            this.LogRefreshBtn.Text = "Frissítés";
            this.LogRefreshBtn.Click += new System.EventHandler(this.LogRefreshBtn_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // SaveLogBtn
            // 
            this.SaveLogBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.save;
            this.SaveLogBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.SaveLogBtn.Name = "SaveLogBtn";
            this.SaveLogBtn.Size = new System.Drawing.Size(92, 22);
            this.SaveLogBtn.Text = "Mentés fájlba";
            this.SaveLogBtn.Click += new System.EventHandler(this.SaveLogBtn_Click);
            // 
            // FromDateLabel
            // 
            this.FromDateLabel.AutoSize = true;
            this.FromDateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FromDateLabel.Location = new System.Drawing.Point(579, 37);
            this.FromDateLabel.Name = "FromDateLabel";
            this.FromDateLabel.Size = new System.Drawing.Size(48, 13);
            this.FromDateLabel.TabIndex = 74;
            this.FromDateLabel.Text = "Időszak:";
            // 
            // ToDate
            // 
            this.ToDate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.ToDate.Location = new System.Drawing.Point(720, 34);
            this.ToDate.Name = "ToDate";
            this.ToDate.Size = new System.Drawing.Size(75, 21);
            this.ToDate.TabIndex = 73;
            // 
            // ToDateLabel
            // 
            this.ToDateLabel.AutoSize = true;
            this.ToDateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ToDateLabel.Location = new System.Drawing.Point(708, 38);
            this.ToDateLabel.Name = "ToDateLabel";
            this.ToDateLabel.Size = new System.Drawing.Size(11, 13);
            this.ToDateLabel.TabIndex = 75;
            this.ToDateLabel.Text = "-";
            // 
            // FromDate
            // 
            this.FromDate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FromDate.Location = new System.Drawing.Point(630, 34);
            this.FromDate.Name = "FromDate";
            this.FromDate.Size = new System.Drawing.Size(75, 21);
            this.FromDate.TabIndex = 72;
            // 
            // contractBindingSource
            // 
            this.contractBindingSource.DataMember = "Contract";
            this.contractBindingSource.DataSource = this.showContractLogDataSet;
            // 
            // contractTableAdapter
            // 
            this.contractTableAdapter.ClearBeforeFill = true;
            // 
            // HeaderGroupBox
            // 
            this.HeaderGroupBox.Controls.Add(this.SubjectTextLabel);
            this.HeaderGroupBox.Controls.Add(this.NameTextLabel);
            this.HeaderGroupBox.Controls.Add(this.PartnerTextLabel);
            this.HeaderGroupBox.Controls.Add(this.VoucherNumTextLabel);
            this.HeaderGroupBox.Controls.Add(this.PartnerLabel);
            this.HeaderGroupBox.Controls.Add(this.SubjectLabel);
            this.HeaderGroupBox.Controls.Add(this.NameLabel);
            this.HeaderGroupBox.Controls.Add(this.VoucherNumLabel);
            this.HeaderGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.HeaderGroupBox.Location = new System.Drawing.Point(6, 3);
            this.HeaderGroupBox.Name = "HeaderGroupBox";
            this.HeaderGroupBox.Size = new System.Drawing.Size(789, 61);
            this.HeaderGroupBox.TabIndex = 1;
            this.HeaderGroupBox.TabStop = false;
            this.HeaderGroupBox.Text = "Szerződés adatok";
            // 
            // SubjectTextLabel
            // 
            this.SubjectTextLabel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.SubjectTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Subject", true));
            this.SubjectTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.SubjectTextLabel.Location = new System.Drawing.Point(463, 39);
            this.SubjectTextLabel.Name = "SubjectTextLabel";
            this.SubjectTextLabel.Size = new System.Drawing.Size(320, 19);
            this.SubjectTextLabel.TabIndex = 7;
            this.SubjectTextLabel.Text = "label1";
            // 
            // NameTextLabel
            // 
            this.NameTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Name", true));
            this.NameTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.NameTextLabel.Location = new System.Drawing.Point(96, 39);
            this.NameTextLabel.Name = "NameTextLabel";
            this.NameTextLabel.Size = new System.Drawing.Size(306, 19);
            this.NameTextLabel.TabIndex = 6;
            this.NameTextLabel.Text = "label1";
            // 
            // PartnerTextLabel
            // 
            this.PartnerTextLabel.AutoSize = true;
            this.PartnerTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "PartnerName", true));
            this.PartnerTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.PartnerTextLabel.Location = new System.Drawing.Point(463, 17);
            this.PartnerTextLabel.Name = "PartnerTextLabel";
            this.PartnerTextLabel.Size = new System.Drawing.Size(43, 14);
            this.PartnerTextLabel.TabIndex = 5;
            this.PartnerTextLabel.Text = "label1";
            // 
            // VoucherNumTextLabel
            // 
            this.VoucherNumTextLabel.AutoSize = true;
            this.VoucherNumTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "VoucherNum", true));
            this.VoucherNumTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.VoucherNumTextLabel.Location = new System.Drawing.Point(96, 18);
            this.VoucherNumTextLabel.Name = "VoucherNumTextLabel";
            this.VoucherNumTextLabel.Size = new System.Drawing.Size(43, 14);
            this.VoucherNumTextLabel.TabIndex = 4;
            this.VoucherNumTextLabel.Text = "label1";
            // 
            // PartnerLabel
            // 
            this.PartnerLabel.AutoSize = true;
            this.PartnerLabel.Location = new System.Drawing.Point(410, 18);
            this.PartnerLabel.Name = "PartnerLabel";
            this.PartnerLabel.Size = new System.Drawing.Size(47, 13);
            this.PartnerLabel.TabIndex = 3;
            this.PartnerLabel.Text = "Partner:";
            // 
            // SubjectLabel
            // 
            this.SubjectLabel.AutoSize = true;
            this.SubjectLabel.Location = new System.Drawing.Point(410, 40);
            this.SubjectLabel.Name = "SubjectLabel";
            this.SubjectLabel.Size = new System.Drawing.Size(39, 13);
            this.SubjectLabel.TabIndex = 2;
            this.SubjectLabel.Text = "Tárgy:";
            // 
            // NameLabel
            // 
            this.NameLabel.AutoSize = true;
            this.NameLabel.Location = new System.Drawing.Point(6, 40);
            this.NameLabel.Name = "NameLabel";
            this.NameLabel.Size = new System.Drawing.Size(71, 13);
            this.NameLabel.TabIndex = 1;
            this.NameLabel.Text = "Megnevezés:";
            // 
            // VoucherNumLabel
            // 
            this.VoucherNumLabel.AutoSize = true;
            this.VoucherNumLabel.Location = new System.Drawing.Point(6, 18);
            this.VoucherNumLabel.Name = "VoucherNumLabel";
            this.VoucherNumLabel.Size = new System.Drawing.Size(84, 13);
            this.VoucherNumLabel.TabIndex = 0;
            this.VoucherNumLabel.Text = "Szerződésszám:";
            // 
            // ContractLabel
            // 
            this.ContractLabel.AutoSize = true;
            this.ContractLabel.Location = new System.Drawing.Point(2, 36);
            this.ContractLabel.Name = "ContractLabel";
            this.ContractLabel.Size = new System.Drawing.Size(60, 13);
            this.ContractLabel.TabIndex = 76;
            this.ContractLabel.Text = "Szerződés:";
            // 
            // ContractNameEdit
            // 
            this.ContractNameEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.ContractNameEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "Name", true));
            this.ContractNameEdit.Location = new System.Drawing.Point(68, 34);
            this.ContractNameEdit.Name = "ContractNameEdit";
            this.ContractNameEdit.Size = new System.Drawing.Size(267, 21);
            this.ContractNameEdit.TabIndex = 77;
            this.ContractNameEdit.EditLookup += new System.EventHandler(this.ContractNameEdit_EditLookup);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // LogNrToolStripLabel
            // 
            this.LogNrToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.LogNrToolStripLabel.Name = "LogNrToolStripLabel";
            this.LogNrToolStripLabel.Size = new System.Drawing.Size(79, 22);
            this.LogNrToolStripLabel.Text = "Tételek száma:";
            // 
            // LogNrLabel
            // 
            this.LogNrLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.LogNrLabel.Name = "LogNrLabel";
            this.LogNrLabel.Size = new System.Drawing.Size(13, 22);
            this.LogNrLabel.Text = "0";
            // 
            // ShowContractLog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(801, 645);
            this.MinimumSize = new System.Drawing.Size(255, 189);
            this.Name = "ShowContractLog";
            this.ShowInfoLabel = false;
            this.Text = "Szerződés napló";
            this.Shown += new System.EventHandler(this.ShowContractLog_Shown);
            this.Load += new System.EventHandler(this.ShowContractLog_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.DataPanel.PerformLayout();
            this.ButtonsPanel.ResumeLayout(false);
            this.FilterPanel.ResumeLayout(false);
            this.FilterPanel.PerformLayout();
            this.SelectPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.showContractLogDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLogBindingSource)).EndInit();
            this.LogToolStrip.ResumeLayout(false);
            this.LogToolStrip.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).EndInit();
            this.HeaderGroupBox.ResumeLayout(false);
            this.HeaderGroupBox.PerformLayout();
            this.ResumeLayout(false);

        }

    }
}
