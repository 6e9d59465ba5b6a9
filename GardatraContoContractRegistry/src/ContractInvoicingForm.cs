/*
 * Edits how one contract is invoiced: a header row of settings, its item lines and its schedule of
 * billing dates, all held in one typed data set. The constructor stores the contract and partner
 * ids. SafeLoad then fills the lookup lists and that contract's rows, or adds a default header row
 * when none exists. Bound controls and grids edit those rows in memory. AcceptChanges runs
 * UpdateAll, which rebuilds the uninvoiced billing dates up to a limit and writes header, items
 * and dates in one database transaction. HasChanges and RejectChanges act on the whole data set.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Db;
using Gardatra.Util;
using Gardatra.Custom;
using Gardatra.Conto.Data;
using Gardatra.Conto.Invoice;
using Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Overrides the DialogBase hooks SafeLoad, AcceptChanges, RejectChanges and HasChanges. All
    /// state lives in contractInvoicingFormDataSet, and every binding source and adapter below
    /// reads or writes its tables.
    /// </summary>
    public class ContractInvoicingForm : DialogBase
    {
        private SplitContainer splitContainer1;
        private SplitContainer splitContainer2;
        private Panel TopPanel;
        private GroupBox HeaderGroupBox;
        private Label SubjectTextLabel;
        private Label NameTextLabel;
        private Label PartnerTextLabel;
        private Label VoucherNumTextLabel;
        private Label PartnerLabel;
        private Label SubjectLabel;
        private Label NameLabel;
        private Label VoucherNumLabel;
        private ContractBlogDataSet.ContractBlogRow blogRow = null;
        private BindingSource contractBindingSource;
        private ContractInvoicingFormDataSet contractInvoicingFormDataSet;
        private ContractTableAdapter contractTableAdapter;
        /// <summary>
        /// Filters every contract-scoped Fill in SafeLoad, and is stamped on each new header and
        /// billing date row.
        /// </summary>
        private int mContractId = 0;
        /// <summary>
        /// Read only when SafeLoad builds a default header row, where it becomes the invoice
        /// partner.
        /// </summary>
        private int mPartnerId = 0;
        private BindingSource contractInvoicingBindingSource;
        private ContractInvoicingTableAdapter contractInvoicingTableAdapter;
        private CComboBox PaymentCombo;
        private Label HeaderNoteLabel;
        private TextBox HeaderNoteTextBox;
        private CComboBox FullFilmentCombo;
        private Label CurrencyLabel;
        private TextLabel FullFilmentLabel;
        private CComboBox DevizaCombo;
        private TextLabel PeriodLLabel;
        private Label PaymentLabel;
        private Label ContractPartnerLabel;
        private Label FirstInvoicingLabel;
        private Gardatra.Conto.Partner.PartnerEdit ContractPartnerEdit;
        private DateEdit FirstInvoicingDateEdit;
        private CComboBox PeriodCombo;
        private Label LastInvoicingLabel;
        private TextBox FooterNoteTextBox;
        private DateEdit LastInvoicingDateEdit;
        private Label FooterNoteLabel;
        private GroupBox InvoicingGroupBox;
        private BindingSource contractInvoicingItemBindingSource;
        private ContractInvoicingItemTableAdapter contractInvoicingItemTableAdapter;
        private GroupBox EventGroupBox;
        private CBrowserGrid Browser;
        private DateColumn dueDateColumn;
        private DateColumn invoiceDateColumn;
        private DataGridViewTextBoxColumn voucherNumColumn;
        private IdentityColumn evenContractIdColumn;
        private IdentityColumn eventIdColumn;
        private IdentityColumn invoiceIdColumn;
        private BindingSource invoicingEventBrowserBindingSource;
        private InvoicingEventBrowserTableAdapter invoicingEventBrowserTableAdapter;
        private GroupBox InvoicingItemGroupBox;
        private CDataGrid Grid;
        private Panel panel1;
        private DataGridToolStrip dataGridToolStrip;
        private Panel NotePanel;
        private Label NoteLabel;
        private TextBox NoteTextBox;
        private BindingSource currencyBindingSource;
        private CurrencyTableAdapter currencyTableAdapter;
        private BindingSource taxBindingSource;
        private TaxTableAdapter taxTableAdapter;
        private BindingSource contractInvoicingEventBindingSource;
        private ContractInvoicingEventTableAdapter contractInvoicingEventTableAdapter;
        private DataGridViewTextBoxColumn cNColumn;
        private DataGridViewTextBoxColumn descriptionColumn;
        private DecimalColumn quantityColumn;
        private DataGridViewTextBoxColumn measureColumn;
        private DecimalColumn unitPriceColumn;
        private DataGridViewComboBoxColumn taxIdColumn;
        private IdentityColumn idColumn;
        private IdentityColumn contractInvoicingIdColumn;
        private BindingSource paymentBindingSource;
        private PaymentTableAdapter paymentTableAdapter;
        private CComboBox RateCombo;
        private Label label1;

        /// <summary>
        /// Designer container that owns the binding sources created with it; Dispose releases it.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Only stores the ids. No data is read here, so the ids are in place before SafeLoad and
        /// UpdateAll use them.
        /// </summary>
        public ContractInvoicingForm(int AContractId, int APartnerId)
        {
            InitializeComponent();
            SetConnection();
            this.mContractId = AContractId;
            this.mPartnerId = APartnerId;
        }

        /// <summary>
        /// Subscribed to Load in InitializeComponent. The body is empty; data loading is done by
        /// SafeLoad.
        /// </summary>
        private void ContractInvoicingForm_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Loads the lookup lists first and then the contract. Tax rates are read as of today, so
        /// the tax column lists only the rates in force on the day the form opens.
        /// </summary>
        protected override void SafeLoad()
        {
            // ValueMember "Id" gives the value that the SelectedValue binding writes to
            // PeriodTypeId; FullFilmentCombo and RateCombo below work the same way.
            PeriodCombo.DataSource = PeriodTypes.PeriodNames;
            PeriodCombo.ValueMember = "Id";
            PeriodCombo.DisplayMember = "Name";

            FullFilmentCombo.DataSource = FulfilmentTypes.FulfilmentNames;
            FullFilmentCombo.ValueMember = "Id";
            FullFilmentCombo.DisplayMember = "Name";

            RateCombo.DataSource = ExchangeTypes.Names;
            RateCombo.ValueMember = ExchangeTypes.ValueMember;
            RateCombo.DisplayMember = ExchangeTypes.DisplayMember;

            // Payment and Currency feed PaymentCombo and DevizaCombo through their binding
            // sources, and Tax feeds the item grid's tax combo column.
            paymentTableAdapter.Fill(contractInvoicingFormDataSet.Payment);
            currencyTableAdapter.Fill(contractInvoicingFormDataSet.Currency);
            taxTableAdapter.Fill(contractInvoicingFormDataSet.Tax, DateTime.Today);

            // The contract row only feeds the read-only header labels through
            // contractBindingSource.
            contractTableAdapter.Fill(contractInvoicingFormDataSet.Contract, mContractId);
            // An unknown contract id shows a warning and closes the form, but loading goes on
            // below with the same id.
            if (contractInvoicingFormDataSet.Contract.Rows.Count == 0)
            {
                CMessageBox.Warning(this, "Hibás szerződés azonosító!");
                Close();
            }

            contractInvoicingTableAdapter.Fill(contractInvoicingFormDataSet.ContractInvoicing, mContractId);
            // A contract with no invoicing setup gets a new in-memory row with default values.
            // Nothing is written until the user saves, and items and dates are not loaded because
            // none can exist yet.
            if (contractInvoicingFormDataSet.ContractInvoicing.Rows.Count == 0)
            {
                // The new row is in the Added state, so HasChanges reports true before the user
                // edits anything. FirstInvoicing set to today is also what UpdateAll later uses as
                // the seed billing date.
                ContractInvoicingFormDataSet.ContractInvoicingRow row = contractInvoicingFormDataSet.ContractInvoicing.NewContractInvoicingRow();
                row.ContractId = mContractId;
                row.InvoiceCurrencyId = "HUF";
                row.FirstInvoicing = DateTime.Today;
                row.PeriodTypeId = (int)ConstantVariable.PeriodType.monthly;
                row.InvoicePartnerId = mPartnerId;
                row.RateTypeId = 4;
                row.FulfilmentType = FulfilmentTypes.InvoiceDate;
                row.PaymentId = 1;
                contractInvoicingFormDataSet.ContractInvoicing.AddContractInvoicingRow(row);
            }
            else
            {
                // Items, browser dates and editable dates are read only when a setup row already
                // exists.
                contractInvoicingItemTableAdapter.Fill(contractInvoicingFormDataSet.ContractInvoicingItem, mContractId);
                // The browser grid shows InvoicingEventBrowser, while UpdateAll works only on
                // ContractInvoicingEvent; the two tables are filled separately for the same
                // contract.
                invoicingEventBrowserTableAdapter.Fill(contractInvoicingFormDataSet.InvoicingEventBrowser, mContractId);
                contractInvoicingEventTableAdapter.Fill(contractInvoicingFormDataSet.ContractInvoicingEvent, mContractId);
            }
            // Mono drops this relation DataMember while the BindingSources initialise, so the item
            // grid would show the setup rows; it is set again once the lists are filled (Mono's relation view counts a row
            // too many when items are loaded into it), and the grid binds its columns only when given the items anew. The
            // note box keeps what it showed of the set-up row while there is no item, so it is emptied first. Mono's grid
            // stores a blank row begun on its new-row line, so rows are added by the toolbar (as on the card).
            NoteTextBox.Text = string.Empty;
            contractInvoicingItemBindingSource.DataMember = "fContractInvoicingItemContractInvoicing";
            Grid.DataSource = null;
            Grid.DataSource = contractInvoicingItemBindingSource;
            Grid.AllowUserToAddRows = false;
        }

        /// <summary>
        /// An exception from UpdateAll reaches the caller after the rollback, with the data set's
        /// row states unchanged.
        /// </summary>
        protected override void AcceptChanges()
        {
            UpdateAll();
        }

        private void UpdateAll()
        {
            // Open and BeginTransaction run before the try block, so an exception from either
            // reaches the caller without the rollback or Close below.
            SqlConnection conn = Connection;
            conn.Open();

            SqlTransaction aTransaction = conn.BeginTransaction();

            try
            {
                // The three adapters that write share one connection and transaction, so header,
                // items and dates commit or roll back together. The contract and lookup adapters
                // are only read from and are not enlisted.
                contractInvoicingTableAdapter.Connection = conn;
                contractInvoicingTableAdapter.Transaction = aTransaction;

                contractInvoicingItemTableAdapter.Connection = conn;
                contractInvoicingItemTableAdapter.Transaction = aTransaction;

                contractInvoicingEventTableAdapter.Connection = conn;
                contractInvoicingEventTableAdapter.Transaction = aTransaction;

                // Any billing date that has no invoice yet is deleted, so the schedule is rebuilt
                // on each save; dates that already carry an invoice are kept and fixed.
                foreach (ContractInvoicingFormDataSet.ContractInvoicingEventRow row in
                              contractInvoicingFormDataSet.ContractInvoicingEvent.Select(null, null, DataViewRowState.CurrentRows))
                {
                    if (row.IsInvoiceIdNull()) row.Delete();
                }
                // Deletions go out before the inserts below, and only the deleted rows are passed
                // here, so removed dates leave the database before regenerated dates are added.
                contractInvoicingEventTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingEvent.Select(null, null, DataViewRowState.Deleted));

                // Item rows the user removed in the grid are sent in this early step too, before
                // the header is written.
                contractInvoicingItemTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingItem.Select(null, null, DataViewRowState.Deleted));

                // Counts every row in the table, deleted ones too, so a seed date is added only
                // when the table had no rows at all, as for a new contract. If it had rows and
                // every one was deleted, no seed is added.
                if (contractInvoicingFormDataSet.ContractInvoicingEvent.Rows.Count == 0)
                {
                    // The seed date is added without any limit check. For a new setup it becomes
                    // the last row, so the loop below starts from the first invoicing date.
                    ContractInvoicingFormDataSet.ContractInvoicingEventRow peEvent = contractInvoicingFormDataSet.ContractInvoicingEvent.NewContractInvoicingEventRow();
                    peEvent.ContractId = mContractId;
                    peEvent.DueDate = (DateTime)FirstInvoicingDateEdit.Value;
                    contractInvoicingFormDataSet.ContractInvoicingEvent.AddContractInvoicingEventRow(peEvent);
                }

                // Called below with the period type, the current date and 1. Its result replaces
                // dt on each step.
                CalcPeriodDate calc = new CalcPeriodDate();

                // Loaded for today, so new dates never go past the current tax year's end. A later
                // save continues from the last row left in the table.
                TaxYear taxYear = new TaxYear();
                taxYear.Load(DateTime.Today);

                DateTime taxYearEnd = taxYear.EndDate;
                // With no last billing date set, dateTo equals the tax year end and that is the
                // only limit.
                DateTime dateTo = taxYear.EndDate;

                // Tests the bound field for null rather than the control's value, so an empty last
                // billing date keeps the default limit.
                if (!LastInvoicingDateEdit.DataField.IsNull)
                {
                    dateTo = (DateTime)LastInvoicingDateEdit.Value;
                }

                // The last row in table order is taken as the starting date, and the loop below
                // counts forward from it. This holds only while rows stay in due date order, with
                // new rows added at the end.
                int li = contractInvoicingFormDataSet.ContractInvoicingEvent.Rows.Count - 1;
                // On a contract whose every loaded date was uninvoiced, this last row is in the
                // deleted state, and reading a field of a deleted row throws, which leads to the
                // rollback below.
                DateTime dt = (DateTime)contractInvoicingFormDataSet.ContractInvoicingEvent.Rows[li][contractInvoicingFormDataSet.ContractInvoicingEvent.DueDateColumn];
                // Dates are generated one period at a time from the start date up to the earlier
                // of the tax year end and the last billing date. If both limits are before the
                // start date, no new dates are added.
                while (dt <= taxYearEnd && dt <= dateTo)
                {
                    // Rows[0] is the contract's only header row here, loaded or added in SafeLoad,
                    // and its period type is read again on each step. Example, assuming one
                    // monthly step moves the day-of-month unchanged: last row 15 October, tax year
                    // end 31 December, no last billing date gives 15 November and 15 December
                    // added; 15 January fails the test and ends the loop.
                    dt = calc.Value((int)contractInvoicingFormDataSet.ContractInvoicing.Rows[0][contractInvoicingFormDataSet.ContractInvoicing.PeriodTypeIdColumn], dt, 1);
                    // The limit tests differ: a date equal to the tax year end is not added, but a
                    // date equal to the last billing date is. Example: with a monthly period and a
                    // start of 31 October, the next step is tested against a 31 December tax year
                    // end.
                    if (dt < taxYearEnd && dt <= dateTo)
                    {
                        // New rows go at the end of the table, which keeps due date order for the
                        // next save's start row.
                        ContractInvoicingFormDataSet.ContractInvoicingEventRow peEvent = contractInvoicingFormDataSet.ContractInvoicingEvent.NewContractInvoicingEventRow();
                        peEvent.ContractId = mContractId;
                        peEvent.DueDate = dt;
                        contractInvoicingFormDataSet.ContractInvoicingEvent.AddContractInvoicingEventRow(peEvent);
                    }
                }

                // The invoicing header is saved before its items and dates, so a new header row is
                // written before the rows that refer to it.
                contractInvoicingTableAdapter.Update(contractInvoicingFormDataSet.ContractInvoicing);

                // Modified items are sent before added ones, and the same order is used for dates
                // below. This keeps each batch to one kind of change.
                contractInvoicingItemTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingItem.Select(null, null, DataViewRowState.ModifiedCurrent));

                // Added items are sent after the header update above, which writes any new header
                // first.
                contractInvoicingItemTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingItem.Select(null, null, DataViewRowState.Added));

                contractInvoicingEventTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingEvent.Select(null, null, DataViewRowState.ModifiedCurrent));

                contractInvoicingEventTableAdapter.Update(
                    contractInvoicingFormDataSet.ContractInvoicingEvent.Select(null, null, DataViewRowState.Added));

                // Reached only when every update above succeeded. Any exception before it goes to
                // the catch and rolls everything back.
                aTransaction.Commit();

                // Row states are cleared only after the commit succeeds. On failure they stay as
                // they were, so the same changes can be saved again.
                contractInvoicingFormDataSet.AcceptChanges();
            }
            catch (Exception err)
            {
                // The caught exception is thrown again with "throw err", which resets its stack
                // trace to this line.
                aTransaction.Rollback();
                throw err;
            }
            finally
            {
                // The connection is closed on both paths. The adapters still point at it and at
                // the ended transaction until the next save sets them again.
                conn.Close();
            }
        }

        /// <summary>
        /// Undoes all unsaved edits in every table. A default header row added in SafeLoad is in
        /// the Added state, so it is removed rather than restored.
        /// </summary>
        protected override void RejectChanges()
        {
            contractInvoicingFormDataSet.RejectChanges();
        }

        /// <summary>
        /// Pending edits in the bound controls are ended first, so values typed but not yet
        /// committed count as changes.
        /// </summary>
        protected override bool HasChanges()
        {
            Gardatra.Util.Developer.EndEditBinding(contractInvoicingBindingSource);
            Gardatra.Util.Developer.EndEditBinding(contractInvoicingItemBindingSource);
            Gardatra.Util.Developer.EndEditBinding(invoicingEventBrowserBindingSource);

            return contractInvoicingFormDataSet.HasChanges();
        }

        /// <summary>
        /// Fills the current item row from the picked product. It needs a current cell, and the
        /// values reach the data row only through EndEdit.
        /// </summary>
        private void getProductBtn_Click(object sender, EventArgs e)
        {
            if (Grid.CurrentCell == null) return;
            WorksheetProductBrowser browser = new WorksheetProductBrowser(true);
            if (browser.SafeShowDialog() == DialogResult.OK)
            {
                Grid.CurrentRow.Cells[descriptionColumn.Index].Value = browser.PName;
                Grid.CurrentRow.Cells[unitPriceColumn.Index].Value = browser.UnitPrice;
                Grid.CurrentRow.Cells[measureColumn.Index].Value = browser.MeasureUnit;
                // The tax id has to match an Id in the Tax list loaded for today, or the combo
                // cell has no entry to show for it.
                Grid.CurrentRow.Cells[taxIdColumn.Index].Value = browser.TaxId;
                Grid.EndEdit();
            }
        }

        /// <summary>
        /// Toolbar items created in InitializeComponent and appended to dataGridToolStrip, which is
        /// tied to Grid.
        /// </summary>
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripButton getProductBtn;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Releases the binding sources owned by components before the base class disposes the
            // controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle5 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle6 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle7 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle8 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle9 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle10 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle11 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle12 = new DataGridViewCellStyle();
            this.HeaderGroupBox = new System.Windows.Forms.GroupBox();
            this.SubjectTextLabel = new System.Windows.Forms.Label();
            this.contractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractInvoicingFormDataSet = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSet();
            this.NameTextLabel = new System.Windows.Forms.Label();
            this.PartnerTextLabel = new System.Windows.Forms.Label();
            this.VoucherNumTextLabel = new System.Windows.Forms.Label();
            this.PartnerLabel = new System.Windows.Forms.Label();
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.NameLabel = new System.Windows.Forms.Label();
            this.VoucherNumLabel = new System.Windows.Forms.Label();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.InvoicingGroupBox = new System.Windows.Forms.GroupBox();
            this.RateCombo = new Gardatra.Custom.CComboBox();
            this.contractInvoicingBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.DevizaCombo = new Gardatra.Custom.CComboBox();
            this.currencyBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.PaymentCombo = new Gardatra.Custom.CComboBox();
            this.paymentBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.FooterNoteLabel = new System.Windows.Forms.Label();
            this.LastInvoicingDateEdit = new Gardatra.Custom.DateEdit();
            this.HeaderNoteLabel = new System.Windows.Forms.Label();
            this.FooterNoteTextBox = new System.Windows.Forms.TextBox();
            this.HeaderNoteTextBox = new System.Windows.Forms.TextBox();
            this.LastInvoicingLabel = new System.Windows.Forms.Label();
            this.FullFilmentCombo = new Gardatra.Custom.CComboBox();
            this.PeriodCombo = new Gardatra.Custom.CComboBox();
            this.CurrencyLabel = new System.Windows.Forms.Label();
            this.FirstInvoicingDateEdit = new Gardatra.Custom.DateEdit();
            this.FullFilmentLabel = new Gardatra.Custom.TextLabel();
            this.ContractPartnerEdit = new Gardatra.Conto.Partner.PartnerEdit();
            this.FirstInvoicingLabel = new System.Windows.Forms.Label();
            this.PeriodLLabel = new Gardatra.Custom.TextLabel();
            this.ContractPartnerLabel = new System.Windows.Forms.Label();
            this.PaymentLabel = new System.Windows.Forms.Label();
            this.EventGroupBox = new System.Windows.Forms.GroupBox();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.dueDateColumn = new Gardatra.Custom.DateColumn();
            this.invoiceDateColumn = new Gardatra.Custom.DateColumn();
            this.voucherNumColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.evenContractIdColumn = new Gardatra.Custom.IdentityColumn();
            this.eventIdColumn = new Gardatra.Custom.IdentityColumn();
            this.invoiceIdColumn = new Gardatra.Custom.IdentityColumn();
            this.invoicingEventBrowserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.InvoicingItemGroupBox = new System.Windows.Forms.GroupBox();
            this.Grid = new Gardatra.Custom.CDataGrid();
            this.cNColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.descriptionColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.quantityColumn = new Gardatra.Custom.DecimalColumn();
            this.measureColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.unitPriceColumn = new Gardatra.Custom.DecimalColumn();
            this.taxIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.taxBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.contractInvoicingIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractInvoicingItemBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.dataGridToolStrip = new Gardatra.Custom.DataGridToolStrip();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.getProductBtn = new System.Windows.Forms.ToolStripButton();
            this.NotePanel = new System.Windows.Forms.Panel();
            this.NoteLabel = new System.Windows.Forms.Label();
            this.NoteTextBox = new System.Windows.Forms.TextBox();
            this.TopPanel = new System.Windows.Forms.Panel();
            this.contractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.ContractTableAdapter();
            this.contractInvoicingTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.ContractInvoicingTableAdapter();
            this.contractInvoicingItemTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.ContractInvoicingItemTableAdapter();
            this.invoicingEventBrowserTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.InvoicingEventBrowserTableAdapter();
            this.currencyTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.CurrencyTableAdapter();
            this.taxTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.TaxTableAdapter();
            this.contractInvoicingEventBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractInvoicingEventTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.ContractInvoicingEventTableAdapter();
            this.paymentTableAdapter = new Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters.PaymentTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.HeaderGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingFormDataSet)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.InvoicingGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.currencyBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.paymentBindingSource)).BeginInit();
            this.EventGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.invoicingEventBrowserBindingSource)).BeginInit();
            this.InvoicingItemGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Grid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.taxBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingItemBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip)).BeginInit();
            this.dataGridToolStrip.SuspendLayout();
            this.NotePanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingEventBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 515);
            this.FunctionPanel.Size = new System.Drawing.Size(824, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.splitContainer1);
            this.DataPanel.Controls.Add(this.TopPanel);
            this.DataPanel.Controls.Add(this.HeaderGroupBox);
            this.DataPanel.Padding = new System.Windows.Forms.Padding(6);
            this.DataPanel.Size = new System.Drawing.Size(824, 515);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(637, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(824, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(824, 554);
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
            this.HeaderGroupBox.Location = new System.Drawing.Point(6, 6);
            this.HeaderGroupBox.Name = "HeaderGroupBox";
            this.HeaderGroupBox.Size = new System.Drawing.Size(812, 61);
            this.HeaderGroupBox.TabIndex = 1;
            this.HeaderGroupBox.TabStop = false;
            this.HeaderGroupBox.Text = "Szerződés adatok";
            // 
            // SubjectTextLabel
            // 
            this.SubjectTextLabel.AutoSize = true;
            this.SubjectTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Subject", true));
            this.SubjectTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.SubjectTextLabel.Location = new System.Drawing.Point(463, 39);
            this.SubjectTextLabel.Name = "SubjectTextLabel";
            this.SubjectTextLabel.Size = new System.Drawing.Size(43, 14);
            this.SubjectTextLabel.TabIndex = 7;
            this.SubjectTextLabel.Text = "label1";
            // 
            // contractBindingSource
            // 
            this.contractBindingSource.DataMember = "Contract";
            this.contractBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // contractInvoicingFormDataSet
            // 
            this.contractInvoicingFormDataSet.DataSetName = "ContractInvoicingFormDataSet";
            this.contractInvoicingFormDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // NameTextLabel
            // 
            this.NameTextLabel.AutoSize = true;
            this.NameTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Name", true));
            this.NameTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.NameTextLabel.Location = new System.Drawing.Point(98, 39);
            this.NameTextLabel.Name = "NameTextLabel";
            this.NameTextLabel.Size = new System.Drawing.Size(43, 14);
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
            this.VoucherNumTextLabel.Location = new System.Drawing.Point(98, 18);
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
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Location = new System.Drawing.Point(6, 73);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer2);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.InvoicingItemGroupBox);
            this.splitContainer1.Size = new System.Drawing.Size(812, 436);
            this.splitContainer1.SplitterDistance = 249;
            this.splitContainer1.TabIndex = 2;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.InvoicingGroupBox);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.EventGroupBox);
            this.splitContainer2.Size = new System.Drawing.Size(812, 249);
            this.splitContainer2.SplitterDistance = 527;
            this.splitContainer2.TabIndex = 0;
            // 
            // InvoicingGroupBox
            // 
            this.InvoicingGroupBox.Controls.Add(this.RateCombo);
            this.InvoicingGroupBox.Controls.Add(this.label1);
            this.InvoicingGroupBox.Controls.Add(this.DevizaCombo);
            this.InvoicingGroupBox.Controls.Add(this.PaymentCombo);
            this.InvoicingGroupBox.Controls.Add(this.FooterNoteLabel);
            this.InvoicingGroupBox.Controls.Add(this.LastInvoicingDateEdit);
            this.InvoicingGroupBox.Controls.Add(this.HeaderNoteLabel);
            this.InvoicingGroupBox.Controls.Add(this.FooterNoteTextBox);
            this.InvoicingGroupBox.Controls.Add(this.HeaderNoteTextBox);
            this.InvoicingGroupBox.Controls.Add(this.LastInvoicingLabel);
            this.InvoicingGroupBox.Controls.Add(this.FullFilmentCombo);
            this.InvoicingGroupBox.Controls.Add(this.PeriodCombo);
            this.InvoicingGroupBox.Controls.Add(this.CurrencyLabel);
            this.InvoicingGroupBox.Controls.Add(this.FirstInvoicingDateEdit);
            this.InvoicingGroupBox.Controls.Add(this.FullFilmentLabel);
            this.InvoicingGroupBox.Controls.Add(this.ContractPartnerEdit);
            this.InvoicingGroupBox.Controls.Add(this.FirstInvoicingLabel);
            this.InvoicingGroupBox.Controls.Add(this.PeriodLLabel);
            this.InvoicingGroupBox.Controls.Add(this.ContractPartnerLabel);
            this.InvoicingGroupBox.Controls.Add(this.PaymentLabel);
            this.InvoicingGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.InvoicingGroupBox.Location = new System.Drawing.Point(0, 0);
            this.InvoicingGroupBox.Name = "InvoicingGroupBox";
            this.InvoicingGroupBox.Size = new System.Drawing.Size(527, 249);
            this.InvoicingGroupBox.TabIndex = 0;
            this.InvoicingGroupBox.TabStop = false;
            this.InvoicingGroupBox.Text = "Számlázási paraméterek";
            // 
            // RateCombo
            // 
            this.RateCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.RateCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.RateCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractInvoicingBindingSource, "RateTypeId", true));
            this.RateCombo.FormattingEnabled = true;
            this.RateCombo.Location = new System.Drawing.Point(368, 21);
            this.RateCombo.Name = "RateCombo";
            this.RateCombo.Size = new System.Drawing.Size(148, 21);
            this.RateCombo.TabIndex = 99;
            // 
            // contractInvoicingBindingSource
            // 
            this.contractInvoicingBindingSource.DataMember = "ContractInvoicing";
            this.contractInvoicingBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(245, 24);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(86, 13);
            this.label1.TabIndex = 98;
            this.label1.Text = "Árfolyam típus:*";
            // 
            // DevizaCombo
            // 
            this.DevizaCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.DevizaCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.DevizaCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractInvoicingBindingSource, "InvoiceCurrencyId", true));
            this.DevizaCombo.DataSource = this.currencyBindingSource;
            this.DevizaCombo.DisplayMember = "Id";
            this.DevizaCombo.FormattingEnabled = true;
            this.DevizaCombo.Location = new System.Drawing.Point(139, 20);
            this.DevizaCombo.Name = "DevizaCombo";
            this.DevizaCombo.Size = new System.Drawing.Size(85, 21);
            this.DevizaCombo.TabIndex = 80;
            this.DevizaCombo.ValueMember = "Id";
            // 
            // currencyBindingSource
            // 
            this.currencyBindingSource.DataMember = "Currency";
            this.currencyBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // PaymentCombo
            // 
            this.PaymentCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PaymentCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.PaymentCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractInvoicingBindingSource, "PaymentId", true));
            this.PaymentCombo.DataSource = this.paymentBindingSource;
            this.PaymentCombo.DisplayMember = "Name";
            this.PaymentCombo.FormattingEnabled = true;
            this.PaymentCombo.Location = new System.Drawing.Point(139, 73);
            this.PaymentCombo.Name = "PaymentCombo";
            this.PaymentCombo.Size = new System.Drawing.Size(148, 21);
            this.PaymentCombo.TabIndex = 97;
            this.PaymentCombo.ValueMember = "Id";
            // 
            // paymentBindingSource
            // 
            this.paymentBindingSource.DataMember = "Payment";
            this.paymentBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // FooterNoteLabel
            // 
            this.FooterNoteLabel.AutoSize = true;
            this.FooterNoteLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FooterNoteLabel.Location = new System.Drawing.Point(5, 203);
            this.FooterNoteLabel.Name = "FooterNoteLabel";
            this.FooterNoteLabel.Size = new System.Drawing.Size(101, 13);
            this.FooterNoteLabel.TabIndex = 90;
            this.FooterNoteLabel.Text = "Lábléc megjegyzés:";
            // 
            // LastInvoicingDateEdit
            // 
            this.LastInvoicingDateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.LastInvoicingDateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractInvoicingBindingSource, "LastInvoicing", true));
            this.LastInvoicingDateEdit.Location = new System.Drawing.Point(369, 47);
            this.LastInvoicingDateEdit.Name = "LastInvoicingDateEdit";
            this.LastInvoicingDateEdit.Size = new System.Drawing.Size(75, 21);
            this.LastInvoicingDateEdit.TabIndex = 82;
            this.LastInvoicingDateEdit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // HeaderNoteLabel
            // 
            this.HeaderNoteLabel.AutoSize = true;
            this.HeaderNoteLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.HeaderNoteLabel.Location = new System.Drawing.Point(7, 156);
            this.HeaderNoteLabel.Name = "HeaderNoteLabel";
            this.HeaderNoteLabel.Size = new System.Drawing.Size(99, 13);
            this.HeaderNoteLabel.TabIndex = 85;
            this.HeaderNoteLabel.Text = "Fejléc megjegyzés:";
            // 
            // FooterNoteTextBox
            // 
            this.FooterNoteTextBox.AcceptsReturn = true;
            this.FooterNoteTextBox.BackColor = System.Drawing.SystemColors.Window;
            this.FooterNoteTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractInvoicingBindingSource, "InvoiceFooterNote", true));
            this.FooterNoteTextBox.Location = new System.Drawing.Point(139, 200);
            this.FooterNoteTextBox.Multiline = true;
            this.FooterNoteTextBox.Name = "FooterNoteTextBox";
            this.FooterNoteTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.FooterNoteTextBox.Size = new System.Drawing.Size(378, 41);
            this.FooterNoteTextBox.TabIndex = 84;
            // 
            // HeaderNoteTextBox
            // 
            this.HeaderNoteTextBox.AcceptsReturn = true;
            this.HeaderNoteTextBox.BackColor = System.Drawing.SystemColors.Window;
            this.HeaderNoteTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractInvoicingBindingSource, "InvoiceHeaderNote", true));
            this.HeaderNoteTextBox.Location = new System.Drawing.Point(139, 153);
            this.HeaderNoteTextBox.Multiline = true;
            this.HeaderNoteTextBox.Name = "HeaderNoteTextBox";
            this.HeaderNoteTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.HeaderNoteTextBox.Size = new System.Drawing.Size(378, 41);
            this.HeaderNoteTextBox.TabIndex = 83;
            // 
            // LastInvoicingLabel
            // 
            this.LastInvoicingLabel.AutoSize = true;
            this.LastInvoicingLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.LastInvoicingLabel.Location = new System.Drawing.Point(245, 50);
            this.LastInvoicingLabel.Name = "LastInvoicingLabel";
            this.LastInvoicingLabel.Size = new System.Drawing.Size(118, 13);
            this.LastInvoicingLabel.TabIndex = 89;
            this.LastInvoicingLabel.Text = "Utolsó számlázás ideje:";
            // 
            // FullFilmentCombo
            // 
            this.FullFilmentCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FullFilmentCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.FullFilmentCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractInvoicingBindingSource, "FulfilmentType", true));
            this.FullFilmentCombo.FormattingEnabled = true;
            this.FullFilmentCombo.Location = new System.Drawing.Point(369, 99);
            this.FullFilmentCombo.Name = "FullFilmentCombo";
            this.FullFilmentCombo.Size = new System.Drawing.Size(148, 21);
            this.FullFilmentCombo.TabIndex = 96;
            // 
            // PeriodCombo
            // 
            this.PeriodCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PeriodCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.PeriodCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractInvoicingBindingSource, "PeriodTypeId", true));
            this.PeriodCombo.FormattingEnabled = true;
            this.PeriodCombo.Location = new System.Drawing.Point(139, 99);
            this.PeriodCombo.Name = "PeriodCombo";
            this.PeriodCombo.Size = new System.Drawing.Size(100, 21);
            this.PeriodCombo.TabIndex = 91;
            // 
            // CurrencyLabel
            // 
            this.CurrencyLabel.AutoSize = true;
            this.CurrencyLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.CurrencyLabel.Location = new System.Drawing.Point(7, 24);
            this.CurrencyLabel.Name = "CurrencyLabel";
            this.CurrencyLabel.Size = new System.Drawing.Size(102, 13);
            this.CurrencyLabel.TabIndex = 86;
            this.CurrencyLabel.Text = "Számlázási deviza:*";
            // 
            // FirstInvoicingDateEdit
            // 
            this.FirstInvoicingDateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FirstInvoicingDateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractInvoicingBindingSource, "FirstInvoicing", true));
            this.FirstInvoicingDateEdit.Location = new System.Drawing.Point(139, 47);
            this.FirstInvoicingDateEdit.Name = "FirstInvoicingDateEdit";
            this.FirstInvoicingDateEdit.Size = new System.Drawing.Size(75, 21);
            this.FirstInvoicingDateEdit.TabIndex = 81;
            this.FirstInvoicingDateEdit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // FullFilmentLabel
            // 
            this.FullFilmentLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FullFilmentLabel.Location = new System.Drawing.Point(275, 101);
            this.FullFilmentLabel.Name = "FullFilmentLabel";
            this.FullFilmentLabel.Size = new System.Drawing.Size(88, 13);
            this.FullFilmentLabel.TabIndex = 95;
            this.FullFilmentLabel.Text = "Teljesítés ideje:*";
            // 
            // ContractPartnerEdit
            // 
            this.ContractPartnerEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.ContractPartnerEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractInvoicingBindingSource, "InvoicePartnerId", true));
            this.ContractPartnerEdit.Location = new System.Drawing.Point(139, 126);
            this.ContractPartnerEdit.Name = "ContractPartnerEdit";
            this.ContractPartnerEdit.Size = new System.Drawing.Size(234, 21);
            this.ContractPartnerEdit.TabIndex = 94;
            // 
            // FirstInvoicingLabel
            // 
            this.FirstInvoicingLabel.AutoSize = true;
            this.FirstInvoicingLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FirstInvoicingLabel.Location = new System.Drawing.Point(7, 50);
            this.FirstInvoicingLabel.Name = "FirstInvoicingLabel";
            this.FirstInvoicingLabel.Size = new System.Drawing.Size(113, 13);
            this.FirstInvoicingLabel.TabIndex = 88;
            this.FirstInvoicingLabel.Text = "Első számlázás ideje:*";
            // 
            // PeriodLLabel
            // 
            this.PeriodLLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.PeriodLLabel.Location = new System.Drawing.Point(8, 100);
            this.PeriodLLabel.Name = "PeriodLLabel";
            this.PeriodLLabel.Size = new System.Drawing.Size(123, 13);
            this.PeriodLLabel.TabIndex = 92;
            this.PeriodLLabel.Text = "Számlázási gyakoriság:*";
            // 
            // ContractPartnerLabel
            // 
            this.ContractPartnerLabel.AutoSize = true;
            this.ContractPartnerLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ContractPartnerLabel.Location = new System.Drawing.Point(7, 129);
            this.ContractPartnerLabel.Name = "ContractPartnerLabel";
            this.ContractPartnerLabel.Size = new System.Drawing.Size(107, 13);
            this.ContractPartnerLabel.TabIndex = 93;
            this.ContractPartnerLabel.Text = "Számlázási partner:*";
            // 
            // PaymentLabel
            // 
            this.PaymentLabel.AutoSize = true;
            this.PaymentLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.PaymentLabel.Location = new System.Drawing.Point(7, 76);
            this.PaymentLabel.Name = "PaymentLabel";
            this.PaymentLabel.Size = new System.Drawing.Size(76, 13);
            this.PaymentLabel.TabIndex = 87;
            this.PaymentLabel.Text = "Fizetési mód:*";
            // 
            // EventGroupBox
            // 
            this.EventGroupBox.Controls.Add(this.Browser);
            this.EventGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.EventGroupBox.Location = new System.Drawing.Point(0, 0);
            this.EventGroupBox.Name = "EventGroupBox";
            this.EventGroupBox.Size = new System.Drawing.Size(281, 249);
            this.EventGroupBox.TabIndex = 0;
            this.EventGroupBox.TabStop = false;
            this.EventGroupBox.Text = "Számlázási adatok";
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
            this.dueDateColumn,
            this.invoiceDateColumn,
            this.voucherNumColumn,
            this.evenContractIdColumn,
            this.eventIdColumn,
            this.invoiceIdColumn});
            this.Browser.DataSource = this.invoicingEventBrowserBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(3, 17);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ShowOpenMulti = true;
            this.Browser.Size = new System.Drawing.Size(275, 229);
            this.Browser.TabIndex = 8;
            this.Browser.TopCount = 100;
            // 
            // dueDateColumn
            // 
            this.dueDateColumn.DataPropertyName = "DueDate";
            this.dueDateColumn.HeaderText = "Számlázandó";
            this.dueDateColumn.Name = "dueDateColumn";
            this.dueDateColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dueDateColumn.Width = 80;
            // 
            // invoiceDateColumn
            // 
            this.invoiceDateColumn.DataPropertyName = "InvoiceDate";
            this.invoiceDateColumn.HeaderText = "Számlázva";
            this.invoiceDateColumn.Name = "invoiceDateColumn";
            this.invoiceDateColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.invoiceDateColumn.Width = 80;
            // 
            // voucherNumColumn
            // 
            this.voucherNumColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.voucherNumColumn.DataPropertyName = "VoucherNum";
            this.voucherNumColumn.HeaderText = "Számlaszám";
            this.voucherNumColumn.Name = "voucherNumColumn";
            // 
            // evenContractIdColumn
            // 
            this.evenContractIdColumn.DataPropertyName = "ContractId";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.evenContractIdColumn.DefaultCellStyle = dataGridViewCellStyle4;
            this.evenContractIdColumn.HeaderText = "ContractId";
            this.evenContractIdColumn.Name = "evenContractIdColumn";
            this.evenContractIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.evenContractIdColumn.Visible = false;
            this.evenContractIdColumn.Width = 30;
            // 
            // eventIdColumn
            // 
            this.eventIdColumn.DataPropertyName = "Id";
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.eventIdColumn.DefaultCellStyle = dataGridViewCellStyle5;
            this.eventIdColumn.HeaderText = "Id";
            this.eventIdColumn.Name = "eventIdColumn";
            this.eventIdColumn.ReadOnly = true;
            this.eventIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.eventIdColumn.Visible = false;
            this.eventIdColumn.Width = 30;
            // 
            // invoiceIdColumn
            // 
            this.invoiceIdColumn.DataPropertyName = "InvoiceId";
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.invoiceIdColumn.DefaultCellStyle = dataGridViewCellStyle6;
            this.invoiceIdColumn.HeaderText = "InvoiceId";
            this.invoiceIdColumn.Name = "invoiceIdColumn";
            this.invoiceIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.invoiceIdColumn.Visible = false;
            this.invoiceIdColumn.Width = 30;
            // 
            // invoicingEventBrowserBindingSource
            // 
            this.invoicingEventBrowserBindingSource.DataMember = "InvoicingEventBrowser";
            this.invoicingEventBrowserBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // InvoicingItemGroupBox
            // 
            this.InvoicingItemGroupBox.Controls.Add(this.Grid);
            this.InvoicingItemGroupBox.Controls.Add(this.panel1);
            this.InvoicingItemGroupBox.Controls.Add(this.dataGridToolStrip);
            this.InvoicingItemGroupBox.Controls.Add(this.NotePanel);
            this.InvoicingItemGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.InvoicingItemGroupBox.Location = new System.Drawing.Point(0, 0);
            this.InvoicingItemGroupBox.Name = "InvoicingItemGroupBox";
            this.InvoicingItemGroupBox.Size = new System.Drawing.Size(812, 183);
            this.InvoicingItemGroupBox.TabIndex = 4;
            this.InvoicingItemGroupBox.TabStop = false;
            this.InvoicingItemGroupBox.Text = "Számlázási tételek";
            // 
            // Grid
            // 
            dataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.Grid.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle7;
            this.Grid.AutoGenerateColumns = false;
            this.Grid.BackgroundColor = System.Drawing.Color.White;
            this.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle8.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Grid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle8;
            this.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.cNColumn,
            this.descriptionColumn,
            this.quantityColumn,
            this.measureColumn,
            this.unitPriceColumn,
            this.taxIdColumn,
            this.idColumn,
            this.contractInvoicingIdColumn});
            this.Grid.DataSource = this.contractInvoicingItemBindingSource;
            this.Grid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Grid.Location = new System.Drawing.Point(3, 17);
            this.Grid.MultiSelect = false;
            this.Grid.Name = "Grid";
            this.Grid.Size = new System.Drawing.Size(806, 97);
            this.Grid.TabIndex = 3;
            // 
            // cNColumn
            // 
            this.cNColumn.DataPropertyName = "CN";
            this.cNColumn.HeaderText = "TEOR szám";
            this.cNColumn.Name = "cNColumn";
            this.cNColumn.Width = 75;
            // 
            // descriptionColumn
            // 
            this.descriptionColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.descriptionColumn.DataPropertyName = "Description";
            this.descriptionColumn.HeaderText = "Megnevezés";
            this.descriptionColumn.Name = "descriptionColumn";
            // 
            // quantityColumn
            // 
            this.quantityColumn.DataPropertyName = "Quantity";
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.quantityColumn.DefaultCellStyle = dataGridViewCellStyle9;
            this.quantityColumn.HeaderText = "Mennyiség";
            this.quantityColumn.Name = "quantityColumn";
            this.quantityColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.quantityColumn.Width = 80;
            // 
            // measureColumn
            // 
            this.measureColumn.DataPropertyName = "Measure";
            this.measureColumn.HeaderText = "M.egys.";
            this.measureColumn.Name = "measureColumn";
            this.measureColumn.Width = 55;
            // 
            // unitPriceColumn
            // 
            this.unitPriceColumn.DataPropertyName = "UnitPrice";
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.unitPriceColumn.DefaultCellStyle = dataGridViewCellStyle10;
            this.unitPriceColumn.HeaderText = "Egységár";
            this.unitPriceColumn.Name = "unitPriceColumn";
            this.unitPriceColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.unitPriceColumn.Width = 90;
            // 
            // taxIdColumn
            // 
            this.taxIdColumn.DataPropertyName = "TaxId";
            this.taxIdColumn.DataSource = this.taxBindingSource;
            this.taxIdColumn.DisplayMember = "ShortName";
            this.taxIdColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
            this.taxIdColumn.DisplayStyleForCurrentCellOnly = true;
            this.taxIdColumn.HeaderText = "ÁFA";
            this.taxIdColumn.Name = "taxIdColumn";
            this.taxIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.taxIdColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.taxIdColumn.ValueMember = "Id";
            this.taxIdColumn.Width = 55;
            // 
            // taxBindingSource
            // 
            this.taxBindingSource.DataMember = "Tax";
            this.taxBindingSource.DataSource = this.contractInvoicingFormDataSet;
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
            // contractInvoicingIdColumn
            // 
            this.contractInvoicingIdColumn.DataPropertyName = "ContractInvoicingId";
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractInvoicingIdColumn.DefaultCellStyle = dataGridViewCellStyle12;
            this.contractInvoicingIdColumn.HeaderText = "ContractInvoicingId";
            this.contractInvoicingIdColumn.Name = "contractInvoicingIdColumn";
            this.contractInvoicingIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.contractInvoicingIdColumn.Visible = false;
            this.contractInvoicingIdColumn.Width = 30;
            // 
            // contractInvoicingItemBindingSource
            // 
            this.contractInvoicingItemBindingSource.DataMember = "fContractInvoicingItemContractInvoicing";
            this.contractInvoicingItemBindingSource.DataSource = this.contractInvoicingBindingSource;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(173)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(3, 114);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(806, 1);
            this.panel1.TabIndex = 2;
            // 
            // dataGridToolStrip
            // 
            this.dataGridToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.dataGridToolStrip.DataGrid = this.Grid;
            this.dataGridToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.dataGridToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.dataGridToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator1,
            this.getProductBtn});
            this.dataGridToolStrip.Location = new System.Drawing.Point(3, 115);
            this.dataGridToolStrip.Name = "dataGridToolStrip";
            this.dataGridToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.dataGridToolStrip.Size = new System.Drawing.Size(806, 25);
            this.dataGridToolStrip.TabIndex = 1;
            this.dataGridToolStrip.Text = "dataGridToolStrip1";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // getProductBtn
            // 
            this.getProductBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.getProductBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.getProductBtn.Name = "getProductBtn";
            this.getProductBtn.Size = new System.Drawing.Size(134, 22);
            this.getProductBtn.Text = "Termék/Szolgáltatás";
            this.getProductBtn.Click += new System.EventHandler(this.getProductBtn_Click);
            // 
            // NotePanel
            // 
            this.NotePanel.Controls.Add(this.NoteLabel);
            this.NotePanel.Controls.Add(this.NoteTextBox);
            this.NotePanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.NotePanel.Location = new System.Drawing.Point(3, 140);
            this.NotePanel.Name = "NotePanel";
            this.NotePanel.Size = new System.Drawing.Size(806, 40);
            this.NotePanel.TabIndex = 4;
            // 
            // NoteLabel
            // 
            this.NoteLabel.AutoSize = true;
            this.NoteLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.NoteLabel.Location = new System.Drawing.Point(3, 0);
            this.NoteLabel.Name = "NoteLabel";
            this.NoteLabel.Size = new System.Drawing.Size(95, 13);
            this.NoteLabel.TabIndex = 14;
            this.NoteLabel.Text = "Tétel megjegyzés:";
            // 
            // NoteTextBox
            // 
            this.NoteTextBox.BackColor = System.Drawing.SystemColors.Window;
            this.NoteTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractInvoicingItemBindingSource, "Note", true));
            this.NoteTextBox.Dock = System.Windows.Forms.DockStyle.Right;
            this.NoteTextBox.Location = new System.Drawing.Point(104, 0);
            this.NoteTextBox.Multiline = true;
            this.NoteTextBox.Name = "NoteTextBox";
            this.NoteTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.NoteTextBox.Size = new System.Drawing.Size(702, 40);
            this.NoteTextBox.TabIndex = 1;
            // 
            // TopPanel
            // 
            this.TopPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TopPanel.Location = new System.Drawing.Point(6, 67);
            this.TopPanel.Name = "TopPanel";
            this.TopPanel.Size = new System.Drawing.Size(812, 6);
            this.TopPanel.TabIndex = 0;
            // 
            // contractTableAdapter
            // 
            this.contractTableAdapter.ClearBeforeFill = true;
            // 
            // contractInvoicingTableAdapter
            // 
            this.contractInvoicingTableAdapter.ClearBeforeFill = true;
            // 
            // contractInvoicingItemTableAdapter
            // 
            this.contractInvoicingItemTableAdapter.ClearBeforeFill = true;
            // 
            // invoicingEventBrowserTableAdapter
            // 
            this.invoicingEventBrowserTableAdapter.ClearBeforeFill = true;
            // 
            // currencyTableAdapter
            // 
            this.currencyTableAdapter.ClearBeforeFill = true;
            // 
            // taxTableAdapter
            // 
            this.taxTableAdapter.ClearBeforeFill = true;
            // 
            // contractInvoicingEventBindingSource
            // 
            this.contractInvoicingEventBindingSource.DataMember = "ContractInvoicingEvent";
            this.contractInvoicingEventBindingSource.DataSource = this.contractInvoicingFormDataSet;
            // 
            // contractInvoicingEventTableAdapter
            // 
            this.contractInvoicingEventTableAdapter.ClearBeforeFill = true;
            // 
            // paymentTableAdapter
            // 
            this.paymentTableAdapter.ClearBeforeFill = true;
            // 
            // ContractInvoicingForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(824, 609);
            this.MinimumSize = new System.Drawing.Size(263, 133);
            this.Name = "ContractInvoicingForm";
            this.Text = "Számlázási adatok";
            this.Load += new System.EventHandler(this.ContractInvoicingForm_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.HeaderGroupBox.ResumeLayout(false);
            this.HeaderGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingFormDataSet)).EndInit();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            this.InvoicingGroupBox.ResumeLayout(false);
            this.InvoicingGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.currencyBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.paymentBindingSource)).EndInit();
            this.EventGroupBox.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.invoicingEventBrowserBindingSource)).EndInit();
            this.InvoicingItemGroupBox.ResumeLayout(false);
            this.InvoicingItemGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Grid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.taxBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingItemBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip)).EndInit();
            this.dataGridToolStrip.ResumeLayout(false);
            this.dataGridToolStrip.PerformLayout();
            this.NotePanel.ResumeLayout(false);
            this.NotePanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractInvoicingEventBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

    }
}
