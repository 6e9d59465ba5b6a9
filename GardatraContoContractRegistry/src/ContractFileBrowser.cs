/*
 * Shows the contract-file list in a grid and routes the grid's record commands to the handlers
 * below. Opening and inserting both go through InvokeDetailDialog, which opens ContractFileForm
 * and reloads the list after an OK. Deleting first counts the file's contracts through the
 * CheckContract query, then deletes inside a transaction on the inherited Connection. Every reload
 * path ends in Refill, so the grid's contents always come from a full fill of the ContractFile
 * table.
 */
#region
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Conto.Data;
using Gardatra.Conto.Login;
using Gardatra.Conto.Report;
using Gardatra.Custom;
using Gardatra.Profile;
using Gardatra.Util;
#endregion

namespace Gardatra.Conto.ContractRegistry {
    /// <summary>
    /// Members used here but not declared here come from BrowserBase or its ancestors: the panels,
    /// OkBtn, formManager, Connection, SetConnection, ConfirmRecDelete, ShowRecDetailResult and
    /// ShowRecDeleteResult.
    /// </summary>
    public class ContractFileBrowser : BrowserBase {
        private Gardatra.Custom.BrowserToolStrip browserToolStrip;
        /// <summary>
        /// Bound to contractFileBindingSource. The handlers find the current record's keys through
        /// the Index of idColumn and avatarIdColumn, so those two columns must stay in the grid
        /// even while hidden.
        /// </summary>
        private Gardatra.Custom.CBrowserGrid Browser;
        private ContractFileBrowserDataSet contractFileBrowserDataSet;
        private BindingSource contractFileBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
        private BindingSource checkContractBindingSource;
        /// <summary>
        /// Fills CheckContract for one file Id just before a delete; nothing else in this class
        /// reads that table.
        /// </summary>
        private Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSetTableAdapters.CheckContractTableAdapter checkContractTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private Gardatra.Custom.IdentityColumn identityColumn1;
        private Gardatra.Custom.IdentityColumn identityColumn2;
        private System.Windows.Forms.DataGridViewCheckBoxColumn isGeneratedVoucherColumn;
		private System.Windows.Forms.DataGridViewCheckBoxColumn isArchiveColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn voucherSignColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn categoryNameColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn finalizedFileNameColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn archiveFileNameColumn;
		/// <summary>
		/// Hidden, read-only column bound to Id. FileId, open and delete read the key of the
		/// current row from it.
		/// </summary>
		private IdentityColumn idColumn;
		/// <summary>
		/// Hidden column bound to AvatarId. Only the delete handler reads it.
		/// </summary>
		private IdentityColumn avatarIdColumn;
        public int FileId {
            get {
                // Recomputed from the current row on every read, so a value set through the setter
                // is overwritten. With no current row it returns 0, which InvokeDetailDialog
                // treats as a new record.
                mFileId = 0;
                if (Browser.CurrentRow != null) {
                    mFileId = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                }
                return mFileId;
            }
            set { mFileId = value; }
        }
        private int mFileId = 0;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The constructor does not load rows; the list fills when the base class calls SafeLoad.
        /// </summary>
        public ContractFileBrowser() {
            InitializeComponent();
            SetConnection();
        }

        private void ContractFileBrowser_Load(object sender, EventArgs e) {
        }

        /// <summary>
        /// Reloads the list whenever the base class calls SafeLoad. ClearBeforeFill replaces the
        /// rows instead of appending to them.
        /// </summary>
        protected override void SafeLoad() {
            Refill();
        }

        private void Refill() {
            // The one reload path, used by SafeLoad, the grid's refresh command, formManager's
            // FormRefresh, a confirmed detail dialog and every delete. Filling the table updates
            // the grid through the binding source.
            this.contractFileTableAdapter.Fill(this.contractFileBrowserDataSet.ContractFile);
		}

