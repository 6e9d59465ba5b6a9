using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using Gardatra.Base;
using MySqlConnector;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The invoice run (InvoiceGeneratingBrowser) over its own contract file and invoice pad in the current tax year:
    /// pad with head and foot note, HUF bank account 7, totals rounded; payment 1 has 8 days.
    /// </summary>
    public class InvoiceGeneratingTests : IDisposable
    {
        private readonly MySqlConnection mDb = new MySqlConnection(Environment.GetEnvironmentVariable("CR_CONNECTION_STRING"));
        private readonly List<string> mMessages = new List<string>();
        private readonly int mFileId;
        private readonly int mPadId;

        public InvoiceGeneratingTests()
        {
            mDb.Open();
            string name = "Számlázás " + Guid.NewGuid().ToString("N");
            mFileId = Insert("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher) VALUES (@p0, 'T', 1)", name);
            object taxYear = Scalar("SELECT Id FROM TaxYear WHERE StartDate <= CURDATE() AND EndDate >= CURDATE()");
            mPadId = Insert("INSERT INTO InvoiceFile (Name, TaxYearId, VoucherSign, RoundItem, RoundVat, RoundTotal) VALUES (@p0, @p1, 'T', 0, 0, 1)", name, taxYear);
            Insert("INSERT INTO InvoiceFileCurrency (InvoiceFileId, CurrencyId, BankAccountId, IsDefault) VALUES (@p0, 'HUF', 7, 1)", mPadId);
            Insert("INSERT INTO InvoiceFileNote (InvoiceFileId, LanguageId, HeadNote, FootNote) VALUES (@p0, 'HU', 'Fej', 'Láb')", mPadId);
            Insert("INSERT INTO ContractFileInvoiceFile (ContractFileId, TaxYearId, InvoiceFileId) VALUES (@p0, @p1, @p2)", mFileId, taxYear, mPadId);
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
            using (MySqlCommand cmd = Command("DELETE FROM Contract WHERE ContractFileId = @p0", new object[] { mFileId }))
                cmd.ExecuteNonQuery();
            mDb.Dispose();
        }

        [Fact]
        public void RunWritesTheInvoiceItsItemsAndTheEventsInvoiceId()
        {
            int eventId = AddContract(1);
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
            {
                Run(form, DateTime.Today);
                Assert.Equal(0, ((Gardatra.Custom.CBrowserGrid)Field(form, "Browser")).RowCount);
            }

            object invoiceId = Scalar("SELECT Id FROM Invoice WHERE InvoiceFileId = @p0", mPadId);
            Assert.Equal(invoiceId, Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", eventId));
            Assert.Contains("1 számla sikeresen legenerálva", mMessages);
            // 1234.565 x 2 = 2469.13, 27% tax 666.67, total rounded to 3136; the empty item takes x, 1 and 1.
            Assert.Equal("1 2.0000 2469.1300 666.6700 3136.0000 | 2 x 1.0000 1.0000 0.0000 1.0000",
                Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', ItemNr, IF(Description = 'x', 'x', NULL), Quantity, Amount, Tax, Total) "
                    + "ORDER BY ItemNr SEPARATOR ' | ') FROM InvoiceItem WHERE InvoiceId = @p0", invoiceId));
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Invoice WHERE Id = @p0 AND BankAccountId = 7 AND PartnerId = 1 "
                + "AND InvoiceName = 'Minta Kft.' AND PostStreet = 'Pf. 12' AND HeadNote LIKE 'Szerződés száma: %Fej' AND FootNote = 'Láb'", invoiceId)));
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
                    + "WHERE i.InvoiceFileId = @p0 AND i.CompletionDate = i.FulfilmentDate", mPadId));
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
                Gardatra.Custom.CBrowserGrid grid = (Gardatra.Custom.CBrowserGrid)Field(form, "Browser");
                grid.CurrentCell = grid.Rows[RowOf(grid, removed)].Cells[0];
                ModuleFormKit.Click(form, "RowDeleteBtn");
                // The event is invoiced elsewhere after the list was loaded, so its run finds no event to link.
                Scalar("UPDATE ContractInvoicingEvent SET InvoiceId = 0 WHERE Id = @p0", failing);
                // A successful row before the failed current one: the clean-up moves the current row (Mono ran
                // RowEnter on a row being removed).
                grid.CurrentCell = grid.Rows[RowOf(grid, failing)].Cells[0];

                Run(form, DateTime.Today);

                Assert.Equal(1, grid.RowCount);
                Assert.Equal(failing, grid.Rows[0].Cells["idColumn"].Value);
                Assert.Equal(1, grid.Rows[0].Cells["isErrorColumn"].Value);
                Assert.False(string.IsNullOrEmpty(grid.Rows[0].Cells["errorMessageColumn"].Value as string));
                Assert.True(((Panel)Field(form, "ErrorPanel")).Visible);
            }
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Invoice WHERE InvoiceFileId = @p0", mPadId)));
            Assert.NotNull(Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", done));
            Assert.Null(Scalar("SELECT InvoiceId FROM ContractInvoicingEvent WHERE Id = @p0", removed));
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void AnEmptyInvoiceDateTakesThePadsLastInvoiceDateOrItsTaxYearsStart(bool padHasInvoice)
        {
            DateTime last = DateTime.Today.AddDays(-2);
            if (padHasInvoice)
                Insert("INSERT INTO Invoice (InvoiceFileId, VoucherNum, InvoiceDate, CurrencyId, PaymentId) VALUES (@p0, 'T-0', @p1, 'HUF', 1)", mPadId, last);
            else
                last = (DateTime)Scalar("SELECT StartDate FROM TaxYear WHERE StartDate <= CURDATE() AND EndDate >= CURDATE()");
            int eventId = AddContract(1);
            using (InvoiceGeneratingBrowser form = Open(DateTime.Today))
                Run(form, null);

            Assert.Equal(last, Scalar("SELECT i.InvoiceDate FROM Invoice i JOIN ContractInvoicingEvent e ON e.InvoiceId = i.Id WHERE e.Id = @p0", eventId));
        }

        /// <summary>A live contract of the file with an invoicing set-up, two items and an event due today; returns the event's Id.</summary>
        private int AddContract(int fulfilmentType)
        {
            int contractId = Insert("INSERT INTO Contract (ContractFileId, VoucherDate, Name, PartnerId, ProcessStatus, ResponsibleUser) "
                + "VALUES (@p0, CURDATE(), 'Számlázandó', 1, 2, 1)", mFileId);
            int invoicingId = Insert("INSERT INTO ContractInvoicing (ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, PeriodTypeId, "
                + "RateTypeId, FulfilmentType, PaymentId) VALUES (@p0, 1, 'HUF', CURDATE(), 3, 4, @p1, 1)", contractId, fulfilmentType);
            Insert("INSERT INTO ContractInvoicingItem (ContractInvoicingId, CN, Description, Quantity, Measure, UnitPrice, TaxId, Note) "
                + "VALUES (@p0, '6201', 'Szolgáltatás', 2, 'db', 1234.565, 1, NULL)", invoicingId);
            Insert("INSERT INTO ContractInvoicingItem (ContractInvoicingId) VALUES (@p0)", invoicingId);
            return Insert("INSERT INTO ContractInvoicingEvent (ContractId, DueDate) VALUES (@p0, CURDATE())", contractId);
        }

        /// <summary>The run's form with the test file chosen and the events due by cutoff listed.</summary>
        private InvoiceGeneratingBrowser Open(DateTime cutoff)
        {
            InvoiceGeneratingBrowser form = new InvoiceGeneratingBrowser();
            form.Show();
            ((ComboBox)Field(form, "FileCombo")).SelectedValue = mFileId;
            ((Gardatra.Custom.DateEdit)Field(form, "DateEdit")).Value = cutoff;
            Call(form, "Browser_RecRefreshCommand", null, EventArgs.Empty);
            return form;
        }

        /// <summary>Runs the action with the given invoice date (none when null), confirming every question.</summary>
        private static void Run(InvoiceGeneratingBrowser form, DateTime? invoiceDate)
        {
            if (invoiceDate.HasValue)
                ((Gardatra.Custom.DateEdit)Field(form, "InvoiceDateEdit")).Value = invoiceDate.Value;
            Call(form, "OnPerformAction");
        }

        private static int RowOf(DataGridView grid, int id)
        {
            foreach (DataGridViewRow row in grid.Rows)
                if ((int)row.Cells["idColumn"].Value == id)
                    return row.Index;
            throw new ArgumentException("No row " + id);
        }

        private static object Field(object form, string name)
        {
            return form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        private static void Call(object form, string name, params object[] args)
        {
            form.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
        }

        private int Insert(string sql, params object[] values)
        {
            using (MySqlCommand cmd = Command(sql + "; SELECT LAST_INSERT_ID()", values))
                return Convert.ToInt32(cmd.ExecuteScalar());
        }

        private object Scalar(string sql, params object[] values)
        {
            using (MySqlCommand cmd = Command(sql, values))
            {
                object value = cmd.ExecuteScalar();
                return value is DBNull ? null : value;
            }
        }

        private MySqlCommand Command(string sql, object[] values)
        {
            MySqlCommand cmd = new MySqlCommand(sql, mDb);
            for (int i = 0; i < values.Length; i++)
                cmd.Parameters.AddWithValue("@p" + i, values[i]);
            return cmd;
        }
    }
}
