using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using Gardatra.Conto.ContractRegistry.Report;
using Gardatra.Conto.Report;
using Gardatra.Custom;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>Report/ContractReportDialog as the contract card opens it (J14): a contract printed from a template.</summary>
    public class ContractReportTests : IDisposable
    {
        private const string TemplateGuid = "76cfddf1-e477-4e39-9263-a03cf4754f61";
        private readonly List<int> mContracts = new List<int>();

        public ContractReportTests()
        {
            ContractTextDialogParamDataSet templates = new ContractTextDialogParamDataSet();
            ContractTextDialogParamDataSet.ParamRow param = templates.Param.NewParamRow();
            param.Id = 1;
            param.Name = "Bérleti szerződés";
            templates.Param.Rows.Add(param);
            ContractTextDialogParamDataSet.ParamItemRow item = templates.ParamItem.NewParamItemRow();
            item.ParamId = 1;
            item.ContractTitle = "BÉRLETI SZERZŐDÉS";
            item.ContractBody = "A bérbeadó bérbe adja...";
            item.ContractSubscriber = "Aláírások";
            item.IsExtraData = true;
            item.City = "Szeged";
            item.ExtraDataHeader = "Egyéb adatok";
            item.FirmRole = "Bérbeadó";
            item.PartnerRole = "Bérlő";
            item.FontSize = 2;
            templates.ParamItem.AddParamItemRow(item);
            StringWriter xml = new StringWriter();
            templates.WriteXml(xml, XmlWriteMode.WriteSchema);
            ModuleFormKit.Scalar("DELETE FROM PluginParam WHERE Id = @Id; INSERT INTO PluginParam (Id, Value) VALUES (@Id, @Value)",
                "@Id", TemplateGuid, "@Value", xml.ToString());
        }

        public void Dispose()
        {
            ModuleFormKit.Scalar("DELETE FROM PluginParam WHERE Id = @Id", "@Id", TemplateGuid);
            ModuleFormKit.DeleteContracts(mContracts);
        }

        /// <summary>Opens the dialog for contractId, picks the template when asked, presses Preview; returns the report shown.</summary>
        private static ReportDocument Preview(int contractId, bool pickTemplate, List<string> messages, out string shown,
            Action<ContractReportDialog> inspect = null)
        {
            ReportDocument report = null;
            string text = null;
            messages.AddRange(ModuleFormKit.RunUi(delegate
            {
                using (ContractReportDialog dialog = new ContractReportDialog { ContractId = contractId, AvatarId = 0, ExtraDataCategoryId = 1 })
                {
                    dialog.Show();
                    if (pickTemplate)
                    {
                        ModuleFormKit.WhenShown<ContractTextBrowser>(delegate (ContractTextBrowser browser)
                        {
                            CBrowserGrid grid = ModuleFormKit.Field<CBrowserGrid>(browser, "Browser");
                            grid.CurrentCell = grid.Rows[0].Cells.Cast<DataGridViewCell>().First(c => c.Visible);
                            ModuleFormKit.Click(browser, "OkBtn");
                        });
                        ModuleFormKit.Call(dialog, "contractTypeTextEdit_EditLookup", dialog, EventArgs.Empty);
                    }
                    ModuleFormKit.WhenShown(f => f.Text.StartsWith("Előnézet"), delegate (Form window)
                    {
                        text = window.Controls[0].Text;
                        window.Close();
                    });
                    ModuleFormKit.Field<Button>(dialog, "PreviewBtn").PerformClick();
                    ReportLoader loader = ModuleFormKit.Field<ReportLoader>(dialog, "mReportLoader");
                    report = loader == null ? null : loader.ReportDoc;
                    if (inspect != null)
                        inspect(dialog);
                }
            }));
            shown = text;
            return report;
        }

        [Fact]
        public void PrintsContractWithTemplateTextsFormulasAndSignatureRow()
        {
            int contractId = ModuleFormKit.NewContract("Üzlethelyiség bérlet");
            mContracts.Add(contractId);
            List<string> messages = new List<string>();
            string shown;
            object[] prepared = null;
            ReportDocument report = Preview(contractId, true, messages, out shown, d => prepared = new object[] {
                ModuleFormKit.Field<Control>(d, "CityTextEdit").Text, ModuleFormKit.Field<Control>(d, "FirmRoleTextEdit").Text,
                ModuleFormKit.Field<Control>(d, "PartnerRoleTextEdit").Text, ModuleFormKit.Field<Control>(d, "ExtraDataHeaderTextBox").Text,
                ModuleFormKit.Field<CheckBox>(d, "ExtraDataCheckBox").Checked, ModuleFormKit.Field<Control>(d, "sizeComboBox").Text });

            // The template's texts reach the fields that the report's formulas are set from.
            Assert.Empty(messages);
            Assert.Equal(new object[] { "Szeged", "Bérbeadó", "Bérlő", "Egyéb adatok", true, "10" }, prepared);
            DataRow contract = report.DataSource.Tables["Contract"].Rows[0];
            Assert.Equal(new object[] { "BÉRLETI SZERZŐDÉS", "A bérbeadó bérbe adja...", "Aláírások" },
                new[] { contract["ContractHeader"], contract["ContractBody"], contract["ContractSubscriber"] });
            DataTable signatures = report.DataSource.Tables["SignatureTable"];
            Assert.Equal(contractId, Assert.Single(signatures.Rows.Cast<DataRow>())["ContractId"]);
            Assert.NotNull(shown);
        }

        [Fact]
        public void WithoutTemplateNothingIsPrinted()
        {
            int contractId = ModuleFormKit.NewContract("Sablon nélkül");
            mContracts.Add(contractId);
            List<string> messages = new List<string>();
            string shown;
            Preview(contractId, false, messages, out shown);

            Assert.Null(shown);
            Assert.Equal("A kötelező mezők nincsenek kitöltve.", Assert.Single(messages));
        }

        [Fact]
        public void UnknownContractGivesAnEmptyReport()
        {
            List<string> messages = new List<string>();
            string shown;
            Preview(-1, true, messages, out shown);

            Assert.Null(shown);
            Assert.Equal(new ReportEmptyException().Message, Assert.Single(messages));
        }
    }
}
