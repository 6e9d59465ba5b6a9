/*
 * Edits one contract file: its header row and lookup lists sit in a typed dataset, the header
 * controls bind to the single ContractFile row, and a grid lists the file's pad link for each tax
 * year. SafeLoad fills the lookup tables first, then either adds a blank row for a new file or
 * loads the stored row, its links and a contract count. That count and the two check boxes feed
 * SetEnable, which runs again whenever either check box changes or the prefix is validated. The
 * header is saved by UpdateAll in one transaction with a change-log entry, while pad links change
 * through the detail dialog or a direct DELETE, after which Refill reloads the grid.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Util;
using Gardatra.Profile;
using Gardatra.Db;
using Gardatra.Conto.Login;
using Gardatra.Conto.Data;
using Gardatra.Conto.Partner;
using Gardatra.Conto.Invoice;
using Gardatra.Conto.Report;
using Gardatra.Conto.Project;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Edit dialog for one contract file and its pad link for each tax year. Main data is saved
    /// through AcceptChanges. Pad links are saved at once by their own dialog or by the delete
    /// command.
    /// </summary>
    public class ContractFileForm : DialogBase
	{
		/// <summary>
		/// IsInvoicing is read only after SafeLoad has called Loaded on this object.
		/// </summary>
		LorlaLiaLicence.Licence.LicenceInformation li = new LorlaLiaLicence.Licence.LicenceInformation();
        #region Attributes
        /// <summary>
        /// Holds every table the dialog uses: the edited ContractFile row, its pad links, the tax
        /// years, the contract count and the three combo lookups.
        /// </summary>
        private ContractFileFormDataSet contractFileFormDataSet;
        private BindingSource contractFileBindingSource;
        private ContractFileFormDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
        private IdentityColumn currentCountColumn;
        private Panel BrowserPanel;
        private GroupBox FileGroupBox;
        private Panel SepPanel;
        private CBrowserGrid Browser;
        private BrowserToolStrip browserToolStrip1;
        private Panel HeadPanel;
        private GroupBox MainDataGroupBox;
        private Label NameLabel;
        private Label VoucherFormatLabel;
        private TextEdit VoucherSignEdit;
        private Label VoucherSignLabel;
        private CheckBox VoucherNumberingCheckBox;
        private TextEdit NameEdit;
        private CheckBox ArchivedAssetsCheckBox;
        /// <summary>
        /// The one ContractFile row the header edits, set in SafeLoad either to the new blank row
        /// or to Rows[0] after the fill.
        /// </summary>
        private ContractFileFormDataSet.ContractFileRow filerow = null; 
        /// <summary>
        /// A value of 0 or less marks a new file. See SafeLoad.
        /// </summary>
        private int mFileId = 0;
        /// <summary>
        /// A field initializer, so it takes the tax year current when the form is constructed, not
        /// when it loads.
        /// </summary>
        private int defTaxyear = Gardatra.Conto.Data.Globals.CurrentTaxYearId;
        private BindingSource contractFileInvoiceFileBindingSource;
        private ContractFileFormDataSetTableAdapters.ContractFileInvoiceFileTableAdapter contractFileInvoiceFileTableAdapter;
        private DataGridViewTextBoxColumn taxYearNameColumn;
        private DataGridViewTextBoxColumn invoiceFileNameColumn;
        private IdentityColumn taxYearIdColumn;
        private IdentityColumn invoiceFileIdColumn;
        private IdentityColumn contractFileIdColumn;
        private BindingSource taxYearBindingSource;
        private ContractFileFormDataSetTableAdapters.TaxYearTableAdapter taxYearTableAdapter;
        /// <summary>
        /// Stays true for new files. It is cleared only when CheckContract finds contracts.
        /// </summary>
        private bool isFileEmpty = true;
        private BindingSource checkContractBindingSource;
        private ContractFileFormDataSetTableAdapters.CheckContractTableAdapter checkContractTableAdapter;
        private Label VoucherSignLabel1;
        private CComboBox CategoryCombo;
        private Label CategoryLabel;
        private BindingSource extraDataCategoryBindingSource;
        private ContractFileFormDataSetTableAdapters.ExtraDataCategoryTableAdapter extraDataCategoryTableAdapter;
        private Label FinalizedFileLabel;
        private CComboBox FinalizedFileCombo;
        private BindingSource contractFileLookupBindingSource;
        private ContractFileFormDataSetTableAdapters.ContractFileLookupTableAdapter contractFileLookupTableAdapter;
        private Label ArchiveFileLabel;
        private CComboBox ArchiveFileCombo;
        private BindingSource contractFileArchiveBindingSource;
        private ContractFileFormDataSetTableAdapters.ContractFileArchiveTableAdapter contractFileArchiveTableAdapter;
        private Label RelatedFileLabel;
        private Label IsArchiveLabel;
        /// <summary>
        /// Reads the first ContractFile row, so the row must exist. SafeLoad always adds or fills
        /// it.
        /// </summary>
        public int AvatarId
        {
            get
            {
                // Stays 0 when the check fails; the value is passed to the change-log viewer and
                // to the pad detail dialog.
                int result = 0;
                if (contractFileFormDataSet.ContractFile.Rows[0][contractFileFormDataSet.ContractFile.AvatarIdColumn] != null)
                {
                    result = (int)contractFileFormDataSet.ContractFile.Rows[0][contractFileFormDataSet.ContractFile.AvatarIdColumn];
                }
                return result;
            }
        }
        /// <summary>
        /// Owns the binding sources created with it, so Dispose releases them together.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #endregion Attributes




        #region Methods

        #region Constructors
		/// <summary>
		/// Only stores the id after building the controls and calling SetConnection; no data is
		/// read until SafeLoad runs.
		/// </summary>
		public ContractFileForm(int AFileId)
		{
            InitializeComponent();
            SetConnection();
            mFileId = AFileId;
		}

        #endregion Constructors

        /// <summary>
        /// The lookup tables are filled before the ContractFile row, so the combos bound to the
        /// row's ids already have their lists when the row arrives.
        /// </summary>
        protected override void SafeLoad()
        {
            extraDataCategoryTableAdapter.Fill(contractFileFormDataSet.ExtraDataCategory);
            // Clears the first item that the combo selects on its own after the fill. Only the
            // bound value should then select an entry.
            CategoryCombo.SelectedIndex = -1;

            contractFileArchiveTableAdapter.Fill(contractFileFormDataSet.ContractFileArchive);
            ArchiveFileCombo.SelectedIndex = -1;

            contractFileLookupTableAdapter.Fill(contractFileFormDataSet.ContractFileLookup);
            FinalizedFileCombo.SelectedIndex = -1;
            
            // Loaded for new and existing files alike, because InvokeDetailDialog compares its row
            // count with the pad rows.
            taxYearTableAdapter.Fill(contractFileFormDataSet.TaxYear);

            // An id below 1 means a new file. A blank row with defaults is added so the bindings
            // have something to edit.
            if (mFileId < 1)
            {
                IsNewRec = true;
                filerow = contractFileFormDataSet.ContractFile.NewContractFileRow();
                filerow.Name = string.Empty;
                filerow.CurrentCounter = 0;
                filerow.VoucherSign = string.Empty;
                filerow.IsGeneratedVoucher = false;
                filerow.IsArchive = false;
                contractFileFormDataSet.ContractFile.AddContractFileRow(filerow);
                // Pad links are stored against the file id, so the pad grid stays disabled until
                // the file has been saved.
                FileGroupBox.Enabled = false;
                

            }
            else
            {
                // The id must match a stored file: if the fill returns no row, Rows[0] below
                // throws IndexOutOfRangeException.
                contractFileTableAdapter.Fill(contractFileFormDataSet.ContractFile, mFileId);
                contractFileInvoiceFileTableAdapter.Fill(contractFileFormDataSet.ContractFileInvoiceFile, mFileId);
                filerow = (ContractFileFormDataSet.ContractFileRow)contractFileFormDataSet.ContractFile.Rows[0];

                checkContractTableAdapter.Fill(contractFileFormDataSet.CheckContract, mFileId);
                // CheckContract holds one count row. A count above zero means the file already has
                // contracts, so SetEnable locks the numbering and archive settings.
                if ((int)contractFileFormDataSet.CheckContract.Rows[0][contractFileFormDataSet.CheckContract.RowNrColumn] > 0)
                {
                    isFileEmpty = false;
                }
                // Called only on this branch; the new-file branch leaves the enable state to the
                // check box and prefix handlers.
                SetEnable();
            }
            li.Loaded();
            // Without the invoicing licence the dialog is shrunk to a fixed size. This hides the
            // pad area below the main data.
            if(!li.IsInvoicing)
            {
                this.Height = 352;
                this.Width = 382;
            }
        }

        /// <summary>
        /// Both checks read the control text rather than the bound row, so they see what was typed
        /// even before the binding writes it back. Example: numbering on with an empty prefix
        /// throws; numbering off with an empty prefix passes on to the name check.
        /// </summary>
        protected override void OnPreValidate()
        {

            // The prefix is required only when numbers are generated. The name is always required.
            if (VoucherSignEdit.Text.Length == 0 && VoucherNumberingCheckBox.Checked == true)
            {
                throw new InvalidValueException(CMessageBox.MsgErrNotNull);
            }
            if (NameEdit.Text.Length == 0)
            {
                throw new InvalidValueException(CMessageBox.MsgErrNotNull);
            }
        }

        /// <summary>
        /// Saves only the ContractFile row; pad links never go through this path.
        /// </summary>
        protected override void AcceptChanges()
        {
            UpdateAll();
        }

        /// <summary>
        /// Opens the form's connection, runs the update and the log write in one transaction, and
        /// always closes the connection in finally.
        /// </summary>
        private void UpdateAll()
        {
            SqlConnection conn = Connection;
            conn.Open();
            SqlTransaction trans = conn.BeginTransaction();
            try
            {
                // The adapter is pointed at this connection and transaction on every save, so its
                // commands join the transaction instead of opening their own.
                contractFileTableAdapter.Connection = conn;
                contractFileTableAdapter.Transaction = trans;
                // The change log is built before Update. Update runs on a copy and accepts its
                // rows, so the rows here keep their states until Commit.
                String changeLogText = ChangeLog.MakeRecordChangeLog(contractFileFormDataSet.ContractFile);
                DataTable work = contractFileFormDataSet.ContractFile.Copy();
                contractFileTableAdapter.Update(work);
                // The log is written on the same connection and transaction, so it commits or
                // rolls back together with the file row.
                ChangeLog.StoreRecordChangeLog(changeLogText, (int)work.Rows[0]["AvatarId"], ContoUser.Id, conn, trans);

                trans.Commit();
                // Accepting only after Commit keeps the pending changes in the dataset if the save
                // fails. This lets the user retry.
                contractFileFormDataSet.AcceptChanges();
            }
            catch (Exception exp)
            {
                // After rollback the exception goes on to the caller, and finally still closes the
                // connection.
                trans.Rollback();
                throw exp;
            }
            finally
            {
                conn.Close();
            }

        }

        protected override void RejectChanges()
        {
            // Reverts pending edits in the whole dataset, not only the ContractFile table.
            contractFileFormDataSet.RejectChanges();
        }

        protected override Boolean HasChanges()
        {
            // Pending edits in the bound controls are pushed into the row first. Otherwise
            // HasChanges would miss an edit still in progress.
            Developer.EndEditBinding(contractFileBindingSource);
            return contractFileFormDataSet.HasChanges();
        }

        private void formManager_FormChangeLog(object sender, EventArgs e)
        {
            // AvatarId reads Rows[0], which SafeLoad always adds or fills before the form can
            // raise this event.
            ChangeLog.ShowRecordChangeLog(AvatarId, this);
        }

        private void Refill()
        {
            // ClearBeforeFill is set on this adapter, so the grid's rows are replaced, not
            // appended. For a new file mFileId stays at its constructor value, which is why the
            // pad group stays disabled.
            contractFileInvoiceFileTableAdapter.Fill(contractFileFormDataSet.ContractFileInvoiceFile, mFileId);
        }

        /// <summary>
        /// A pTaxYearId of 0 means a new link; any other value opens that year's existing link.
        /// Returns true only when the detail dialog closes with OK, after the grid has been
        /// reloaded.
        /// </summary>
        private bool InvokeDetailDialog(int pTaxYearId)
        {
            bool result = false;
            // Each tax year can carry at most one pad per file. When the pad rows match the tax
            // years in number, nothing is left to add, so the insert is refused. Opening an
            // existing row (pTaxYearId other than 0) is still allowed.
            if (contractFileFormDataSet.TaxYear.Rows.Count == contractFileFormDataSet.ContractFileInvoiceFile.Rows.Count && pTaxYearId == 0)
            {
                CMessageBox.Warning(this, "Minden adóévhez van megadott számlatömb!");
                return false;
            }
            // The detail dialog receives the file id, the tax year (0 for new) and AvatarId, and
            // the using block disposes it whatever the result.
            using (ContractFileIncoiceForm frmDetail = new ContractFileIncoiceForm(mFileId, pTaxYearId, AvatarId))
            {
                if (frmDetail.ShowDialog() == DialogResult.OK)
                {
                    Refill();
                    result = true;
                }
            }
            return result;
        }

        #endregion Methods

        
        #region Handlers

        

        #region Browser

        private void Browser_RecRefreshCommand(object sender, EventArgs e)
        {
            Refill();
        }

        private void Browser_RecInsertCommand(object sender, EventArgs e)
        {
            // The return value is ignored here; a single insert needs no repeat.
            InvokeDetailDialog(0);
        }

        private void Browser_RecInsertMultiCommand(object sender, EventArgs e)
        {
            // The loop body is empty; each pass calls InvokeDetailDialog(0) in the increment step.
            // It keeps opening the insert dialog while the user confirms with OK, and stops on
            // cancel or once every tax year already has a pad.
            for (Boolean contin = true; contin; contin = InvokeDetailDialog(0)) ;
        }
        /// <summary>
        /// Does nothing when no row is selected; otherwise the hidden TaxYearId cell picks the link
        /// to open.
        /// </summary>
        private void Browser_RecOpenCommand(object sender, EventArgs e)
        {
            if (Browser.CurrentRow != null)
            {
                InvokeDetailDialog((int)Browser.CurrentRow.Cells[taxYearIdColumn.Index].Value);
            }
        }

        private void Browser_RecDeleteCommand(object sender, EventArgs e)
        {
            // Nothing to delete without a selected row.
            if (Browser.CurrentRow == null)
                return;
            
            // The default button is No, so pressing Enter does not delete.
            if (CMessageBox.Show(this, "Művelet indulhat?", String.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, String.Empty) == DialogResult.No)
			{
				return;
            }
			
            // A pad link is identified by the file and tax year pair. Both values are read from
            // hidden grid columns.
            int contractFileId = (int)Browser.CurrentRow.Cells[contractFileIdColumn.Index].Value;
            int taxYearId = (int)Browser.CurrentRow.Cells[taxYearIdColumn.Index].Value;
            
            // The inner catch passes errors on to the outer ones: a SqlException is shown as a
            // warning, and any other error as a save error with its message.
            try
			{
				SqlConnection conn = Connection;
                conn.Open();
                try
                {
                    using (SqlCommand cmdDeleteContractFileInvoiceFile = new SqlCommand())
                    {
                        cmdDeleteContractFileInvoiceFile.Connection = Connection;
                        cmdDeleteContractFileInvoiceFile.Parameters.Clear();
                        // Parameterized delete of the links matching both ids; the dataset is not
                        // touched, so Refill below must run for the grid to change.
                        cmdDeleteContractFileInvoiceFile.CommandText = @"DELETE FROM [dbo].[ContractFileInvoiceFile] WHERE ([ContractFileId] = @ContractFileId AND [TaxYearId] = @TaxYearId)";
                        cmdDeleteContractFileInvoiceFile.Parameters.Add(new SqlParameter("@ContractFileId", contractFileId));
                        cmdDeleteContractFileInvoiceFile.Parameters.Add(new SqlParameter("@TaxYearId", taxYearId));
                        cmdDeleteContractFileInvoiceFile.ExecuteNonQuery();
                    }
                    // The grid is reloaded from the database, because the delete bypasses the
                    // dataset.
                    Refill();
                }
                catch (Exception exp)
                {
                    throw exp;
                }
                finally
                {
                    conn.Close();
                }
			}
            catch (SqlException exp)
			{
				CMessageBox.Warning(this, exp);
			}
			catch (Exception exp)
			{
				CMessageBox.Error(this, CMessageBox.MsgErrSave, exp.Message);
			}
        
        }
        #endregion Browser
        /// <summary>
        /// Decides what may be edited. The prefix, numbering and archive options are editable only
        /// for a new file or one with no contracts. The prefix also needs generated numbering and a
        /// non-archive file. When the file is archive or not numbered, the prefix is cleared.
        /// </summary>
        private void SetEnable()
        {
            // Example trace: an existing file with contracts (not new, not empty) leaves all three
            // controls disabled. A new file with numbering on and archive off enables the prefix
            // through the first rule, the archive box through the second, and numbering through
            // the third, since isFileEmpty is still true.
            VoucherSignEdit.Enabled = false;
            VoucherNumberingCheckBox.Enabled = false;
            ArchivedAssetsCheckBox.Enabled = false;

            // Both controls are disabled first, so each rule below can only re-enable them.
            if ((IsNewRec || (isFileEmpty && !ArchivedAssetsCheckBox.Checked)) && VoucherNumberingCheckBox.Checked == true)
            {
                VoucherSignEdit.Enabled = true;
            }
            if (IsNewRec || isFileEmpty)
            {
                ArchivedAssetsCheckBox.Enabled = true;
            }
            if (ArchivedAssetsCheckBox.Checked == false && isFileEmpty)
            {
                VoucherNumberingCheckBox.Enabled = true;
                VoucherSignEdit.Enabled = true;
            }

            // An archive file gets no prefix, so both the format label and the prefix value are
            // cleared, even though the numbering rule below may clear them again.
            if (ArchivedAssetsCheckBox.Checked == true)
            {
                VoucherFormatLabel.Text = String.Empty;
                VoucherSignEdit.Value = String.Empty;
            }

            // This runs last, so switching numbering off always clears and locks the prefix, even
            // after the rules above enabled it.
            if (VoucherNumberingCheckBox.Checked == false)
            {
                VoucherFormatLabel.Text = String.Empty;
                VoucherSignEdit.Value = String.Empty;
                VoucherSignEdit.Enabled = false;
            }
        }

        private void ArchivedAssetsCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            // Re-evaluates the locks with the new archive state before numbering is turned off.
            SetEnable();
            // SetEnable runs first, and then numbering is switched off. The change to that check
            // box fires its own handler, which runs SetEnable again with the final state.
            if (ArchivedAssetsCheckBox.Checked == true)
                VoucherNumberingCheckBox.Checked = false;
        }

        private void VoucherNumberingCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            // Keeps the prefix lock in step with the numbering check box whenever its state
            // changes.
            SetEnable();
        }

        private void VoucherSignEdit_Validated(object sender, EventArgs e)
        {
            // Validated fires after the prefix edit has lost focus and passed validation, so
            // SetEnable sees the finished value.
            SetEnable();
        }
        #endregion Handlers


        #region Dispose
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The designer-created components are released only on an explicit Dispose, not from
            // the finalizer path.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion Dispose

        #region Component Designer generated code

        /// <summary>
        /// Builds the controls and bindings: header controls bind to ContractFile columns through
        /// contractFileBindingSource, and the three combos take their lists from lookup tables and
        /// write the chosen Id into the row. The grid shows ContractFileInvoiceFile with hidden id
        /// columns that the open and delete handlers read. It also subscribes the grid commands,
        /// the two check box handlers, the prefix Validated handler and the change-log event. The
        /// full client size here is what SafeLoad shrinks when invoicing is not licensed.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            this.BrowserPanel = new System.Windows.Forms.Panel();
            this.FileGroupBox = new System.Windows.Forms.GroupBox();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.taxYearNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.invoiceFileNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.taxYearIdColumn = new Gardatra.Custom.IdentityColumn();
            this.invoiceFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractFileInvoiceFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractFileFormDataSet = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSet();
            this.browserToolStrip1 = new Gardatra.Custom.BrowserToolStrip();
            this.HeadPanel = new System.Windows.Forms.Panel();
            this.MainDataGroupBox = new System.Windows.Forms.GroupBox();
            this.IsArchiveLabel = new System.Windows.Forms.Label();
            this.RelatedFileLabel = new System.Windows.Forms.Label();
            this.ArchiveFileLabel = new System.Windows.Forms.Label();
            this.ArchiveFileCombo = new Gardatra.Custom.CComboBox();
            this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractFileArchiveBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.FinalizedFileLabel = new System.Windows.Forms.Label();
            this.FinalizedFileCombo = new Gardatra.Custom.CComboBox();
            this.contractFileLookupBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.CategoryLabel = new System.Windows.Forms.Label();
            this.CategoryCombo = new Gardatra.Custom.CComboBox();
            this.extraDataCategoryBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.VoucherSignLabel1 = new System.Windows.Forms.Label();
            this.NameLabel = new System.Windows.Forms.Label();
            this.VoucherSignEdit = new Gardatra.Custom.TextEdit();
            this.VoucherSignLabel = new System.Windows.Forms.Label();
            this.VoucherNumberingCheckBox = new System.Windows.Forms.CheckBox();
            this.NameEdit = new Gardatra.Custom.TextEdit();
            this.ArchivedAssetsCheckBox = new System.Windows.Forms.CheckBox();
            this.VoucherFormatLabel = new System.Windows.Forms.Label();
            this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileTableAdapter();
            this.contractFileInvoiceFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileInvoiceFileTableAdapter();
            this.taxYearBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.taxYearTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.TaxYearTableAdapter();
            this.checkContractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.checkContractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.CheckContractTableAdapter();
            this.extraDataCategoryTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ExtraDataCategoryTableAdapter();
            this.contractFileLookupTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileLookupTableAdapter();
            this.contractFileArchiveTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileArchiveTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.BrowserPanel.SuspendLayout();
            this.FileGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileInvoiceFileBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileFormDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip1)).BeginInit();
            this.HeadPanel.SuspendLayout();
            this.MainDataGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileArchiveBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileLookupBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.extraDataCategoryBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.taxYearBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkContractBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Controls.Add(this.VoucherFormatLabel);
            this.FunctionPanel.Location = new System.Drawing.Point(0, 412);
            this.FunctionPanel.Size = new System.Drawing.Size(366, 39);
            this.FunctionPanel.Controls.SetChildIndex(this.VoucherFormatLabel, 0);
            this.FunctionPanel.Controls.SetChildIndex(this.FunctionSeparatorPanel, 0);
            this.FunctionPanel.Controls.SetChildIndex(this.ButtonsPanel, 0);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.BrowserPanel);
            this.DataPanel.Controls.Add(this.HeadPanel);
            this.DataPanel.Size = new System.Drawing.Size(366, 412);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(179, 1);
            this.formManager.FormChangeLog += new System.EventHandler(this.formManager_FormChangeLog);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(366, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(366, 451);
            // 
            // BrowserPanel
            // 
            this.BrowserPanel.Controls.Add(this.FileGroupBox);
            this.BrowserPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BrowserPanel.Location = new System.Drawing.Point(0, 220);
            this.BrowserPanel.Name = "BrowserPanel";
            this.BrowserPanel.Padding = new System.Windows.Forms.Padding(6, 0, 6, 6);
            this.BrowserPanel.Size = new System.Drawing.Size(366, 192);
            this.BrowserPanel.TabIndex = 23;
            // 
            // FileGroupBox
            // 
            this.FileGroupBox.Controls.Add(this.SepPanel);
            this.FileGroupBox.Controls.Add(this.Browser);
            this.FileGroupBox.Controls.Add(this.browserToolStrip1);
            this.FileGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.FileGroupBox.Location = new System.Drawing.Point(6, 0);
            this.FileGroupBox.Name = "FileGroupBox";
            this.FileGroupBox.Size = new System.Drawing.Size(354, 186);
            this.FileGroupBox.TabIndex = 0;
            this.FileGroupBox.TabStop = false;
            this.FileGroupBox.Text = "Kapcsolódó számlatömb";
            // 
            // SepPanel
            // 
            this.SepPanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.SepPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.SepPanel.Location = new System.Drawing.Point(3, 157);
            this.SepPanel.Name = "SepPanel";
            this.SepPanel.Size = new System.Drawing.Size(348, 1);
            this.SepPanel.TabIndex = 2;
            // 
            // Browser
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.Browser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.BackgroundColor = System.Drawing.Color.White;
            this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Browser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.taxYearNameColumn,
            this.invoiceFileNameColumn,
            this.taxYearIdColumn,
            this.invoiceFileIdColumn,
            this.contractFileIdColumn});
            this.Browser.DataSource = this.contractFileInvoiceFileBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(3, 17);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.Size = new System.Drawing.Size(348, 141);
            this.Browser.TabIndex = 0;
            this.Browser.RecInsertCommand += new System.EventHandler(this.Browser_RecInsertCommand);
            this.Browser.RecInsertMultiCommand += new System.EventHandler(this.Browser_RecInsertMultiCommand);
            this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
            this.Browser.RecDeleteCommand += new System.EventHandler(this.Browser_RecDeleteCommand);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            // 
            // taxYearNameColumn
            // 
            this.taxYearNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.taxYearNameColumn.DataPropertyName = "TaxYearName";
            this.taxYearNameColumn.HeaderText = "Adóév";
            this.taxYearNameColumn.Name = "taxYearNameColumn";
            // 
            // invoiceFileNameColumn
            // 
            this.invoiceFileNameColumn.DataPropertyName = "InvoiceFileName";
            this.invoiceFileNameColumn.HeaderText = "Kapcsolódó számlatömb";
            this.invoiceFileNameColumn.Name = "invoiceFileNameColumn";
            this.invoiceFileNameColumn.Width = 175;
            // 
            // taxYearIdColumn
            // 
            this.taxYearIdColumn.DataPropertyName = "TaxYearId";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.taxYearIdColumn.DefaultCellStyle = dataGridViewCellStyle3;
            this.taxYearIdColumn.HeaderText = "TaxYearId";
            this.taxYearIdColumn.Name = "taxYearIdColumn";
            this.taxYearIdColumn.ReadOnly = true;
            this.taxYearIdColumn.Visible = false;
            this.taxYearIdColumn.Width = 30;
            // 
            // invoiceFileIdColumn
            // 
            this.invoiceFileIdColumn.DataPropertyName = "InvoiceFileId";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.invoiceFileIdColumn.DefaultCellStyle = dataGridViewCellStyle4;
            this.invoiceFileIdColumn.HeaderText = "InvoiceFileId";
            this.invoiceFileIdColumn.Name = "invoiceFileIdColumn";
            this.invoiceFileIdColumn.ReadOnly = true;
            this.invoiceFileIdColumn.Visible = false;
            this.invoiceFileIdColumn.Width = 30;
            // 
            // contractFileIdColumn
            // 
            this.contractFileIdColumn.DataPropertyName = "ContractFileId";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractFileIdColumn.DefaultCellStyle = dataGridViewCellStyle5;
            this.contractFileIdColumn.HeaderText = "ContractFileId";
            this.contractFileIdColumn.Name = "contractFileIdColumn";
            this.contractFileIdColumn.Visible = false;
            this.contractFileIdColumn.Width = 30;
            // 
            // contractFileInvoiceFileBindingSource
            // 
            this.contractFileInvoiceFileBindingSource.DataMember = "ContractFileInvoiceFile";
            this.contractFileInvoiceFileBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // contractFileFormDataSet
            // 
            this.contractFileFormDataSet.DataSetName = "ContractFileFormDataSet";
            this.contractFileFormDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // browserToolStrip1
            // 
            this.browserToolStrip1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.browserToolStrip1.BrowserGrid = this.Browser;
            this.browserToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.browserToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.browserToolStrip1.ImagesOnly = true;
            this.browserToolStrip1.Location = new System.Drawing.Point(3, 158);
            this.browserToolStrip1.Name = "browserToolStrip1";
            this.browserToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.browserToolStrip1.Size = new System.Drawing.Size(348, 25);
            this.browserToolStrip1.TabIndex = 1;
            this.browserToolStrip1.Text = "browserToolStrip1";
            // 
            // HeadPanel
            // 
            this.HeadPanel.Controls.Add(this.MainDataGroupBox);
            this.HeadPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.HeadPanel.Location = new System.Drawing.Point(0, 0);
            this.HeadPanel.Name = "HeadPanel";
            this.HeadPanel.Padding = new System.Windows.Forms.Padding(6, 0, 6, 6);
            this.HeadPanel.Size = new System.Drawing.Size(366, 220);
            this.HeadPanel.TabIndex = 24;
            // 
            // MainDataGroupBox
            // 
            this.MainDataGroupBox.Controls.Add(this.IsArchiveLabel);
            this.MainDataGroupBox.Controls.Add(this.RelatedFileLabel);
            this.MainDataGroupBox.Controls.Add(this.ArchiveFileLabel);
            this.MainDataGroupBox.Controls.Add(this.ArchiveFileCombo);
            this.MainDataGroupBox.Controls.Add(this.FinalizedFileLabel);
            this.MainDataGroupBox.Controls.Add(this.FinalizedFileCombo);
            this.MainDataGroupBox.Controls.Add(this.CategoryLabel);
            this.MainDataGroupBox.Controls.Add(this.CategoryCombo);
            this.MainDataGroupBox.Controls.Add(this.VoucherSignLabel1);
            this.MainDataGroupBox.Controls.Add(this.NameLabel);
            this.MainDataGroupBox.Controls.Add(this.VoucherSignEdit);
            this.MainDataGroupBox.Controls.Add(this.VoucherSignLabel);
            this.MainDataGroupBox.Controls.Add(this.VoucherNumberingCheckBox);
            this.MainDataGroupBox.Controls.Add(this.NameEdit);
            this.MainDataGroupBox.Controls.Add(this.ArchivedAssetsCheckBox);
            this.MainDataGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MainDataGroupBox.Location = new System.Drawing.Point(6, 0);
            this.MainDataGroupBox.Name = "MainDataGroupBox";
            this.MainDataGroupBox.Size = new System.Drawing.Size(354, 214);
            this.MainDataGroupBox.TabIndex = 20;
            this.MainDataGroupBox.TabStop = false;
            // 
            // IsArchiveLabel
            // 
            this.IsArchiveLabel.AutoSize = true;
            this.IsArchiveLabel.Location = new System.Drawing.Point(3, 91);
            this.IsArchiveLabel.Name = "IsArchiveLabel";
            this.IsArchiveLabel.Size = new System.Drawing.Size(86, 13);
            this.IsArchiveLabel.TabIndex = 16;
            this.IsArchiveLabel.Text = "Állomány típus:*";
            // 
            // RelatedFileLabel
            // 
            this.RelatedFileLabel.AutoSize = true;
            this.RelatedFileLabel.Location = new System.Drawing.Point(3, 144);
            this.RelatedFileLabel.Name = "RelatedFileLabel";
            this.RelatedFileLabel.Size = new System.Drawing.Size(168, 13);
            this.RelatedFileLabel.TabIndex = 15;
            this.RelatedFileLabel.Text = "Kapcsolódó szerződés állományok";
            // 
            // ArchiveFileLabel
            // 
            this.ArchiveFileLabel.AutoSize = true;
            this.ArchiveFileLabel.Location = new System.Drawing.Point(67, 190);
            this.ArchiveFileLabel.Name = "ArchiveFileLabel";
            this.ArchiveFileLabel.Size = new System.Drawing.Size(40, 13);
            this.ArchiveFileLabel.TabIndex = 13;
            this.ArchiveFileLabel.Text = "archív:";
            // 
            // ArchiveFileCombo
            // 
            this.ArchiveFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.ArchiveFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.ArchiveFileCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractFileBindingSource, "ArchiveFileId", true));
            this.ArchiveFileCombo.DataSource = this.contractFileArchiveBindingSource;
            this.ArchiveFileCombo.DisplayMember = "Name";
            this.ArchiveFileCombo.FormattingEnabled = true;
            this.ArchiveFileCombo.Location = new System.Drawing.Point(119, 187);
            this.ArchiveFileCombo.Name = "ArchiveFileCombo";
            this.ArchiveFileCombo.Size = new System.Drawing.Size(227, 21);
            this.ArchiveFileCombo.TabIndex = 14;
            this.ArchiveFileCombo.ValueMember = "Id";
            // 
            // contractFileBindingSource
            // 
            this.contractFileBindingSource.DataMember = "ContractFile";
            this.contractFileBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // contractFileArchiveBindingSource
            // 
            this.contractFileArchiveBindingSource.DataMember = "ContractFileArchive";
            this.contractFileArchiveBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // FinalizedFileLabel
            // 
            this.FinalizedFileLabel.AutoSize = true;
            this.FinalizedFileLabel.Location = new System.Drawing.Point(67, 163);
            this.FinalizedFileLabel.Name = "FinalizedFileLabel";
            this.FinalizedFileLabel.Size = new System.Drawing.Size(52, 13);
            this.FinalizedFileLabel.TabIndex = 11;
            this.FinalizedFileLabel.Text = "hatályos:";
            // 
            // FinalizedFileCombo
            // 
            this.FinalizedFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FinalizedFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.FinalizedFileCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractFileBindingSource, "FinalizedFileId", true));
            this.FinalizedFileCombo.DataSource = this.contractFileLookupBindingSource;
            this.FinalizedFileCombo.DisplayMember = "Name";
            this.FinalizedFileCombo.FormattingEnabled = true;
            this.FinalizedFileCombo.Location = new System.Drawing.Point(119, 160);
            this.FinalizedFileCombo.Name = "FinalizedFileCombo";
            this.FinalizedFileCombo.Size = new System.Drawing.Size(227, 21);
            this.FinalizedFileCombo.TabIndex = 12;
            this.FinalizedFileCombo.ValueMember = "Id";
            // 
            // contractFileLookupBindingSource
            // 
            this.contractFileLookupBindingSource.DataMember = "ContractFileLookup";
            this.contractFileLookupBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // CategoryLabel
            // 
            this.CategoryLabel.AutoSize = true;
            this.CategoryLabel.Location = new System.Drawing.Point(3, 116);
            this.CategoryLabel.Name = "CategoryLabel";
            this.CategoryLabel.Size = new System.Drawing.Size(116, 13);
            this.CategoryLabel.TabIndex = 3;
            this.CategoryLabel.Text = "Egyedi adat kategória:";
            // 
            // CategoryCombo
            // 
            this.CategoryCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.CategoryCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.CategoryCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractFileBindingSource, "ExtraDataCategoryId", true));
            this.CategoryCombo.DataSource = this.extraDataCategoryBindingSource;
            this.CategoryCombo.DisplayMember = "Name";
            this.CategoryCombo.FormattingEnabled = true;
            this.CategoryCombo.Location = new System.Drawing.Point(119, 113);
            this.CategoryCombo.Name = "CategoryCombo";
            this.CategoryCombo.Size = new System.Drawing.Size(227, 21);
            this.CategoryCombo.TabIndex = 10;
            this.CategoryCombo.ValueMember = "Id";
            // 
            // extraDataCategoryBindingSource
            // 
            this.extraDataCategoryBindingSource.DataMember = "ExtraDataCategory";
            this.extraDataCategoryBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // VoucherSignLabel1
            // 
            this.VoucherSignLabel1.AutoSize = true;
            this.VoucherSignLabel1.Location = new System.Drawing.Point(3, 44);
            this.VoucherSignLabel1.Name = "VoucherSignLabel1";
            this.VoucherSignLabel1.Size = new System.Drawing.Size(47, 13);
            this.VoucherSignLabel1.TabIndex = 9;
            this.VoucherSignLabel1.Text = "Előtag:*";
            // 
            // NameLabel
            // 
            this.NameLabel.AutoSize = true;
            this.NameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.NameLabel.Location = new System.Drawing.Point(3, 19);
            this.NameLabel.Name = "NameLabel";
            this.NameLabel.Size = new System.Drawing.Size(77, 13);
            this.NameLabel.TabIndex = 2;
            this.NameLabel.Text = "Megnevezés:*";
            // 
            // VoucherSignEdit
            // 
            this.VoucherSignEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.VoucherSignEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractFileBindingSource, "VoucherSign", true));
            this.VoucherSignEdit.Location = new System.Drawing.Point(119, 40);
            this.VoucherSignEdit.MaxLength = 5;
            this.VoucherSignEdit.Name = "VoucherSignEdit";
            this.VoucherSignEdit.Size = new System.Drawing.Size(67, 21);
            this.VoucherSignEdit.TabIndex = 4;
            this.VoucherSignEdit.Validated += new System.EventHandler(this.VoucherSignEdit_Validated);
            // 
            // VoucherSignLabel
            // 
            this.VoucherSignLabel.AutoSize = true;
            this.VoucherSignLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.VoucherSignLabel.Location = new System.Drawing.Point(3, 68);
            this.VoucherSignLabel.Name = "VoucherSignLabel";
            this.VoucherSignLabel.Size = new System.Drawing.Size(90, 13);
            this.VoucherSignLabel.TabIndex = 8;
            this.VoucherSignLabel.Text = "Szerződésszám:*";
            // 
            // VoucherNumberingCheckBox
            // 
            this.VoucherNumberingCheckBox.AutoSize = true;
            this.VoucherNumberingCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.contractFileBindingSource, "IsGeneratedVoucher", true));
            this.VoucherNumberingCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.VoucherNumberingCheckBox.Location = new System.Drawing.Point(119, 67);
            this.VoucherNumberingCheckBox.Name = "VoucherNumberingCheckBox";
            this.VoucherNumberingCheckBox.Size = new System.Drawing.Size(67, 17);
            this.VoucherNumberingCheckBox.TabIndex = 3;
            this.VoucherNumberingCheckBox.Text = "Generált";
            this.VoucherNumberingCheckBox.UseVisualStyleBackColor = true;
            this.VoucherNumberingCheckBox.CheckedChanged += new System.EventHandler(this.VoucherNumberingCheckBox_CheckedChanged);
            // 
            // NameEdit
            // 
            this.NameEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.NameEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractFileBindingSource, "Name", true));
            this.NameEdit.Location = new System.Drawing.Point(119, 14);
            this.NameEdit.MaxLength = 50;
            this.NameEdit.Name = "NameEdit";
            this.NameEdit.Size = new System.Drawing.Size(228, 21);
            this.NameEdit.TabIndex = 1;
            // 
            // ArchivedAssetsCheckBox
            // 
            this.ArchivedAssetsCheckBox.AutoSize = true;
            this.ArchivedAssetsCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.contractFileBindingSource, "IsArchive", true));
            this.ArchivedAssetsCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ArchivedAssetsCheckBox.Location = new System.Drawing.Point(119, 90);
            this.ArchivedAssetsCheckBox.Name = "ArchivedAssetsCheckBox";
            this.ArchivedAssetsCheckBox.Size = new System.Drawing.Size(101, 17);
            this.ArchivedAssetsCheckBox.TabIndex = 8;
            this.ArchivedAssetsCheckBox.Text = "Archív állomány";
            this.ArchivedAssetsCheckBox.UseVisualStyleBackColor = true;
            this.ArchivedAssetsCheckBox.CheckedChanged += new System.EventHandler(this.ArchivedAssetsCheckBox_CheckedChanged);
            // 
            // VoucherFormatLabel
            // 
            this.VoucherFormatLabel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.VoucherFormatLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.VoucherFormatLabel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.VoucherFormatLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.VoucherFormatLabel.Location = new System.Drawing.Point(35, 5);
            this.VoucherFormatLabel.Name = "VoucherFormatLabel";
            this.VoucherFormatLabel.Size = new System.Drawing.Size(103, 22);
            this.VoucherFormatLabel.TabIndex = 17;
            this.VoucherFormatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.VoucherFormatLabel.Visible = false;
            // 
            // contractFileTableAdapter
            // 
            this.contractFileTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileInvoiceFileTableAdapter
            // 
            this.contractFileInvoiceFileTableAdapter.ClearBeforeFill = true;
            // 
            // taxYearBindingSource
            // 
            this.taxYearBindingSource.DataMember = "TaxYear";
            this.taxYearBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // taxYearTableAdapter
            // 
            this.taxYearTableAdapter.ClearBeforeFill = true;
            // 
            // checkContractBindingSource
            // 
            this.checkContractBindingSource.DataMember = "CheckContract";
            this.checkContractBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // checkContractTableAdapter
            // 
            this.checkContractTableAdapter.ClearBeforeFill = true;
            // 
            // extraDataCategoryTableAdapter
            // 
            this.extraDataCategoryTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileLookupTableAdapter
            // 
            this.contractFileLookupTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileArchiveTableAdapter
            // 
            this.contractFileArchiveTableAdapter.ClearBeforeFill = true;
            // 
            // ContractFileForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(366, 506);
            this.MinimumSize = new System.Drawing.Size(263, 133);
            this.Name = "ContractFileForm";
            this.Text = "Szerződés állományok";
            this.Load += new System.EventHandler(this.ContractFileForm_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.BrowserPanel.ResumeLayout(false);
            this.FileGroupBox.ResumeLayout(false);
            this.FileGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileInvoiceFileBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileFormDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip1)).EndInit();
            this.HeadPanel.ResumeLayout(false);
            this.MainDataGroupBox.ResumeLayout(false);
            this.MainDataGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileArchiveBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileLookupBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.extraDataCategoryBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.taxYearBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkContractBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion Component Designer generated code

        /// <summary>
        /// Subscribed to Load but empty; all data loading happens in SafeLoad.
        /// </summary>
        private void ContractFileForm_Load(object sender, EventArgs e)
        {

        }
    }
}
