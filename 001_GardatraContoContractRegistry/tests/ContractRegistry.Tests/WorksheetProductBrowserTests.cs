using System;
using System.Linq;
using System.Windows.Forms;
using Gardatra.Custom;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>WorksheetProductBrowser as the invoicing set-up's picker of services (ContractInvoicingTests picks a product).</summary>
    public class WorksheetProductBrowserTests
    {
        [Theory]
        [InlineData(false, "Karbantartási díj", 25000, "hó")]
        public void PicksAnItemOfTheChosenKind(bool isProduct, string name, int price, string unit)
        {
            string[] listed = null;
            string pickedName = null, pickedUnit = null;
            decimal pickedPrice = 0;
            int pickedTax = 0;
            DialogResult result = DialogResult.None;
            var messages = ModuleFormKit.RunUi(delegate
            {
                WorksheetProductBrowser browser = new WorksheetProductBrowser(isProduct);
                ModuleFormKit.WhenShown<WorksheetProductBrowser>(delegate (WorksheetProductBrowser shown)
                {
                    ModuleFormKit.Call(shown, "Browser_RecRefreshCommand", shown, EventArgs.Empty);
                    CBrowserGrid grid = ModuleFormKit.Field<CBrowserGrid>(shown, "Browser");
                    listed = grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[1].Value.ToString()).ToArray();
                    grid.CurrentCell = grid.Rows[0].Cells[0];
                    ModuleFormKit.Click(shown, "OkBtn");
                });
                result = browser.SafeShowDialog();
                pickedName = browser.PName;
                pickedPrice = browser.UnitPrice;
                pickedUnit = browser.MeasureUnit;
                pickedTax = browser.TaxId;
                browser.Dispose();
            });

            Assert.Empty(messages);
            Assert.Equal(DialogResult.OK, result);
            Assert.Equal(new[] { name }, listed);
            Assert.Equal(new object[] { name, (decimal)price, unit, 1 }, new object[] { pickedName, pickedPrice, pickedUnit, pickedTax });
        }
    }
}
