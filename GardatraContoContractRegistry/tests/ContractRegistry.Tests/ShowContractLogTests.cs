using System;
using System.Windows.Forms;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>The contract log (job J11): listed for one contract, filtered by date, and for all contracts from the host.</summary>
    public class ShowContractLogTests
    {
        [Fact]
        public void LogOfAContractIsListedAndFilteredByDate()
        {
            int contractId = NewContract("Napló");
            string voucher = (string)Scalar("SELECT VoucherNum FROM Contract WHERE Id = @Id", "@Id", contractId);
            Scalar("INSERT INTO ContractLog (ContractId, UserId, LogDate, LogText) VALUES (@C, 1, @Old, 'régi bejegyzés'), (@C, 2, @New, 'friss bejegyzés')",
                "@C", contractId, "@Old", DateTime.Today.AddDays(-10), "@New", DateTime.Today.AddHours(-1));
            string all = null, recent = null, count = null, everyContract = null;
            RunUi(delegate
            {
                ShowContractLog log = new ShowContractLog(contractId);
                log.Show();
                Application.DoEvents();
                Click(log, "LogRefreshBtn");
                all = Field<TextBox>(log, "LogTextBox").Text;
                Field<DateEdit>(log, "FromDate").Text = DateTime.Today.AddDays(-3).ToString("yyyy.MM.dd");
                Click(log, "LogRefreshBtn");
                recent = Field<TextBox>(log, "LogTextBox").Text;
                count = Field<ToolStripLabel>(log, "LogNrLabel").Text;
                log.Close();

                // The host's menu opens it for every contract; each entry names its contract.
                ShowContractLog hostLog = new ShowContractLog(0);
                hostLog.Show();
                Application.DoEvents();
                Field<DateEdit>(hostLog, "FromDate").Text = DateTime.Today.AddDays(-3).ToString("yyyy.MM.dd");
                Click(hostLog, "LogRefreshBtn");
                everyContract = Field<TextBox>(hostLog, "LogTextBox").Text;
                hostLog.Close();
            });
            Assert.True(all.IndexOf("régi bejegyzés") >= 0 && all.IndexOf("régi bejegyzés") < all.IndexOf("friss bejegyzés"));
            Assert.Contains("Felhasználó: Nagy Béla", recent);
            Assert.DoesNotContain("régi bejegyzés", recent);
            Assert.Equal("1", count);
            Assert.DoesNotContain("Szerződés: ", recent);
            Assert.Contains("Szerződés: " + voucher + Environment.NewLine + "friss bejegyzés", everyContract);
            Assert.DoesNotContain("régi bejegyzés", everyContract);
        }
    }
}
