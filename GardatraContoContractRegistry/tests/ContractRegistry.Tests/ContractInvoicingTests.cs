using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Gardatra.Custom;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>ContractInvoicingForm as the contract card opens it (J8): the set-up, its items and its due dates.</summary>
    public class ContractInvoicingTests : IDisposable
    {
        private readonly List<int> mContracts = new List<int>();

        public void Dispose()
        {
            ModuleFormKit.DeleteContracts(mContracts);
        }

        private int NewContract(string name)
        {
            int id = ModuleFormKit.NewContract(name);
            mContracts.Add(id);
            return id;
        }

        private static List<DateTime> DueDates(int contractId)
        {
            return ModuleFormKit.Query("SELECT DueDate FROM ContractInvoicingEvent WHERE ContractId = @Id ORDER BY DueDate", "@Id", contractId)
                .Rows.Cast<DataRow>().Select(r => (DateTime)r[0]).ToList();
        }

        [Fact]
        public void SavesSetUpWithPickedProductAndDueDatesToTaxYearEnd()
        {
            int contractId = NewContract("Havi karbantartás");
            var messages = ModuleFormKit.RunUi(delegate
            {
                using (ContractInvoicingForm form = new ContractInvoicingForm(contractId, 1))
                {
                    form.Show();
                    // A new set-up has no item: the item's note box shows nothing.
                    Assert.Equal("", ModuleFormKit.Field<TextBox>(form, "NoteTextBox").Text);
                    ModuleFormKit.Field<ToolStrip>(form, "dataGridToolStrip").Items.Cast<ToolStripItem>().First(i => i.Text == "Új sor").PerformClick();
                    CDataGrid grid = ModuleFormKit.Field<CDataGrid>(form, "Grid");
                    grid.CurrentCell = grid.Rows[0].Cells[ModuleFormKit.Field<DataGridViewColumn>(form, "descriptionColumn").Index];
                    ModuleFormKit.WhenShown<WorksheetProductBrowser>(delegate (WorksheetProductBrowser browser)
                    {
                        ModuleFormKit.Call(browser, "Browser_RecRefreshCommand", browser, EventArgs.Empty);
                        CBrowserGrid list = ModuleFormKit.Field<CBrowserGrid>(browser, "Browser");
                        list.CurrentCell = list.Rows.Cast<DataGridViewRow>().First(r => r.Cells[0].Value.Equals("T-001")).Cells[0];
                        ModuleFormKit.Click(browser, "OkBtn");
                    });
                    ModuleFormKit.Field<ToolStripButton>(form, "getProductBtn").PerformClick();
                    ModuleFormKit.Click(form, "OkBtn");
                }
            });
            Assert.Empty(messages);

            DataRow setUp = ModuleFormKit.Query("SELECT * FROM ContractInvoicing WHERE ContractId = @Id", "@Id", contractId).Rows[0];
            Assert.Equal(new object[] { 1, "HUF", 3, 4, 1, 1 }, new[] { setUp["InvoicePartnerId"], setUp["InvoiceCurrencyId"],
                setUp["PeriodTypeId"], setUp["RateTypeId"], setUp["FulfilmentType"], setUp["PaymentId"] });
            DataRow item = ModuleFormKit.Query("SELECT * FROM ContractInvoicingItem WHERE ContractInvoicingId = @Id", "@Id", setUp["Id"]).Rows[0];
            Assert.Equal(new object[] { "Irodaszer csomag", 1500m, "db", 1 },
                new[] { item["Description"], item["UnitPrice"], item["Measure"], item["TaxId"] });

            DateTime taxYearEnd = new DateTime(DateTime.Today.Year, 12, 31);
            List<DateTime> expected = new List<DateTime>();
            for (DateTime d = DateTime.Today; d < taxYearEnd; d = d.AddMonths(1))
                expected.Add(d);
            Assert.Equal(expected, DueDates(contractId));
        }

        /// <summary>
        /// From 1 March to a last invoicing on 1 September (inclusive) the due dates step by the period; the
        /// fulfilment type is stored with the set-up for the invoice run. (A set-up without due dates yet.)
        /// </summary>
        [Theory]
        [InlineData(4, 2, 0, 3, 3)]
        public void StepsDueDatesByPeriodUpToLastInvoicing(int periodTypeId, int fulfilmentType, int stepDays, int stepMonths, int count)
        {
            int contractId = NewContract("Időszakos számlázás");
            DateTime first = new DateTime(DateTime.Today.Year, 3, 1);
            DateTime last = new DateTime(DateTime.Today.Year, 9, 1);
            ModuleFormKit.Scalar("INSERT INTO ContractInvoicing (ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, PeriodTypeId, "
                + "RateTypeId, FulfilmentType, PaymentId) VALUES (@Id, 1, 'HUF', CURDATE(), 3, 4, 1, 1)", "@Id", contractId);
            var messages = ModuleFormKit.RunUi(delegate
            {
                using (ContractInvoicingForm form = new ContractInvoicingForm(contractId, 1))
                {
                    form.Show();
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "FirstInvoicingDateEdit"), "Value", first);
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "LastInvoicingDateEdit"), "Value", last);
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "PeriodCombo"), "SelectedValue", periodTypeId);
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "FullFilmentCombo"), "SelectedValue", fulfilmentType);
                    ModuleFormKit.Click(form, "OkBtn");
                }
            });
            Assert.Empty(messages);

            List<DateTime> expected = Enumerable.Range(0, count).Select(i => first.AddDays(i * stepDays).AddMonths(i * stepMonths)).ToList();
            Assert.Equal(expected, DueDates(contractId));
            Assert.Equal(fulfilmentType, ModuleFormKit.Scalar("SELECT FulfilmentType FROM ContractInvoicing WHERE ContractId = @Id", "@Id", contractId));
        }

        /// <summary>
        /// A saved set-up opens again with its items and due dates; saved with another period (monthly to quarterly) it
        /// keeps the invoiced due dates and rebuilds the others from the last one kept.
        /// </summary>
        [Fact]
        public void ReopenedSetUpShowsItsItemsAndANewPeriodRebuildsTheUninvoicedDates()
        {
            int contractId = NewContract("Negyedéves bérlet");
            int year = DateTime.Today.Year;
            object setUpId = ModuleFormKit.Scalar("INSERT INTO ContractInvoicing (ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, PeriodTypeId, "
                + "RateTypeId, FulfilmentType, PaymentId) VALUES (@Id, 1, 'HUF', @First, 3, 4, 1, 1); SELECT LAST_INSERT_ID()", "@Id", contractId, "@First", new DateTime(year, 1, 15));
            ModuleFormKit.Scalar("INSERT INTO ContractInvoicingItem (ContractInvoicingId, Description, Quantity, UnitPrice, TaxId, Note) "
                + "VALUES (@Id, 'Bérleti díj', 1, 1000, 1, 'Irodák')", "@Id", setUpId);
            object invoiceId = ModuleFormKit.Scalar("INSERT INTO Invoice (InvoiceFileId, VoucherNum, InvoiceDate, CurrencyId, PaymentId) "
                + "VALUES (1, 'SZA-001', @Date, 'HUF', 1); SELECT LAST_INSERT_ID()", "@Date", new DateTime(year, 1, 15));
            ModuleFormKit.Scalar("INSERT INTO ContractInvoicingEvent (ContractId, DueDate, InvoiceId) VALUES (@Id, @D1, @Inv), (@Id, @D2, NULL), (@Id, @D3, NULL)",
                "@Id", contractId, "@D1", new DateTime(year, 1, 15), "@Inv", invoiceId, "@D2", new DateTime(year, 2, 15), "@D3", new DateTime(year, 3, 15));

            var messages = ModuleFormKit.RunUi(delegate
            {
                using (ContractInvoicingForm form = new ContractInvoicingForm(contractId, 1))
                {
                    form.Show();
                    CBrowserGrid events = ModuleFormKit.Field<CBrowserGrid>(form, "Browser");
                    Assert.Equal(3, events.RowCount);
                    Assert.Equal("SZA-001", events.Rows[0].Cells[ModuleFormKit.Field<DataGridViewColumn>(form, "voucherNumColumn").Index].Value);
                    Assert.Equal("Bérleti díj", ModuleFormKit.Field<CDataGrid>(form, "Grid").Rows[0].Cells[ModuleFormKit.Field<DataGridViewColumn>(form, "descriptionColumn").Index].Value);
                    Assert.Equal("Irodák", ModuleFormKit.Field<TextBox>(form, "NoteTextBox").Text);
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "PeriodCombo"), "SelectedValue", 4);
                    ModuleFormKit.Enter(ModuleFormKit.Field<Control>(form, "LastInvoicingDateEdit"), "Value", new DateTime(year, 10, 15));
                    ModuleFormKit.Click(form, "OkBtn");
                }
            });
            Assert.Empty(messages);

            Assert.Equal(new[] { new DateTime(year, 1, 15), new DateTime(year, 4, 15), new DateTime(year, 7, 15), new DateTime(year, 10, 15) },
                DueDates(contractId));
            Assert.Equal(1L, Convert.ToInt64(ModuleFormKit.Scalar("SELECT COUNT(*) FROM ContractInvoicingEvent WHERE ContractId = @Id AND InvoiceId = @Inv",
                "@Id", contractId, "@Inv", invoiceId)));
            Assert.Equal(1L, Convert.ToInt64(ModuleFormKit.Scalar("SELECT COUNT(*) FROM ContractInvoicingItem WHERE ContractInvoicingId = @Id", "@Id", setUpId)));
        }
    }
}