        /// <summary>
        /// Rekord megnyitása vagy új felvitele
        /// </summary>
        /// <param name="AFileId">0: új felvitel, egyébként megnyitás</param>
        private bool InvokeDetailDialog(int AFileId) {
            // The right is checked before any dialog opens. Without it the method shows a
            // no-rights message and returns false, which also stops multi-insert.
            if (!ContoUser.HasDetailRight(Locals.DataSpaceName)) {
                CMessageBox.NoRights(this);
                return false;
            }

            // Stays recUnchanged, and is reported as such, when the dialog is closed without OK.
            RecResults recResult = RecResults.recUnchanged;

            bool isNewRec = AFileId == 0;
            // The using block disposes the form after it closes, even if Refill throws. Passing 0
            // opens it for a new record.
            using (ContractFileForm detailDialog = new ContractFileForm(AFileId)) {
                // recResult is always recUnchanged at this point, so this check always passes.
                if (recResult == RecResults.recUnchanged) {
                    if (detailDialog.SafeShowDialog(this) == DialogResult.OK) {
                        recResult = RecResults.recChanged;
                        // The list is refilled only after an OK result, so cancelling does not
                        // reload from the database. Layout is suspended while the bound table is
                        // cleared and filled.
                        Browser.SuspendLayout();
                        Refill();
                        Browser.ResumeLayout(false);
                    }
                }
            }
            // The result is reported on both outcomes. Only an OK returns true, and that return
            // value is what keeps the multi-insert loop going.
            ShowRecDetailResult(recResult);
            return recResult == RecResults.recChanged;
        }

        private void SetPrimaryKey() {
        }

        private void Browser_RecRefreshCommand(object sender, EventArgs e) {
            Refill();
        }

        /// <summary>
        /// Új rekord felvitele
        /// </summary>
        private void Browser_RecInsertCommand(object sender, EventArgs e) {
            InvokeDetailDialog(0);
        }

        /// <summary>
        /// The loop starts with true, so the first dialog always opens. For example, OK, OK, then
        /// Cancel opens three dialogs and refills the list twice.
        /// </summary>
        private void Browser_RecInsertMultiCommand(object sender, EventArgs e) {
            // Opens new-record dialogs one after another while each is confirmed with OK. The
            // first Cancel ends the loop, as does a missing detail right, because
            // InvokeDetailDialog then returns false.
            for (bool multiPosting = true; multiPosting; multiPosting = InvokeDetailDialog(0)) {
            }
        }

        private void Browser_RecOpenCommand(object sender, EventArgs e) {
            // With no current row, opening does nothing. Any other row passes its Id, which is
            // never 0 for an existing row, so it opens that record rather than adding one.
            if (Browser.CurrentRow == null) return;
            InvokeDetailDialog((int)Browser.CurrentRow.Cells[idColumn.Index].Value);
        }

