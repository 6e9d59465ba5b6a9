using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Util;

namespace Gardatra.Conto.ContractRegistry {
    public class ContractTodoDialog : DialogBase {
        private GroupBox groupBox1;
        private Gardatra.Custom.DateEdit EventDateEdit;
        private Label EventDateLabel;
        private TextBox textBox1;
        private Label NoteLabel;
        private Gardatra.Custom.DateEdit DateEdit;
        private Label DateLabel;
        private Gardatra.Custom.TextEdit NameTextBox;
        private Label NameLabel;
        private BindingSource contractTodoBindingSource;
        private ContractTodoDialogDataSet contractTodoDialogDataSet;
        private ContractTodoDialogDataSetTableAdapters.ContractTodoTableAdapter contractTodoTableAdapter;
        private CheckBox FinelizedCheckBox;
        private CheckBox IsPackagingCheckBox;
        private Gardatra.Custom.CComboBox UserFileCombo;
        private Label ResposibleUserLabel;
        private BindingSource contoUserBindingSource;
        private ContractTodoDialogDataSetTableAdapters.ContoUserTableAdapter contoUserTableAdapter;
        /// <summary>
        /// Set by SafeLoad to the single ContractTodo row, new or loaded; AcceptChanges writes its
        /// TypeId when the close option is ticked.
        /// </summary>
        private ContractTodoDialogDataSet.ContractTodoRow row = null;
        private int mContractId = 0;
        /// <summary>
        /// Holds the constructor's id until a save, then the id read back from the saved row.
        /// </summary>
        private int mTodoId = 0;
        /// <summary>
        /// SafeLoad disables the checkbox for existing to-dos, so for them this stays at the
        /// unchecked state the designer leaves it in.
        /// </summary>
        public bool IsPackaging {
            get {
                return this.IsPackagingCheckBox.Checked;
            }
        }
        /// <summary>
        /// Before a successful save of a new to-do this returns the id passed in, which is below 1;
        /// afterwards it returns the stored row's Id.
        /// </summary>
        public int TodoId {
            get {
                return mTodoId;
            }
        }
        /// <summary>
        /// An ATodoId below 1 makes SafeLoad create a new to-do for AContractId; any other value
        /// loads that to-do.
        /// </summary>
        public ContractTodoDialog(int AContractId , int ATodoId) {
            InitializeComponent();
            base.SetConnection();
            mContractId = AContractId;
            mTodoId = ATodoId;
        }
        private void ContractTodoDialog_Load(object sender, EventArgs e) {
        }
        protected override void SafeLoad() {
            contoUserTableAdapter.Fill(contractTodoDialogDataSet.ContoUser);
            // An id below 1 means a new to-do is being recorded.
            if (mTodoId < 1) {
                base.IsNewRec = true;
                row = contractTodoDialogDataSet.ContractTodo.NewContractTodoRow();
                row.ContractId = mContractId;
                row.Name = string.Empty;
                row.EventDate = DateTime.Today;
                row.TypeId = ContractTodoRowStateColumn.Open;
                contractTodoDialogDataSet.ContractTodo.AddContractTodoRow(row);
                // The current login is the default responsible user. This runs after the user list is
                // filled, so the value exists among the combo's items, and after the new row is bound,
                // which would empty the combo again.
                UserFileCombo.SelectedValue = Gardatra.Conto.Login.ContoUser.Id;
            } else {
                // ClearBeforeFill is set in InitializeComponent, so after this call the table
                // holds only the rows this query returns.
                contractTodoTableAdapter.Fill(contractTodoDialogDataSet.ContractTodo, mTodoId);
                // The loaded row is the one "Lezárással" closes in AcceptChanges.
                row = (ContractTodoDialogDataSet.ContractTodoRow)contractTodoDialogDataSet.ContractTodo.Rows[0];
                // The packaging option can only be chosen when the item is created.
                IsPackagingCheckBox.Enabled = false;
            }
            // For a new record the creation time is written through the bound, disabled
            // EventDateEdit, replacing the midnight value of DateTime.Today set above with the
            // current time.
            if (base.IsNewRec) EventDateEdit.Value = DateTime.Now;
        }
        protected override void AcceptChanges() {
            System.Data.SqlClient.SqlConnection connection = base.Connection;
            // The connection opened here is closed in finally whether the save succeeds or throws.
            connection.Open();
            System.Data.SqlClient.SqlTransaction transaction = connection.BeginTransaction();
            try {
                // The adapter has to use the same connection and transaction as the history entry,
                // so a failure in either rolls back both.
                contractTodoTableAdapter.Connection = connection;
                contractTodoTableAdapter.Transaction = transaction;
                // The change log must be built before Update, because a successful
                // DataAdapter.Update accepts the row's changes and the original and current values
                // would then match.
                string changeLogText = Gardatra.Conto.Data.ChangeLog.MakeRecordChangeLog(contractTodoDialogDataSet.ContractTodo);
                // Closing sets TypeId to 2. New rows start at 0.
                if (FinelizedCheckBox.Checked) row.TypeId = ContractTodoRowStateColumn.Finished;
                // Update runs on a copy and accepts its rows, so the rows here keep their states
                // until Commit.
                DataTable work = contractTodoDialogDataSet.ContractTodo.Copy();
                contractTodoTableAdapter.Update(work);
                // Rows[0] is read after Update so a newly inserted row gives back its database id.
                // The table is expected to hold exactly the one row this dialog loaded or created.
                mTodoId = (int)work.Rows[0]["Id"];
                // Example: editing an existing to-do with the close box ticked gives "Teendő
                // módosítása (lezárással)", then ": ", the row's Name, a newline and the shortened
                // change log.
                string message = "Teendő létrehozása";
                if (!base.IsNewRec) message = "Teendő módosítása";
                if (FinelizedCheckBox.Checked) {
                    message += " (lezárással)";
                }
                // This drops the last four characters of the change log text. A log shorter than
                // four characters makes Substring throw, and the whole save rolls back.
                message += ": " + (string)contractTodoDialogDataSet.ContractTodo.Rows[0][contractTodoDialogDataSet.ContractTodo.NameColumn] + System.Environment.NewLine + changeLogText.Substring(0, changeLogText.Length - 4);
                ContractLog log = new ContractLog();
                log.AddNewLog(mContractId, Gardatra.Conto.Login.ContoUser.Id, message, base.Connection, transaction);
                transaction.Commit();
                // Changes in the DataSet are accepted only after Commit, so a failed save leaves
                // the edits pending and the user can retry.
                contractTodoDialogDataSet.AcceptChanges();
            } catch (Exception err) {
                // Rollback undoes both writes, and the DataSet keeps its pending edits because its
                // AcceptChanges was not reached; the exception then goes on to the caller.
                transaction.Rollback();
                throw err;
            } finally {
                connection.Close();
            }
        }
        /// <summary>
        /// For a new to-do this also removes the row SafeLoad added, since rejecting a row in the
        /// Added state deletes it from the table.
        /// </summary>
        protected override void RejectChanges() {
            contractTodoDialogDataSet.RejectChanges();
        }
        protected override bool HasChanges() {
            // Pending control edits are pushed into the row first, otherwise HasChanges would miss
            // them.
            Gardatra.Util.Developer.EndEditBinding(contractTodoBindingSource);
            // A new to-do always reports changes here, because its row stays in the Added state
            // until a save.
            return contractTodoDialogDataSet.HasChanges();
        }
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Besides layout, this binds Name, EventDate, DeadLine, Note and ResponsibleUser of the
        /// current ContractTodo row to the controls. The combo lists ContoUser rows by FullName and
        /// stores their Id.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.UserFileCombo = new Gardatra.Custom.CComboBox();
            this.contractTodoBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractTodoDialogDataSet = new Gardatra.Conto.ContractRegistry.ContractTodoDialogDataSet();
            this.contoUserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.ResposibleUserLabel = new System.Windows.Forms.Label();
            this.EventDateEdit = new Gardatra.Custom.DateEdit();
            this.EventDateLabel = new System.Windows.Forms.Label();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.NoteLabel = new System.Windows.Forms.Label();
            this.DateEdit = new Gardatra.Custom.DateEdit();
            this.DateLabel = new System.Windows.Forms.Label();
            this.NameTextBox = new Gardatra.Custom.TextEdit();
            this.NameLabel = new System.Windows.Forms.Label();
            this.FinelizedCheckBox = new System.Windows.Forms.CheckBox();
            this.IsPackagingCheckBox = new System.Windows.Forms.CheckBox();
            this.contractTodoTableAdapter = new Gardatra.Conto.ContractRegistry.ContractTodoDialogDataSetTableAdapters.ContractTodoTableAdapter();
            this.contoUserTableAdapter = new Gardatra.Conto.ContractRegistry.ContractTodoDialogDataSetTableAdapters.ContoUserTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoDialogDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Controls.Add(this.FinelizedCheckBox);
            this.FunctionPanel.Controls.Add(this.IsPackagingCheckBox);
            this.FunctionPanel.Location = new System.Drawing.Point(0, 241);
            this.FunctionPanel.Size = new System.Drawing.Size(517, 39);
            this.FunctionPanel.Controls.SetChildIndex(this.FunctionSeparatorPanel, 0);
            this.FunctionPanel.Controls.SetChildIndex(this.ButtonsPanel, 0);
            this.FunctionPanel.Controls.SetChildIndex(this.IsPackagingCheckBox, 0);
            this.FunctionPanel.Controls.SetChildIndex(this.FinelizedCheckBox, 0);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.groupBox1);
            this.DataPanel.Padding = new System.Windows.Forms.Padding(6, 3, 6, 6);
            this.DataPanel.Size = new System.Drawing.Size(517, 241);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(330, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(517, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(517, 280);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.UserFileCombo);
            this.groupBox1.Controls.Add(this.ResposibleUserLabel);
            this.groupBox1.Controls.Add(this.EventDateEdit);
            this.groupBox1.Controls.Add(this.EventDateLabel);
            this.groupBox1.Controls.Add(this.textBox1);
            this.groupBox1.Controls.Add(this.NoteLabel);
            this.groupBox1.Controls.Add(this.DateEdit);
            this.groupBox1.Controls.Add(this.DateLabel);
            this.groupBox1.Controls.Add(this.NameTextBox);
            this.groupBox1.Controls.Add(this.NameLabel);
            this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupBox1.Location = new System.Drawing.Point(6, 3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(505, 232);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            // 
            // UserFileCombo
            // 
            this.UserFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.UserFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.UserFileCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractTodoBindingSource, "ResponsibleUser", true));
            this.UserFileCombo.DataSource = this.contoUserBindingSource;
            this.UserFileCombo.DisplayMember = "FullName";
            this.UserFileCombo.FormattingEnabled = true;
            this.UserFileCombo.Location = new System.Drawing.Point(108, 95);
            this.UserFileCombo.Name = "UserFileCombo";
            this.UserFileCombo.Size = new System.Drawing.Size(200, 21);
            this.UserFileCombo.TabIndex = 93;
            this.UserFileCombo.ValueMember = "Id";
            // 
            // contractTodoBindingSource
            // 
            this.contractTodoBindingSource.DataMember = "ContractTodo";
            this.contractTodoBindingSource.DataSource = this.contractTodoDialogDataSet;
            // 
            // contractTodoDialogDataSet
            // 
            this.contractTodoDialogDataSet.DataSetName = "ContractTodoDialogDataSet";
            this.contractTodoDialogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // contoUserBindingSource
            // 
            this.contoUserBindingSource.DataMember = "ContoUser";
            this.contoUserBindingSource.DataSource = this.contractTodoDialogDataSet;
            // 
            // ResposibleUserLabel
            // 
            this.ResposibleUserLabel.AutoSize = true;
            this.ResposibleUserLabel.Location = new System.Drawing.Point(6, 98);
            this.ResposibleUserLabel.Name = "ResposibleUserLabel";
            this.ResposibleUserLabel.Size = new System.Drawing.Size(50, 13);
            this.ResposibleUserLabel.TabIndex = 92;
            this.ResposibleUserLabel.Text = "Felelős:*";
            // 
            // EventDateEdit
            // 
            this.EventDateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.EventDateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractTodoBindingSource, "EventDate", true));
            this.EventDateEdit.Enabled = false;
            this.EventDateEdit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.EventDateEdit.Location = new System.Drawing.Point(108, 41);
            this.EventDateEdit.Name = "EventDateEdit";
            this.EventDateEdit.Size = new System.Drawing.Size(71, 21);
            this.EventDateEdit.TabIndex = 2;
            this.EventDateEdit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // EventDateLabel
            // 
            this.EventDateLabel.AutoSize = true;
            this.EventDateLabel.Location = new System.Drawing.Point(6, 45);
            this.EventDateLabel.Name = "EventDateLabel";
            this.EventDateLabel.Size = new System.Drawing.Size(59, 13);
            this.EventDateLabel.TabIndex = 91;
            this.EventDateLabel.Text = "Rögzítve:*";
            // 
            // textBox1
            // 
            this.textBox1.BackColor = System.Drawing.SystemColors.Window;
            this.textBox1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractTodoBindingSource, "Note", true));
            this.textBox1.Location = new System.Drawing.Point(106, 122);
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.textBox1.Size = new System.Drawing.Size(392, 99);
            this.textBox1.TabIndex = 5;
            // 
            // NoteLabel
            // 
            this.NoteLabel.AutoSize = true;
            this.NoteLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.NoteLabel.Location = new System.Drawing.Point(6, 125);
            this.NoteLabel.Name = "NoteLabel";
            this.NoteLabel.Size = new System.Drawing.Size(87, 13);
            this.NoteLabel.TabIndex = 13;
            this.NoteLabel.Text = "Teendő leírása:*";
            // 
            // DateEdit
            // 
            this.DateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.DateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractTodoBindingSource, "DeadLine", true));
            this.DateEdit.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.DateEdit.Location = new System.Drawing.Point(108, 68);
            this.DateEdit.Name = "DateEdit";
            this.DateEdit.Size = new System.Drawing.Size(71, 21);
            this.DateEdit.TabIndex = 3;
            this.DateEdit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // DateLabel
            // 
            this.DateLabel.AutoSize = true;
            this.DateLabel.Location = new System.Drawing.Point(6, 72);
            this.DateLabel.Name = "DateLabel";
            this.DateLabel.Size = new System.Drawing.Size(96, 13);
            this.DateLabel.TabIndex = 86;
            this.DateLabel.Text = "Teendő határidő:*";
            // 
            // NameTextBox
            // 
            this.NameTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.NameTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractTodoBindingSource, "Name", true));
            this.NameTextBox.Location = new System.Drawing.Point(108, 14);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.Size = new System.Drawing.Size(390, 21);
            this.NameTextBox.TabIndex = 0;
            // 
            // NameLabel
            // 
            this.NameLabel.AutoSize = true;
            this.NameLabel.Location = new System.Drawing.Point(6, 17);
            this.NameLabel.Name = "NameLabel";
            this.NameLabel.Size = new System.Drawing.Size(77, 13);
            this.NameLabel.TabIndex = 0;
            this.NameLabel.Text = "Megnevezés:*";
            // 
            // FinelizedCheckBox
            // 
            this.FinelizedCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.FinelizedCheckBox.AutoSize = true;
            this.FinelizedCheckBox.Location = new System.Drawing.Point(249, 11);
            this.FinelizedCheckBox.Name = "FinelizedCheckBox";
            this.FinelizedCheckBox.Size = new System.Drawing.Size(76, 17);
            this.FinelizedCheckBox.TabIndex = 8;
            this.FinelizedCheckBox.Text = "Lezárással";
            this.FinelizedCheckBox.UseVisualStyleBackColor = true;
            // 
            // IsPackagingCheckBox
            // 
            this.IsPackagingCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.IsPackagingCheckBox.AutoSize = true;
            this.IsPackagingCheckBox.Location = new System.Drawing.Point(92, 11);
            this.IsPackagingCheckBox.Name = "IsPackagingCheckBox";
            this.IsPackagingCheckBox.Size = new System.Drawing.Size(143, 17);
            this.IsPackagingCheckBox.TabIndex = 9;
            this.IsPackagingCheckBox.Text = "Közlemény létrehozással";
            this.IsPackagingCheckBox.UseVisualStyleBackColor = true;
            // 
            // contractTodoTableAdapter
            // 
            this.contractTodoTableAdapter.ClearBeforeFill = true;
            // 
            // contoUserTableAdapter
            // 
            this.contoUserTableAdapter.ClearBeforeFill = true;
            // 
            // ContractTodoDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(517, 335);
            this.Name = "ContractTodoDialog";
            this.Text = "Szerződés teendők";
            this.Load += new System.EventHandler(this.ContractTodoDialog_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.FunctionPanel.PerformLayout();
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoDialogDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
