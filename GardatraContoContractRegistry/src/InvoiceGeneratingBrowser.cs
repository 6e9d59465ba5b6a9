/*
 * Lists the contracts of a chosen contract file that are due for invoicing up to a chosen date,
 * and creates one invoice for each listed contract when the action runs. OnPerformAction checks
 * the filters and finds the invoice pad linked to the file for the invoice date's tax year. It
 * refuses an invoice date earlier than the pad's last one, then walks the grid rows on one shared
 * connection, giving each row its own transaction and calling InvoiceGenerate. InvoiceGenerate
 * builds an InvoiceWriter from the contract's items, partner and pad notes, saves it, and stores
 * the new invoice id on the matching invoicing event. Afterwards rows that failed stay listed with
 * their error text, and the rest are deleted from the list; Refill reloads the list and RowEnter
 * shows the error panel for failed rows.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Db;
using Gardatra.Custom;
using Gardatra.Util;
using Gardatra.Conto.Data;
using Gardatra.Conto.Invoice.InvoiceBuilder;

namespace Gardatra.Conto.ContractRegistry
{
    public partial class InvoiceGeneratingBrowser : ActionBase
    {
        /// <summary>
        /// Contract row being invoiced, shared between InvoiceGenerate (set by FindById) and the
        /// cleanup loop in OnPerformAction, which reuses it as its cursor.
        /// </summary>
        private InvoiceGeneratingBrowserDataSet.ContractIncoicingBrowserRow iRow = null;
        /// <summary>
        /// Loaded from the invoice date in OnPerformAction; its Id selects which pad is linked to
        /// the contract file.
        /// </summary>
        private TaxYear tYear = new TaxYear();

        public InvoiceGeneratingBrowser() {
            InitializeComponent();
            SetConnection();
        }
        /// <summary>
        /// Fills the contract file list; with exactly one file the combo keeps its bound first
        /// position, otherwise the selection is cleared so the user must pick a file.
        /// </summary>
        private void InvoiceGeneratingBrowser_Load(object sender, EventArgs e) {
            contractFileTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.ContractFile);
            if (this.invoiceGeneratingBrowserDataSet.ContractFile.Rows.Count != 1)
                FileCombo.SelectedIndex = -1;
            // Hidden until RowEnter lands on a row marked with an error.
            ErrorPanel.Visible = false;
        }
        /// <summary>
        /// Runs the whole generation: validate, resolve the pad, check the invoice date, confirm,
        /// generate per row, report, then prune successful rows from the list.
        /// </summary>
        protected override void OnPerformAction() {
            int fileId;
            DateTime fdate, InvoiceDate;
            Boolean isClosedConnection;
            Int32 successNum;
            WaitBox w;
            SqlConnection activeConnection;
            SqlTransaction activeTransaction;
            // Nothing to generate; returns without a message.
            if (Browser.RowCount == 0)
                return;

            // File and due date are the same filters Refill needs; the invoice date may be empty
            // and is defaulted further down.
            if (FileCombo.SelectedValue == null || DateEdit.DataField.IsNull) {
                CMessageBox.Warning(this, CMessageBox.MsgErrNotNull);
                return;
            }

            Developer.EndEditBinding(contractIncoicingBrowserBindingSource);
            // An empty invoice date is defaulted below from the pad, so the pad is then found by today's tax year.
            this.tYear.Load(InvoiceDateEdit.DataField.IsNull ? DateTime.Today : (DateTime)InvoiceDateEdit.Value);
            // Pad lookup for the tax year and the selected file; an empty result means no pad and
            // the run stops.
            contractFileInvoiceFileTableAdapter.Fill(invoiceGeneratingBrowserDataSet.ContractFileInvoiceFile, tYear.Id, (int)FileCombo.SelectedValue);
            if (invoiceGeneratingBrowserDataSet.ContractFileInvoiceFile.Rows.Count == 0) {
                CMessageBox.Warning(this, "A számla kelte dátumhoz nem tartozik kapcsolódó számlatömb!");
                return;
            }

            // When several pads come back, only the first row's pad is used for every contract in
            // this run.
            fileId = (Int32)invoiceGeneratingBrowserDataSet.ContractFileInvoiceFile.Rows[0][invoiceGeneratingBrowserDataSet.ContractFileInvoiceFile.InvoiceFileIdColumn];

            // ellenőrizzük a dátumot
            getMaxIncoiceDateTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.GetMaxIncoiceDate, fileId);
            // The pad's latest invoice date is the lower bound for the new invoice date.
            fdate = (DateTime)invoiceGeneratingBrowserDataSet.GetMaxIncoiceDate.Rows[0][invoiceGeneratingBrowserDataSet.GetMaxIncoiceDate.MaxIncoiceDateColumn];
            // Example: if the pad's last invoice is dated the 10th, an empty field becomes the
            // 10th, an entry of the 9th is refused, and the 10th itself is accepted because the
            // test is strictly less than.
            if (InvoiceDateEdit.DataField.IsNull) {
                InvoiceDateEdit.Value = fdate;
            }
            else if ((DateTime)InvoiceDateEdit.Value < fdate) {
                InvoiceDate = (DateTime)InvoiceDateEdit.Value;
                CMessageBox.Warning(this, "A számla kelte nem lehet kisebb, mint az utolsó számla kelte (" 
                    + fdate.ToShortDateString() 
                    + ")");
                return;
            }

            // Button2 makes No the default answer, so pressing Enter cancels.
            if (CMessageBox.Show(this, 
                    "Művelet indulhat?",
                    String.Empty,
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2,
                    String.Empty) == DialogResult.No)
                return;

            // Remembers whether this method opened the connection, so that it closes only a
            // connection it opened itself.
            isClosedConnection = false;
            successNum = 0;

            w = new WaitBox();
            w.Line = "Számla generálás";
            w.Start("Számla generálás", false);

            // All rows share this connection; InvoiceGenerate hands it to every adapter and to the
            // InvoiceWriter.
            activeConnection = ConnectionManager.GetSqlConnection();
            if (activeConnection.State == ConnectionState.Closed) {
                activeConnection.Open();
                isClosedConnection = true;
            }

            activeTransaction = null;
            foreach (DataGridViewRow r in Browser.Rows)
            {
                try
                {
                    // One transaction per contract: a failure rolls back only that contract's
                    // invoice and event update, while earlier commits stay.
                    activeTransaction = activeConnection.BeginTransaction();

                    // The contract id comes from the hidden id column and is looked up again in
                    // the dataset by InvoiceGenerate.
                    InvoiceGenerate(fileId, (int)r.Cells[idColumn.Index].Value, activeConnection, activeTransaction);

                    activeTransaction.Commit();
                    successNum++;
                    // Progress text such as "[ 3] - number: partner", counting committed invoices
                    // only.
                    w.Line = "[ " + successNum + "] - " + r.Cells[voucherNumColumn.Index].Value.ToString() + ": " + r.Cells[partnerNameColumn.Index].Value.ToString();
                }
                catch (Exception ex)
                {
                    // Written into the bound cells, so the row keeps IsError 1 and its message;
                    // the cleanup loop then keeps it, and RowEnter shows the message.
                    r.Cells[errorMessageColumn.Index].Value = ex.Message;
                    r.Cells[isErrorColumn.Index].Value = 1;
                    activeTransaction.Rollback();
                }
            }
            w.Stop();

            // The summary counts committed contracts only; failed rows are reported through their
            // own error text.
            if (successNum == 0)
            {
                CMessageBox.Warning(this, "Nem sikerült számlát generálni");
            }
            else
            {
                CMessageBox.Success(this, successNum + " számla sikeresen legenerálva");
            }

            // Leaves a connection that was already open when the run started open.
            if (isClosedConnection)
                activeConnection.Close();

            // Mono's grid, told of each removed row, moves its current row onto a row it is about to
            // remove and raises RowEnter for it, whose cells are then empty; so the list is given to the grid once, after.
            Browser.DataSource = null;
            // kitörölni a hiba nélküli
            for (int i = (invoiceGeneratingBrowserDataSet.ContractIncoicingBrowser.Count - 1); i > -1; i--)
            {
                // Walks the table from its last row down to the first; iRow is reused here as the
                // loop cursor.
                iRow = (InvoiceGeneratingBrowserDataSet.ContractIncoicingBrowserRow)this.invoiceGeneratingBrowserDataSet.ContractIncoicingBrowser.Rows[i];
                // Rows removed with "Sor eltávolítás" are deleted rows here and are skipped.
                if(iRow.RowState != DataRowState.Deleted && iRow.IsError == 0)
                {
                    // Rows without an error are marked deleted, so only failed rows remain listed
                    // for correction and another run.
                    invoiceGeneratingBrowserDataSet.ContractIncoicingBrowser.Rows[i].Delete();
                }
            }
            // Rebinding shows the pruned list in one step.
            Browser.DataSource = contractIncoicingBrowserBindingSource;
        }
        /// <summary>
        /// Builds and saves one invoice for contractId on the pad invoiceFileId, inside the
        /// caller's transaction; any exception is caught by the caller, which rolls back and
        /// records the message on the row.
        /// </summary>
        private void InvoiceGenerate(int invoiceFileId, int contractId, SqlConnection workConnection, SqlTransaction workTransaction) {
            // Each call reassigns connection and transaction, so these adapters' reads and writes
            // join the current row's transaction.
            this.invoiceFileNoteTableAdapter.Connection = workConnection;
            this.invoiceFileNoteTableAdapter.Transaction = workTransaction;
            this.invoiceFileTableAdapter.Connection = workConnection;
            this.invoiceFileTableAdapter.Transaction = workTransaction;
            this.paymentTableAdapter.Connection = workConnection;
            this.paymentTableAdapter.Transaction = workTransaction;
            this.contractInvoicingItemTableAdapter.Connection = workConnection;
            this.contractInvoicingItemTableAdapter.Transaction = workTransaction;
            this.taxTableAdapter.Connection = workConnection;
            this.taxTableAdapter.Transaction = workTransaction;
            this.partnerTableAdapter.Connection = workConnection;
            this.partnerTableAdapter.Transaction = workTransaction;
            this.contractInvoicingEventTableAdapter.Connection = workConnection;
            this.contractInvoicingEventTableAdapter.Transaction = workTransaction;

            iRow = null;
            // The contract must be in the loaded browser table; otherwise the exception below,
            // whose message is empty, becomes the row's error text.
            iRow = invoiceGeneratingBrowserDataSet.ContractIncoicingBrowser.FindById(contractId);

            if (iRow == null)
            {
                throw new Exception();
            }

            // rögzítjük az adózót, hátha helyben kell szerkeszteni
            this.partnerTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.Partner, iRow.PartnerId);

            // Pad notes in the language named by the system profile's default-language setting.
            this.invoiceFileNoteTableAdapter.Fill(invoiceGeneratingBrowserDataSet.InvoiceFileNote, invoiceFileId, SystemProfile.GetValueAsString("Data.Language.Default"));
            this.invoiceFileTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.InvoiceFile, invoiceFileId);
            // The pad row supplies the DomesticTaxTypeId and the RoundItem, RoundVat and
            // RoundTotal flags used for every item.
            InvoiceGeneratingBrowserDataSet.InvoiceFileRow invoiceFileRow = (InvoiceGeneratingBrowserDataSet.InvoiceFileRow)this.invoiceGeneratingBrowserDataSet.InvoiceFile.Rows[0];

            InvoiceWriter internalInvoice = new InvoiceWriter(invoiceFileId, workConnection, workTransaction);

            // Itt betöltjük a fieldbe a 'HUF'-os valutához rendelt számlaszámot, ha van ilyen,
            Int32 defBankAccountId = 0;

            // HUF bank account: a single row gives its account; with several rows the one flagged
            // default wins (the last one if several are flagged); with none the id stays 0.
            this.invoiceFileCurrencyTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency, invoiceFileId, "HUF");
            if (this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency.Rows.Count > 0)
            {
                if (this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency.Rows.Count == 1)
                {
                    defBankAccountId = (Int32)this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency.Rows[0][this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency.BankAccountIdColumn];
                }
                else
                {
                    foreach (InvoiceGeneratingBrowserDataSet.InvoiceFileCurrencyRow currencyRow in this.invoiceGeneratingBrowserDataSet.InvoiceFileCurrency.Rows)
                    {
                        if (currencyRow.IsDefault == true)
                        {
                            defBankAccountId = currencyRow.BankAccountId;
                        }
                    }
                }
            }

            // The whole Payment table is loaded and searched by the contract's payment id.
            this.paymentTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.Payment);
            InvoiceGeneratingBrowserDataSet.PaymentRow pRow = this.invoiceGeneratingBrowserDataSet.Payment.FindById(iRow.PaymentId);
            if (pRow != null)
            {
                // Due date is the invoice date plus the payment's Prompt days, e.g. Prompt 8 gives
                // a date 8 days after the invoice date; with no payment row DueDate keeps the
                // writer's own value.
                internalInvoice.DueDate = ((DateTime)InvoiceDateEdit.Value).AddDays(pRow.Prompt);
            }
            internalInvoice.InvoiceDate = (DateTime)InvoiceDateEdit.Value;
            // Type 2 takes fulfilment and completion from the due date, so DueDate must already be
            // set above; any other type uses the invoice date.
            if (iRow.FulfilmentType == 2)       // szállítási dátum
            {
                internalInvoice.FulfilmentDate = internalInvoice.DueDate;
                internalInvoice.CompletionDate = internalInvoice.DueDate;
            }
            else        // szamla kelte        
            {
                internalInvoice.FulfilmentDate = internalInvoice.InvoiceDate;
                internalInvoice.CompletionDate = internalInvoice.InvoiceDate;
            }

            internalInvoice.ContinousFulfilment = false;
            internalInvoice.Deposit = false;
            internalInvoice.Electronic = false;
            internalInvoice.CurrencyId = "HUF";
            internalInvoice.BankAccountId = defBankAccountId;
            internalInvoice.PaymentId = iRow.PaymentId;

            // HUF invoices use rate 1 for both amount and tax.
            internalInvoice.CurrencyRate = 1.0M;
            internalInvoice.TaxCurrencyRate = internalInvoice.CurrencyRate;

            Int32 vatType = 0;     // ÁFA csoport - internal
            Int32 domesticTaxType = 0;  // domestic
            // Item numbers run 1, 2, 3 in the order the contract items are read.
            Int32 itemNr = 0;

            // Itt futtatjuk be a ContractInvoiceciingItem-et
            this.contractInvoicingItemTableAdapter.Fill(invoiceGeneratingBrowserDataSet.ContractInvoicingItem, iRow.ContractId);
            foreach (InvoiceGeneratingBrowserDataSet.ContractInvoicingItemRow contractInvoicingItemRow in this.invoiceGeneratingBrowserDataSet.ContractInvoicingItem.Rows)
            {
                itemNr++;

                // Missing values default to description "x", quantity 1 and unit price 1.
                InvoiceItemRow insertRow = new InvoiceItemRow();
                insertRow.ItemNr = itemNr;
                if (contractInvoicingItemRow.IsCNNull() == false) { insertRow.CN = contractInvoicingItemRow.CN; };
                if (contractInvoicingItemRow.IsMeasureNull() == false) { insertRow.MeasureDefault = contractInvoicingItemRow.Measure; };
                insertRow.DescriptionDefault = "x";
                if (contractInvoicingItemRow.IsDescriptionNull() == false) { insertRow.DescriptionDefault = contractInvoicingItemRow.Description; };
                insertRow.Quantity = 1.0M;
                if (contractInvoicingItemRow.IsQuantityNull() == false) { insertRow.Quantity = contractInvoicingItemRow.Quantity; };
                if (contractInvoicingItemRow.IsTaxIdNull() == false)
                {
                    insertRow.TaxId = contractInvoicingItemRow.TaxId;
                    vatType = contractInvoicingItemRow.TaxId;
                };
                if (invoiceFileRow.IsDomesticTaxTypeIdNull() == false)
                {
                    insertRow.TaxTypeId = invoiceFileRow.DomesticTaxTypeId;
                    domesticTaxType = invoiceFileRow.DomesticTaxTypeId;
                };

                insertRow.UnitPrice = 1.0M;
                if (contractInvoicingItemRow.IsUnitPriceNull() == false) { insertRow.UnitPrice = contractInvoicingItemRow.UnitPrice; };

                // Itt a fieldből leolvassuk, hogy mennyi is valójában az article QuantityPrice-a
                insertRow.Amount = insertRow.UnitPrice * insertRow.Quantity;
                // Example: unit price 1234.565 times quantity 2 is 2469.13 at two decimals, or
                // 2469 when RoundItem is set.
                if (invoiceFileRow.RoundItem == true)
                {
                    insertRow.Amount = Math.Round(insertRow.Amount.Value, 0, MidpointRounding.AwayFromZero);
                }
                else
                {
                    insertRow.Amount = Math.Round(insertRow.Amount.Value, 2, MidpointRounding.AwayFromZero);
                }

                // Itt beolvassuk a Tax-ból a Rate-ket ( ha lehet )
                insertRow.Tax = 0.0M;
                if (contractInvoicingItemRow.IsTaxIdNull() == false)
                {
                    // The Tax table is reloaded for each item that has a tax id; an unknown id
                    // leaves the tax at 0.
                    this.taxTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.Tax);
                    InvoiceGeneratingBrowserDataSet.TaxRow tRow = this.invoiceGeneratingBrowserDataSet.Tax.FindById(contractInvoicingItemRow.TaxId);
                    if (tRow != null)
                    {
                        // Tax is taken on the already rounded amount, e.g. 2469.13 at rate 27
                        // gives 666.6651, which becomes 666.67 or, with RoundVat, 667.
                        insertRow.Tax = insertRow.Amount * (tRow.Rate / 100);
                    }
                }

                if (invoiceFileRow.RoundVat == true)
                {
                    insertRow.Tax = Math.Round(insertRow.Tax.Value, 0, MidpointRounding.AwayFromZero);
                }
                else
                {
                    insertRow.Tax = Math.Round(insertRow.Tax.Value, 2, MidpointRounding.AwayFromZero);
                }

                insertRow.Total = insertRow.Amount + insertRow.Tax;
                // Total adds the rounded amount and tax, e.g. 2469.13 + 666.67 = 3135.80, which
                // becomes 3136 with RoundTotal.
                if (invoiceFileRow.RoundTotal == true)
                {
                    insertRow.Total = Math.Round(insertRow.Total.Value, 0, MidpointRounding.AwayFromZero);
                }
                else
                {
                    insertRow.Total = Math.Round(insertRow.Total.Value, 2, MidpointRounding.AwayFromZero);
                }

                insertRow.NoteDefault = string.Empty;
                // A present note gets a trailing line break; otherwise the note stays empty.
                if (contractInvoicingItemRow.IsNoteNull() == false) { insertRow.NoteDefault = contractInvoicingItemRow.Note + Environment.NewLine; };

                internalInvoice.InvoiceItems.Add(insertRow);
            }

            // Itt beírjuk a partnert
            // Itt beolvassuk a partnert
            if (this.invoiceGeneratingBrowserDataSet.Partner.Rows.Count > 0)
            {
                // The first row of the partner loaded for iRow.PartnerId; the invoice address
                // takes the Real fields, the postal address the Post fields, and both use
                // department 1.
                InvoiceGeneratingBrowserDataSet.PartnerRow pRow2 = (InvoiceGeneratingBrowserDataSet.PartnerRow)this.invoiceGeneratingBrowserDataSet.Partner.Rows[0];
                if (pRow2 != null)
                {
                    internalInvoice.InvoiceAddress.PartnerId = iRow.PartnerId;
                    internalInvoice.InvoiceAddress.DepartmentId = 1;
                    internalInvoice.InvoiceAddress.City = pRow2.RealCity;
                    internalInvoice.InvoiceAddress.Name = pRow2.Name;
                    internalInvoice.InvoiceAddress.Street = pRow2.RealStreet;
                    internalInvoice.InvoiceAddress.Zip = pRow2.RealZip;

                    internalInvoice.PostalAddress.PartnerId = iRow.PartnerId;
                    internalInvoice.PostalAddress.DepartmentId = 1;
                    internalInvoice.PostalAddress.City = pRow2.PostCity;
                    internalInvoice.PostalAddress.Name = pRow2.Name;
                    internalInvoice.PostalAddress.Street = pRow2.PostStreet;
                    internalInvoice.PostalAddress.Zip = pRow2.PostZip;
                }
            }

            // Itt felvisszük a fejjegyzék szöveget
            if (invoiceGeneratingBrowserDataSet.InvoiceFileNote.Rows.Count > 0)
            {
                // The contract number line is prepended only when the pad has a head note; without
                // one the invoice carries no contract number in its head note.
                if (!System.DBNull.Value.Equals(invoiceGeneratingBrowserDataSet.InvoiceFileNote.Rows[0][invoiceGeneratingBrowserDataSet.InvoiceFileNote.HeadNoteColumn]))
                {
                    internalInvoice.HeadNoteDefault = "Szerződés száma: " + this.iRow.VoucherNum + System.Environment.NewLine + (string)invoiceGeneratingBrowserDataSet.InvoiceFileNote.Rows[0][invoiceGeneratingBrowserDataSet.InvoiceFileNote.HeadNoteColumn];
                }
                if (!System.DBNull.Value.Equals(invoiceGeneratingBrowserDataSet.InvoiceFileNote.Rows[0][invoiceGeneratingBrowserDataSet.InvoiceFileNote.FootNoteColumn]))
                {
                    internalInvoice.FootNoteDefault = (string)invoiceGeneratingBrowserDataSet.InvoiceFileNote.Rows[0][invoiceGeneratingBrowserDataSet.InvoiceFileNote.FootNoteColumn];
                }
            }

            // Itt elmentjük az egésszet
            internalInvoice.Save();

            //Itt update-eljük a scheduledEventListet
            this.contractInvoicingEventTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.ContractInvoicingEvent, iRow.DueDate, iRow.ContractId);
            // The first event matching the contract and due date gets the new invoice id, and the
            // update runs inside the same transaction as the save.
            InvoiceGeneratingBrowserDataSet.ContractInvoicingEventRow invoicingEventRow = (InvoiceGeneratingBrowserDataSet.ContractInvoicingEventRow)this.invoiceGeneratingBrowserDataSet.ContractInvoicingEvent.Rows[0];
            invoicingEventRow.InvoiceId = internalInvoice.Id;
            this.contractInvoicingEventTableAdapter.Update(this.invoiceGeneratingBrowserDataSet.ContractInvoicingEvent);

            internalInvoice = null;
        }
        /// <summary>
        /// Reloads only when both filters are set; otherwise the list is left as it is. The adapter
        /// clears before filling, so removed rows and failed rows are replaced by a fresh list.
        /// </summary>
        private void Refill() {
            if ((FileCombo.SelectedValue != null) && (!DateEdit.DataField.IsNull))
                this.contractIncoicingBrowserTableAdapter.Fill(this.invoiceGeneratingBrowserDataSet.ContractIncoicingBrowser, (DateTime)DateEdit.Value, (Int32)FileCombo.SelectedValue);

        }
        /// <summary>
        /// Works on the current row only; with nothing current the click does nothing.
        /// </summary>
        private void RowDeleteBtn_Click(object sender, EventArgs e) {
            if (this.Browser.CurrentRow != null)
            {
                // Removing a row only takes the contract out of this run; nothing is written to
                // the database.
                // Mono's grid keeps a bound row's item and drops its last row, so the item leaves the list.
                this.contractIncoicingBrowserBindingSource.Remove(this.Browser.CurrentRow.DataBoundItem);
            }
        }
        /// <summary>
        /// The grid's refresh command reloads the list with the current filters.
        /// </summary>
        private void Browser_RecRefreshCommand(object sender, EventArgs e) {
            Refill();
        }
        private void Browser_RowEnter(object sender, DataGridViewCellEventArgs e) {
            // The error panel's text box is bound to ErrorMessage of the current item, so showing
            // the panel reveals this row's message.
            if ((int)this.Browser.Rows[e.RowIndex].Cells[this.isErrorColumn.Index].Value > 0)
            {
                this.ErrorPanel.Visible = true;
            }
            else
            {
                this.ErrorPanel.Visible = false;
            }
        }
    }
}
