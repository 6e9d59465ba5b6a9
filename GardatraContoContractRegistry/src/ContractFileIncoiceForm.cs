/*
 * Shows a dialog that links an invoice file to a contract file for one tax year by editing a
 * single ContractFileInvoice row of a typed dataset through two combo boxes. The constructor
 * stores the ids. When the tax year id is 0, it loads the selectable tax years and fails if there
 * are none. On load, the form either reads the existing row and locks the year, or adds a new
 * empty row. Choosing a year reloads the invoice files for that year. The overridden DialogBase
 * hooks validate the selection, report pending changes, roll them back, or save the row and a
 * change log in one transaction.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Data.SqlClient;
using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Util;
using Gardatra.Conto.Data;
using Gardatra.Conto.Login;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Szerződésálomyhoz számlatömb hozzáadása
    /// </summary>
    public class ContractFileIncoiceForm : DialogBase
    {
        private CComboBox TaxYearCombo;
        private Label TaxYearLabel;
        private ContractFileFormDataSet contractFileFormDataSet;
        private BindingSource taxYearBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.TaxYearTableAdapter taxYearTableAdapter;
        private Label InvoiceFileLabel;
        private CComboBox InvoiceFileCombo;
        private BindingSource invoiceFileBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.InvoiceFileTableAdapter invoiceFileTableAdapter;
        private BindingSource contractFileInvoiceBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileInvoiceTableAdapter contractFileInvoiceTableAdapter;
        /// <summary>
        /// Keys for the edited row; mTaxYearId of 0 marks a new assignment and is later overwritten
        /// by the tax year combo, while mAvatarId is only passed on to the change log.
        /// </summary>
        private int mFileId = 0;
        private int mTaxYearId = 0;
        private int mAvatarId = 0;
        private IContainer components = null;

        /// <summary>
        /// Konstruktor
        /// </summary>
        /// <param name="AFileId">Azonosító</param>
        /// <param name="TYearId">Adóév Azonosító</param>
        /// <param name="AvatarId">Szerződés azonosító</param>
        public ContractFileIncoiceForm(int AFileId, int TYearId, int AvatarId)
        {
            InitializeComponent();
            base.SetConnection();
            mFileId = AFileId;
            mTaxYearId = TYearId;
            mAvatarId = AvatarId;

            // The TaxYear table is filled from FillNotUsed for this file. An empty result throws
            // inside the constructor, so no dialog object is created. In the new-record path the
            // Load handler does not refill TaxYear, so these rows stay the combo's choices.
            if (TYearId == 0)
            {
                taxYearTableAdapter.FillNotUsed(contractFileFormDataSet.TaxYear, AFileId);
                if (contractFileFormDataSet.TaxYear.Rows.Count == 0)
                {
                    throw new InvalidValueException("Minden adóévhez van megadott számlatömb!");
                }
            }
        }

        /// <summary>
        /// Ablak betöltése
        /// </summary>
        private void ContractFileIncoiceForm_Load(object sender, EventArgs e)
        {
            // For a new record mTaxYearId is still 0 here; the list is refilled once a year is
            // chosen.
            invoiceFileTableAdapter.Fill(contractFileFormDataSet.InvoiceFile, mTaxYearId);
            if (mTaxYearId != 0)
            {
                //Szerződésfájlhoz rendelt szálmlatömb adatai
                taxYearTableAdapter.Fill(contractFileFormDataSet.TaxYear);
                contractFileInvoiceTableAdapter.Fill(contractFileFormDataSet.ContractFileInvoice, mFileId, mTaxYearId);
                // The year identifies the loaded row, so it stays fixed when editing.
                TaxYearCombo.Enabled = false;
            }
            else
            {
                //Új számlatömb hozzáadása
                IsNewRec = true;
                // The new row starts with TaxYearId 0 and InvoiceFileId 0; clearing the year
                // selection leaves OnPreValidate to demand real choices.
                ContractFileFormDataSet.ContractFileInvoiceRow row = contractFileFormDataSet.ContractFileInvoice.NewContractFileInvoiceRow();
                row.ContractFileId = mFileId;
                row.TaxYearId = mTaxYearId;
                row.InvoiceFileId = 0;
                contractFileFormDataSet.ContractFileInvoice.AddContractFileInvoiceRow(row);
                TaxYearCombo.SelectedIndex = -1;
            }
        }

        /// <summary>
        /// Ellenőrzések
        /// </summary>
        protected override void OnPreValidate()
        {
            base.OnPreValidate();
            // SelectedValue is null when nothing is selected in either combo.
            if ((TaxYearCombo.SelectedValue == null) || (InvoiceFileCombo.SelectedValue == null))
            {
                throw new InvalidValueException(CMessageBox.MsgErrNotNull);
            }
        }

        /// <summary>
        /// Rcord Módisítása
        /// </summary>
        protected override void AcceptChanges()
        {
            UpdateAll();
        }

        /// <summary>
        /// Táblák módosítása
        /// </summary>
        private void UpdateAll()
        {
            // The connection is opened here so that the adapter update and StoreRecordChangeLog
            // share one transaction.
            SqlConnection dbConn = contractFileInvoiceTableAdapter.Connection;
            dbConn.Open();
            SqlTransaction dbTran = dbConn.BeginTransaction();
            try
            {
                contractFileInvoiceTableAdapter.Connection = dbConn;
                contractFileInvoiceTableAdapter.Transaction = dbTran;
                // The change log is built before Update. Update runs on a copy of the pending
                // changes, so the rows here keep their states until Commit.
                string changeLogText = ChangeLog.MakeRecordChangeLog(contractFileFormDataSet.ContractFileInvoice);
                // GetChanges returns null when no row changed; Update is then skipped, but the
                // change log is still stored.
                DataTable changes = contractFileFormDataSet.ContractFileInvoice.GetChanges();
                if (changes != null)
                {
                    contractFileInvoiceTableAdapter.Update(changes);
                }
                ChangeLog.StoreRecordChangeLog(changeLogText, mAvatarId, ContoUser.Id, dbConn, dbTran);
                dbTran.Commit();
                // Rows are accepted only after Commit; on failure the rollback leaves them
                // pending, so a retry sends them again.
                contractFileFormDataSet.AcceptChanges();
            }
            catch (Exception f)
            {
                dbTran.Rollback();
                throw (f);
            }
            finally
            {
                // Runs on success and failure, so the connection never stays open.
                dbConn.Close();
            }
        }

        /// <summary>
        /// Visszavonás
        /// </summary>
        protected override void RejectChanges()
        {
            // Discards both the added new row and any edits to a loaded row.
            contractFileFormDataSet.RejectChanges();
        }

        /// <summary>
        /// HasChanges
        /// </summary>
        /// <returns>True vagy False</returns>
        protected override bool HasChanges()
        {
            // The current binding edit is ended first, so a value just picked in a combo counts as
            // a change.
            Developer.EndEditBinding(contractFileInvoiceBindingSource);
            return contractFileFormDataSet.HasChanges();
        }

        /// <summary>
        /// Adóév beolvasása
        /// </summary>
        private void TaxYearCombo_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (TaxYearCombo.SelectedValue != null)
            {
                // The value is the Id column set as ValueMember. Because ClearBeforeFill is true,
                // the refill drops the previous year's invoice files.
                mTaxYearId = (int)TaxYearCombo.SelectedValue;
                invoiceFileTableAdapter.Fill(contractFileFormDataSet.InvoiceFile, mTaxYearId);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Binds each combo's SelectedValue to TaxYearId or InvoiceFileId of the edited row, while
        /// their lists come from the TaxYear and InvoiceFile tables of the same dataset.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.TaxYearCombo = new CComboBox();
            this.taxYearBindingSource = new BindingSource(this.components);
            this.contractFileFormDataSet = new ContractFileFormDataSet();
            this.TaxYearLabel = new Label();
            this.taxYearTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.TaxYearTableAdapter();
            this.InvoiceFileLabel = new Label();
            this.InvoiceFileCombo = new CComboBox();
            this.invoiceFileBindingSource = new BindingSource(this.components);
            this.invoiceFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.InvoiceFileTableAdapter();
            this.contractFileInvoiceBindingSource = new BindingSource(this.components);
            this.contractFileInvoiceTableAdapter = new Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters.ContractFileInvoiceTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((ISupportInitialize)(this.taxYearBindingSource)).BeginInit();
            ((ISupportInitialize)(this.contractFileFormDataSet)).BeginInit();
            ((ISupportInitialize)(this.invoiceFileBindingSource)).BeginInit();
            ((ISupportInitialize)(this.contractFileInvoiceBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new Point(0, 65);
            this.FunctionPanel.Size = new Size(305, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.InvoiceFileCombo);
            this.DataPanel.Controls.Add(this.InvoiceFileLabel);
            this.DataPanel.Controls.Add(this.TaxYearCombo);
            this.DataPanel.Controls.Add(this.TaxYearLabel);
            this.DataPanel.Size = new Size(305, 65);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new Point(118, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new Size(305, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new Size(305, 104);
            // 
            // TaxYearCombo
            // 
            this.TaxYearCombo.DataBindings.Add(new Binding("SelectedValue", this.contractFileInvoiceBindingSource, "TaxYearId", true));
            this.TaxYearCombo.DataSource = this.taxYearBindingSource;
            this.TaxYearCombo.DisplayMember = "Name";
            this.TaxYearCombo.FormattingEnabled = true;
            this.TaxYearCombo.Location = new Point(86, 8);
            this.TaxYearCombo.Name = "TaxYearCombo";
            this.TaxYearCombo.Size = new Size(209, 21);
            this.TaxYearCombo.TabIndex = 3;
            this.TaxYearCombo.ValueMember = "Id";
            this.TaxYearCombo.SelectionChangeCommitted += new EventHandler(this.TaxYearCombo_SelectionChangeCommitted);
            // 
            // taxYearBindingSource
            // 
            this.taxYearBindingSource.DataMember = "TaxYear";
            this.taxYearBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // contractFileFormDataSet
            // 
            this.contractFileFormDataSet.DataSetName = "ContractFileFormDataSet";
            this.contractFileFormDataSet.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema;
            // 
            // TaxYearLabel
            // 
            this.TaxYearLabel.AutoSize = true;
            this.TaxYearLabel.ImeMode = ImeMode.NoControl;
            this.TaxYearLabel.Location = new Point(6, 11);
            this.TaxYearLabel.Name = "TaxYearLabel";
            this.TaxYearLabel.Size = new Size(48, 13);
            this.TaxYearLabel.TabIndex = 2;
            this.TaxYearLabel.Text = "Adóév:*";
            // 
            // taxYearTableAdapter
            // 
            this.taxYearTableAdapter.ClearBeforeFill = true;
            // 
            // InvoiceFileLabel
            // 
            this.InvoiceFileLabel.AutoSize = true;
            this.InvoiceFileLabel.Location = new Point(6, 38);
            this.InvoiceFileLabel.Name = "InvoiceFileLabel";
            this.InvoiceFileLabel.Size = new Size(74, 13);
            this.InvoiceFileLabel.TabIndex = 4;
            this.InvoiceFileLabel.Text = "Számlatömb:*";
            // 
            // InvoiceFileCombo
            // 
            this.InvoiceFileCombo.DataBindings.Add(new Binding("SelectedValue", this.contractFileInvoiceBindingSource, "InvoiceFileId", true));
            this.InvoiceFileCombo.DataSource = this.invoiceFileBindingSource;
            this.InvoiceFileCombo.DisplayMember = "Name";
            this.InvoiceFileCombo.FormattingEnabled = true;
            this.InvoiceFileCombo.Location = new Point(86, 35);
            this.InvoiceFileCombo.Name = "InvoiceFileCombo";
            this.InvoiceFileCombo.Size = new Size(209, 21);
            this.InvoiceFileCombo.TabIndex = 5;
            this.InvoiceFileCombo.ValueMember = "Id";
            // 
            // invoiceFileBindingSource
            // 
            this.invoiceFileBindingSource.DataMember = "InvoiceFile";
            this.invoiceFileBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // invoiceFileTableAdapter
            // 
            this.invoiceFileTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileInvoiceBindingSource
            // 
            this.contractFileInvoiceBindingSource.DataMember = "ContractFileInvoice";
            this.contractFileInvoiceBindingSource.DataSource = this.contractFileFormDataSet;
            // 
            // contractFileInvoiceTableAdapter
            // 
            this.contractFileInvoiceTableAdapter.ClearBeforeFill = true;
            // 
            // ContractFileIncoiceForm
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(305, 159);
            this.Name = "ContractFileIncoiceForm";
            this.Text = "Számlatömb szerződés állományhoz";
            this.Load += new EventHandler(this.ContractFileIncoiceForm_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.DataPanel.PerformLayout();
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            ((ISupportInitialize)(this.taxYearBindingSource)).EndInit();
            ((ISupportInitialize)(this.contractFileFormDataSet)).EndInit();
            ((ISupportInitialize)(this.invoiceFileBindingSource)).EndInit();
            ((ISupportInitialize)(this.contractFileInvoiceBindingSource)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
