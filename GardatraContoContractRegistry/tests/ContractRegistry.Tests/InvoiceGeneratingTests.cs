using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Gardatra.Base;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The invoice run (InvoiceGeneratingBrowser) over its own contract file and invoice pad in the current tax year:
    /// pad with head and foot note, HUF bank account 7, totals rounded; payment 1 has 8 days.
    /// </summary>
    public class InvoiceGeneratingTests : IDisposable
    {
        private readonly List<string> mMessages = new List<string>();
        private readonly int mFileId;
        private readonly int mPadId;

        public InvoiceGeneratingTests()
        {
            string name = "Számlázás " + Guid.NewGuid().ToString("N");
            mFileId = Insert("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher) VALUES (@p0, 'T', 1)", "@p0", name);
            object taxYear = Scalar("SELECT Id FROM TaxYear WHERE StartDate <= CURDATE() AND EndDate >= CURDATE()");
            mPadId = Insert("INSERT INTO InvoiceFile (Name, TaxYearId, VoucherSign, RoundItem, RoundVat, RoundTotal) VALUES (@p0, @p1, 'T', 0, 0, 1)", "@p0", name, "@p1", taxYear);
            Insert("INSERT INTO InvoiceFileCurrency (InvoiceFileId, CurrencyId, BankAccountId, IsDefault) VALUES (@p0, 'HUF', 7, 1)", "@p0", mPadId);
            Insert("INSERT INTO InvoiceFileNote (InvoiceFileId, LanguageId, HeadNote, FootNote) VALUES (@p0, 'HU', 'Fej', 'Láb')", "@p0", mPadId);
            Insert("INSERT INTO ContractFileInvoiceFile (ContractFileId, TaxYearId, InvoiceFileId) VALUES (@p0, @p1, @p2)", "@p0", mFileId, "@p1", taxYear, "@p2", mPadId);
            CMessageBox.Handler = delegate (CMessageBox.Message m)
            {
                mMessages.Add(m.Text);
                return DialogResult.Yes;
            };
        }

        public void Dispose()
        {
            CMessageBox.Handler = null;
            // The test's contracts go with it: other tests (Settings) expect the voucher format still editable.
            Scalar("DELETE FROM Contract WHERE ContractFileId = @p0", "@p0", mFileId);
        }

        [Fact]
        public void RunWritesTheInvoiceItsItemsAndTheEventsInvoiceId()
        {
            int eventId = AddContract(1);
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
            {
                Run(form, DateTime.Today);
                Assert.Equal(0, Field<Gardatra.Custom.CBrowserGrid>(form, "Browser").RowCount);
            }

            object invoiceId = Scalar("SELECT Id FROM Invoice WHERE InvoiceFileId = @p0", "@p0", mPadId);
            Assert.Equal(invoiceId, Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", "@p0", eventId));
            Assert.Contains("1 számla sikeresen legenerálva", mMessages);
            // 1234.565 x 2 = 2469.13, 27% tax 666.67, total rounded to 3136; the empty item takes x, 1 and 1.
            Assert.Equal("1 2.0000 2469.1300 666.6700 3136.0000 | 2 x 1.0000 1.0000 0.0000 1.0000",
                Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', ItemNr, IF(Description = 'x', 'x', NULL), Quantity, Amount, Tax, Total) "
                    + "ORDER BY ItemNr SEPARATOR ' | ') FROM InvoiceItem WHERE InvoiceId = @p0", "@p0", invoiceId));
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Invoice WHERE Id = @p0 AND BankAccountId = 7 AND PartnerId = 1 "
                + "AND InvoiceName = 'Minta Kft.' AND PostStreet = 'Pf. 12' AND HeadNote LIKE 'Szerződés száma: %Fej' AND FootNote = 'Láb'", "@p0", invoiceId)));
        }

        [Fact]
        public void DueDateAddsThePaymentDaysAndFulfilmentFollowsTheFulfilmentType()
        {
            AddContract(1);
            AddContract(2);
            DateTime invoiceDate = DateTime.Today;
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
                Run(form, invoiceDate);

            Assert.Equal(
                invoiceDate.AddDays(8).ToString("yyyy-MM-dd") + " " + invoiceDate.ToString("yyyy-MM-dd") + " | "
                + invoiceDate.AddDays(8).ToString("yyyy-MM-dd") + " " + invoiceDate.AddDays(8).ToString("yyyy-MM-dd"),
                Scalar("SELECT GROUP_CONCAT(CONCAT(DATE(i.DueDate), ' ', DATE(i.FulfilmentDate)) ORDER BY ci.FulfilmentType SEPARATOR ' | ') "
                    + "FROM Invoice i JOIN ContractInvoicingEvent e ON e.InvoiceId = i.Id JOIN ContractInvoicing ci ON ci.ContractId = e.ContractId "
                    + "WHERE i.InvoiceFileId = @p0 AND i.CompletionDate = i.FulfilmentDate", "@p0", mPadId));
        }

        [Fact]
        public void FailedRowsStayListedWithTheirErrorAndRemovedRowsAreSkipped()
        {
            // The first row listed is taken out of the run (not the last).
            int removed = AddContract(1);
            int done = AddContract(1);
            int failing = AddContract(1);
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
            {
                Gardatra.Custom.CBrowserGrid grid = Field<Gardatra.Custom.CBrowserGrid>(form, "Browser");
                grid.CurrentCell = grid.Rows[RowOf(grid, removed)].Cells[0];
                Click(form, "RowDeleteBtn");
                // The event is invoiced elsewhere after the list was loaded, so its run finds no event to link.
                Scalar("UPDATE ContractInvoicingEvent SET InvoiceId = 0 WHERE Id = @p0", "@p0", failing);
                // A successful row before the failed current one: the clean-up moves the current row (Mono ran
                // RowEnter on a row being removed).
                grid.CurrentCell = grid.Rows[RowOf(grid, failing)].Cells[0];

                Run(form, DateTime.Today);

                Assert.Equal(1, grid.RowCount);
                Assert.Equal(failing, grid.Rows[0].Cells["idColumn"].Value);
                Assert.Equal(1, grid.Rows[0].Cells["isErrorColumn"].Value);
                Assert.False(string.IsNullOrEmpty(grid.Rows[0].Cells["errorMessageColumn"].Value as string));
                Assert.True(Field<Panel>(form, "ErrorPanel").Visible);
            }
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Invoice WHERE InvoiceFileId = @p0", "@p0", mPadId)));
            Assert.NotNull(Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", "@p0", done));
            Assert.Null(Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", "@p0", removed));
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void AnEmptyInvoiceDateTakesThePadsLastInvoiceDateOrItsTaxYearsStart(bool padHasInvoice)
        {
            DateTime last = DateTime.Today.AddDays(-2);
            if (padHasInvoice)
                Insert("INSERT INTO Invoice (InvoiceFileId, VoucherNum, InvoiceDate, CurrencyId, PaymentId) VALUES (@p0, 'T-0', @p1, 'HUF', 1)", "@p0", mPadId, "@p1", last);
            else
                last = (DateTime)Scalar("SELECT StartDate FROM TaxYear WHERE StartDate <= CURDATE() AND EndDate >= CURDATE()");
            int eventId = AddContract(1);
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
                Run(form, null);

            Assert.Equal(last, Scalar("SELECT i.InvoiceDate FROM Invoice i JOIN ContractInvoicingEvent e ON e.InvoiceId = i.Id WHERE e.Id = @p0", "@p0", eventId));
        }

        /// <summary>A live contract of the file with an invoicing set-up, two items and an event due today; returns the event's Id.</summary>
        private int AddContract(int fulfilmentType)
        {
            int contractId = Insert("INSERT INTO Contract (ContractFileId, VoucherDate, Name, PartnerId, ProcessStatus, ResponsibleUser) "
                + "VALUES (@p0, CURDATE(), 'Számlázandó', 1, 2, 1)", "@p0", mFileId);
            int invoicingId = Insert("INSERT INTO ContractInvoicing (ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, PeriodTypeId, "
                + "RateTypeId, FulfilmentType, PaymentId) VALUES (@p0, 1, 'HUF', CURDATE(), 3, 4, @p1, 1)", "@p0", contractId, "@p1", fulfilmentType);
            Insert("INSERT INTO ContractInvoicingItem (ContractInvoicingId, CN, Description, Quantity, Measure, UnitPrice, TaxId, Note) "
                + "VALUES (@p0, '6201', 'Szolgáltatás', 2, 'db', 1234.565, 1, NULL)", "@p0", invoicingId);
            Insert("INSERT INTO ContractInvoicingItem (ContractInvoicingId) VALUES (@p0)", "@p0", invoicingId);
            return Insert("INSERT INTO ContractInvoicingEvent (ContractId, DueDate) VALUES (@p0, CURDATE())", "@p0", contractId);
        }

        /// <summary>The run's form with the test file chosen and the events due by cutoff listed.</summary>
        private InvoiceGeneratingBrowser Open(DateTime cutoff)
        {
            InvoiceGeneratingBrowser form = new InvoiceGeneratingBrowser();
            form.Show();
            Field<ComboBox>(form, "FileCombo").SelectedValue = mFileId;
            Field<Gardatra.Custom.DateEdit>(form, "DateEdit").Value = cutoff;
            Call(form, "Browser_RecRefreshCommand", null, EventArgs.Empty);
            return form;
        }

        /// <summary>Runs the action with the given invoice date (none when null), confirming every question.</summary>
        private static void Run(InvoiceGeneratingBrowser form, DateTime? invoiceDate)
        {
            if (invoiceDate.HasValue)
                Field<Gardatra.Custom.DateEdit>(form, "InvoiceDateEdit").Value = invoiceDate.Value;
            Call(form, "OnPerformAction");
        }

        private static int RowOf(DataGridView grid, int id)
        {
            foreach (DataGridViewRow row in grid.Rows)
                if ((int)row.Cells["idColumn"].Value == id)
                    return row.Index;
            throw new ArgumentException("No row " + id);
        }
    }
}