        private void Browser_RecDeleteCommand(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            // The check is filtered by the current row's Id. ClearBeforeFill means Rows[0] is this
            // check's result and not a row left over from an earlier delete.
            this.checkContractTableAdapter.Fill(this.contractFileBrowserDataSet.CheckContract, (int)Browser.CurrentRow.Cells[idColumn.Index].Value);
            // Taken as given that the check query returns exactly one row, whose RowNr counts the
            // file's contracts. A count above zero blocks the delete before any confirmation or
            // database work is done.
            if ((int)this.contractFileBrowserDataSet.CheckContract.Rows[0][this.contractFileBrowserDataSet.CheckContract.RowNrColumn] > 0) {
                CMessageBox.Warning(this, "Ez az állomány már tartalmaz szerződéseket, nem törölhető.");
                return;
            }

            // Captured before any reload, because Refill replaces the rows and the current row
            // with them, while the final message still needs this text.
            string recInfo = Browser.GetCurrentRecInfo();
                int id = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
            int avatarId = (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value;
                // If the user declines, nothing else happens: the list is not reloaded and no
                // result is reported.
                if (ConfirmRecDelete(recInfo)) {
                    // Stays recNoChanges unless the command runs and the commit is reached.
                    RecResults recResult = RecResults.recNoChanges;
                    try {
					bool isClosedConnection = false;
                    // The connection is opened only when it was closed, and the flag makes sure
                    // the finally block closes only a connection that was opened here. A
                    // connection that was already open stays open for its owner.
                    if (Connection.State == ConnectionState.Closed) {
                        Connection.Open();
                        isClosedConnection = true;
                    }
                    // SqlCommand requires its Transaction to be set when its connection has a
                    // pending local transaction, which is why the command gets this transaction
                    // below.
                    SqlTransaction transaction = Connection.BeginTransaction();
					try {
						using (SqlCommand cmd = new SqlCommand()) {
							cmd.Connection = Connection;
							cmd.Transaction = transaction;
							cmd.Parameters.Clear();
							// Only the Avatar row is deleted here, keyed by the AvatarId of the
							// current grid row. The contract file's own Id is read above but never
							// used in the command.
							cmd.CommandText = "DELETE FROM [dbo].[Avatar] WHERE ([Id] = @AvatarId)";
							cmd.Parameters.Add(new SqlParameter("@AvatarId", avatarId));
							cmd.ExecuteNonQuery();

							// Set before Commit. If Commit throws, the catch resets it so a failed
							// commit is not reported as a delete.
							recResult = RecResults.recDeleted;
						}

						transaction.Commit();
					}
					catch (Exception ex) {
						// Rolling back leaves the status at recNoChanges. The rethrow then sends
						// SqlException to the warning handler and every other exception to the
						// save-error message.
						transaction.Rollback();
						recResult = RecResults.recNoChanges;
						throw ex;
                    }
					finally {
                        if (isClosedConnection) {
                            Connection.Close();
                        }
                    }
                }
                catch (SqlException ex) {
                    // These handlers also catch failures from Connection.Open and
                    // BeginTransaction, which happen outside the inner try and so have no
                    // rollback.
                    CMessageBox.Warning(this, ex);
                }
                catch (Exception ex) {
                    CMessageBox.Error(this, CMessageBox.MsgErrSave, ex.Message);
                }
                    // The grid is reloaded on every outcome, deleted or not, so it matches the
                    // database before the result is reported.
                    Browser.SuspendLayout();
                    Refill();
                    Browser.ResumeLayout(false);
                    // Reports against recInfo taken before the reload, since the deleted row is no
                    // longer in the grid.
                    ShowRecDeleteResult(recResult, recInfo);
                }
            }

        /// <summary>
        /// Acts as an OK click only while the inherited OkBtn is visible; otherwise the select
        /// command does nothing.
        /// </summary>
        private void Browser_RecSelectCommand(object sender, EventArgs e) {
            if (OkBtn.Visible) {
                OkBtn_Click(sender, e);
            }
        }

        /// <summary>
        /// Módosítás naplózás
        /// </summary>
        private void formManager_FormChangeLog(object sender, EventArgs e) {
            // The local table type maps onto the shared TableType by its value.
            Gardatra.Conto.Data.ChangeLog.ShowTableChangeLog((TableType)Locals.TableType.CONTRACT_FILE, this);
        }

        /// <summary>
        /// The container owns both binding sources, since they were constructed with it, so
        /// disposing it also disposes them.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the grid with nine columns bound by DataPropertyName. With AutoGenerateColumns
        /// off, only these appear, and Id and AvatarId are hidden. It wires the six grid commands
        /// and formManager's FormChangeLog and FormRefresh, sets ClearBeforeFill on both adapters,
        /// and turns off EnforceConstraints on the data set.
        /// </summary>
        private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
			this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
			this.Browser = new Gardatra.Custom.CBrowserGrid();
			this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
			this.contractFileBrowserDataSet = new Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSet();
			this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSetTableAdapters.ContractFileTableAdapter();
			this.checkContractBindingSource = new System.Windows.Forms.BindingSource(this.components);
			this.checkContractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSetTableAdapters.CheckContractTableAdapter();
			this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.identityColumn1 = new Gardatra.Custom.IdentityColumn();
			this.identityColumn2 = new Gardatra.Custom.IdentityColumn();
			this.isGeneratedVoucherColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
			this.isArchiveColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
			this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.voucherSignColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.categoryNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.finalizedFileNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.archiveFileNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.idColumn = new Gardatra.Custom.IdentityColumn();
			this.avatarIdColumn = new Gardatra.Custom.IdentityColumn();
			this.FunctionPanel.SuspendLayout();
			this.DataPanel.SuspendLayout();
			this.ButtonsPanel.SuspendLayout();
			this.FilterPanel.SuspendLayout();
			this.MainPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.contractFileBrowserDataSet)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.checkContractBindingSource)).BeginInit();
			this.SuspendLayout();
			// 
			// FunctionPanel
			// 
			this.FunctionPanel.Location = new System.Drawing.Point(0, 288);
			this.FunctionPanel.Size = new System.Drawing.Size(712, 39);
			// 
			// DataPanel
			// 
			this.DataPanel.Controls.Add(this.Browser);
			this.DataPanel.Size = new System.Drawing.Size(712, 222);
			// 
			// ButtonsPanel
			// 
			this.ButtonsPanel.Location = new System.Drawing.Point(525, 1);
			this.formManager.FormChangeLog += new System.EventHandler(this.formManager_FormChangeLog);
			this.formManager.FormRefresh += new System.EventHandler(this.Browser_RecRefreshCommand);
			// 
			// FilterPanel
			// 
			this.FilterPanel.Controls.Add(this.browserToolStrip);
			this.FilterPanel.Location = new System.Drawing.Point(0, 262);
			this.FilterPanel.Size = new System.Drawing.Size(712, 26);
			this.FilterPanel.Controls.SetChildIndex(this.browserToolStrip, 0);
			// 
			// SelectPanel
			// 
			this.SelectPanel.Size = new System.Drawing.Size(712, 40);
			// 
			// MainPanel
			// 
			this.MainPanel.Size = new System.Drawing.Size(712, 327);
			// 
			// browserToolStrip
			// 
			this.browserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
			this.browserToolStrip.BrowserGrid = this.Browser;
			this.browserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.browserToolStrip.Location = new System.Drawing.Point(0, 1);
			this.browserToolStrip.Name = "browserToolStrip";
			this.browserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
			this.browserToolStrip.Size = new System.Drawing.Size(712, 25);
			this.browserToolStrip.TabIndex = 7;
			this.browserToolStrip.Text = "browserToolStrip1";
			// 
			// Browser
			// 
			dataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
			this.Browser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle7;
			this.Browser.AutoGenerateColumns = false;
			this.Browser.BackgroundColor = System.Drawing.Color.White;
			this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
			dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control;
			dataGridViewCellStyle8.Font = new System.Drawing.Font("Tahoma", 8.25F);
			dataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText;
			dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight;
			dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
			this.Browser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle8;
			this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.isGeneratedVoucherColumn,
            this.isArchiveColumn,
            this.nameColumn,
            this.voucherSignColumn,
            this.categoryNameColumn,
            this.finalizedFileNameColumn,
            this.archiveFileNameColumn,
            this.idColumn,
            this.avatarIdColumn});
			this.Browser.DataSource = this.contractFileBindingSource;
			this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
			this.Browser.Location = new System.Drawing.Point(0, 0);
			this.Browser.MultiSelect = false;
			this.Browser.Name = "Browser";
			this.Browser.Size = new System.Drawing.Size(712, 222);
			this.Browser.TabIndex = 7;
			this.Browser.RecSelectCommand += new System.EventHandler(this.Browser_RecSelectCommand);
			this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
			this.Browser.RecInsertCommand += new System.EventHandler(this.Browser_RecInsertCommand);
			this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
			this.Browser.RecDeleteCommand += new System.EventHandler(this.Browser_RecDeleteCommand);
			this.Browser.RecInsertMultiCommand += new System.EventHandler(this.Browser_RecInsertMultiCommand);
			// 
			// contractFileBindingSource
			// 
			this.contractFileBindingSource.DataMember = "ContractFile";
			this.contractFileBindingSource.DataSource = this.contractFileBrowserDataSet;
			// 
			// contractFileBrowserDataSet
			// 
			this.contractFileBrowserDataSet.DataSetName = "ContractFileBrowserDataSet";
			this.contractFileBrowserDataSet.EnforceConstraints = false;
			this.contractFileBrowserDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
			// 
			// contractFileTableAdapter
			// 
			this.contractFileTableAdapter.ClearBeforeFill = true;
			// 
			// checkContractBindingSource
			// 
			this.checkContractBindingSource.DataMember = "CheckContract";
			this.checkContractBindingSource.DataSource = this.contractFileBrowserDataSet;
			// 
			// checkContractTableAdapter
			// 
			this.checkContractTableAdapter.ClearBeforeFill = true;
			// 
			// dataGridViewTextBoxColumn1
			// 
			this.dataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.dataGridViewTextBoxColumn1.DataPropertyName = "Name";
			this.dataGridViewTextBoxColumn1.HeaderText = "Megnevezés";
			this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
			// 
			// dataGridViewTextBoxColumn2
			// 
			this.dataGridViewTextBoxColumn2.DataPropertyName = "VoucherSign";
			this.dataGridViewTextBoxColumn2.HeaderText = "Előtag";
			this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
			this.dataGridViewTextBoxColumn2.Width = 50;
			// 
			// identityColumn1
			// 
			this.identityColumn1.DataPropertyName = "Id";
			dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
			this.identityColumn1.DefaultCellStyle = dataGridViewCellStyle9;
			this.identityColumn1.HeaderText = "Id";
			this.identityColumn1.Name = "identityColumn1";
			this.identityColumn1.ReadOnly = true;
			this.identityColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.identityColumn1.Visible = false;
			this.identityColumn1.Width = 30;
			// 
			// identityColumn2
			// 
			this.identityColumn2.DataPropertyName = "AvatarId";
			dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
			this.identityColumn2.DefaultCellStyle = dataGridViewCellStyle10;
			this.identityColumn2.HeaderText = "AvatarId";
			this.identityColumn2.Name = "identityColumn2";
			this.identityColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.identityColumn2.Visible = false;
			this.identityColumn2.Width = 30;
			// 
			// isGeneratedVoucherColumn
			// 
			this.isGeneratedVoucherColumn.DataPropertyName = "IsGeneratedVoucher";
			this.isGeneratedVoucherColumn.HeaderText = "G";
			this.isGeneratedVoucherColumn.Name = "isGeneratedVoucherColumn";
			this.isGeneratedVoucherColumn.ToolTipText = "Generált szerződésszám";
			this.isGeneratedVoucherColumn.Width = 30;
			// 
			// isArchiveColumn
			// 
			this.isArchiveColumn.DataPropertyName = "IsArchive";
			this.isArchiveColumn.HeaderText = "A";
			this.isArchiveColumn.Name = "isArchiveColumn";
			this.isArchiveColumn.ToolTipText = "Archív állomány";
			this.isArchiveColumn.Width = 30;
			// 
			// nameColumn
			// 
			this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.nameColumn.DataPropertyName = "Name";
			this.nameColumn.HeaderText = "Megnevezés";
			this.nameColumn.Name = "nameColumn";
			// 
			// voucherSignColumn
			// 
			this.voucherSignColumn.DataPropertyName = "VoucherSign";
			this.voucherSignColumn.HeaderText = "Előtag";
			this.voucherSignColumn.Name = "voucherSignColumn";
			this.voucherSignColumn.Width = 50;
			// 
			// categoryNameColumn
			// 
			this.categoryNameColumn.DataPropertyName = "CategoryName";
			this.categoryNameColumn.HeaderText = "Egyedi adat kategória";
			this.categoryNameColumn.Name = "categoryNameColumn";
			this.categoryNameColumn.Width = 125;
			// 
			// finalizedFileNameColumn
			// 
			this.finalizedFileNameColumn.DataPropertyName = "FinalizedFileName";
			this.finalizedFileNameColumn.HeaderText = "Kapcsolódó hatályos";
			this.finalizedFileNameColumn.Name = "finalizedFileNameColumn";
			this.finalizedFileNameColumn.Width = 125;
			// 
			// archiveFileNameColumn
			// 
			this.archiveFileNameColumn.DataPropertyName = "ArchiveFileName";
			this.archiveFileNameColumn.HeaderText = "Kapcsolódó archív";
			this.archiveFileNameColumn.Name = "archiveFileNameColumn";
			this.archiveFileNameColumn.Width = 125;
			// 
			// idColumn
			// 
			this.idColumn.DataPropertyName = "Id";
			dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
			this.idColumn.DefaultCellStyle = dataGridViewCellStyle11;
			this.idColumn.HeaderText = "Id";
			this.idColumn.Name = "idColumn";
			this.idColumn.ReadOnly = true;
			this.idColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.idColumn.Visible = false;
			this.idColumn.Width = 30;
			// 
			// avatarIdColumn
			// 
			this.avatarIdColumn.DataPropertyName = "AvatarId";
			dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
			this.avatarIdColumn.DefaultCellStyle = dataGridViewCellStyle12;
			this.avatarIdColumn.HeaderText = "AvatarId";
			this.avatarIdColumn.Name = "avatarIdColumn";
			this.avatarIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.avatarIdColumn.Visible = false;
			this.avatarIdColumn.Width = 30;
			// 
			// ContractFileBrowser
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(712, 382);
			this.MinimumSize = new System.Drawing.Size(255, 154);
			this.Name = "ContractFileBrowser";
			this.Text = "Szerződés állományok";
			this.Load += new System.EventHandler(this.ContractFileBrowser_Load);
			this.FunctionPanel.ResumeLayout(false);
			this.DataPanel.ResumeLayout(false);
			this.ButtonsPanel.ResumeLayout(false);
			this.FilterPanel.ResumeLayout(false);
			this.FilterPanel.PerformLayout();
			this.MainPanel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.contractFileBrowserDataSet)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.checkContractBindingSource)).EndInit();
			this.ResumeLayout(false);

        }
    }

}
