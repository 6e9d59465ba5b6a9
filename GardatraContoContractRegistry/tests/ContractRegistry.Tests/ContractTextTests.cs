using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Gardatra.Conto.ContractRegistry.Report;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>The contract text templates (job J14): ContractTextBrowser lists them, ContractTextDialog edits them.</summary>
    public class ContractTextTests : IDisposable
    {
        private const string TemplateGuid = "76cfddf1-e477-4e39-9263-a03cf4754f61";

        public ContractTextTests()
        {
            Gardatra.Conto.Login.ContoUser.Login(1);
            Scalar("DELETE FROM PluginParam WHERE Id = @Id", "@Id", TemplateGuid);
        }

        public void Dispose()
        {
            Scalar("DELETE FROM PluginParam WHERE Id = @Id", "@Id", TemplateGuid);
        }

        [Fact]
        public void TemplateSavedThroughTheDialogIsListedByTheBrowserReadBackAndChanged()
        {
            bool saved = false;
            int id = 0, rows = 0;
            string listed = null, name = null, title = null, city = null, size = null;
            var messages = RunUi(delegate
            {
                using (ContractTextBrowser browser = new ContractTextBrowser())
                {
                    browser.Show();
                    Application.DoEvents();
                    WhenShown<ContractTextDialog>(delegate (ContractTextDialog dialog)
                    {
                        Field<TextEdit>(dialog, "contractNameTextEdit").Value = "Bérleti szerződés";
                        Field<CRichTextEdit>(dialog, "titleRichTextEdit").Text = "Bérleti díj a szerződő fél műhelyéért";
                        Field<TextEdit>(dialog, "CityTextEdit").Value = "Győr";
                        Field<ComboBox>(dialog, "sizeComboBox").SelectedIndex = 3;
                        Click(dialog, "OkBtn");
                    });
                    saved = (bool)Call(browser, "InvokeDetailDialog", 0);
                    CBrowserGrid grid = Field<CBrowserGrid>(browser, "Browser");
                    rows = grid.RowCount;
                    grid.CurrentCell = grid.Rows[0].Cells[0];
                    id = browser.FormatId;
                    listed = browser.FormatName;
                }
                using (ContractTextDialog dialog = new ContractTextDialog { FormatId = id })
                {
                    dialog.Show();
                    Application.DoEvents();
                    name = Convert.ToString(Field<TextEdit>(dialog, "contractNameTextEdit").Value);
                    title = Field<CRichTextEdit>(dialog, "titleRichTextEdit").Text;
                    city = Convert.ToString(Field<TextEdit>(dialog, "CityTextEdit").Value);
                    size = Field<ComboBox>(dialog, "sizeComboBox").Text;
                    Field<TextEdit>(dialog, "CityTextEdit").Value = "Pécs";
                    Click(dialog, "OkBtn");
                }
            });
            Assert.Empty(messages);
            Assert.True(saved);
            Assert.Equal(1, rows);
            Assert.Equal(1, id);
            Assert.Equal("Bérleti szerződés", listed);
            Assert.Equal("Bérleti szerződés", name);
            Assert.Equal("Bérleti díj a szerződő fél műhelyéért", title);
            Assert.Equal("Győr", city);
            Assert.Equal("12", size);
            string xml = (string)Scalar("SELECT Value FROM PluginParam WHERE Id = @Id", "@Id", TemplateGuid);
            Assert.Contains("<City>Pécs</City>", xml);
            Assert.DoesNotContain("Győr", xml);
        }

        [Fact]
        public void NewTemplateTakesTheHighestIdPlusOneAndDeleteRemovesItsParamAndItem()
        {
            ContractTextDialogParamDataSet stored = new ContractTextDialogParamDataSet();
            foreach (int storedId in new[] { 1, 2, 5 })
            {
                ContractTextDialogParamDataSet.ParamRow param = stored.Param.NewParamRow();
                param.Id = storedId;
                param.Name = "Minta " + storedId;
                stored.Param.Rows.Add(param);
                ContractTextDialogParamDataSet.ParamItemRow item = stored.ParamItem.NewParamItemRow();
                item.ParamId = storedId;
                item.ContractTitle = item.ContractBody = item.ContractSubscriber = string.Empty;
                stored.ParamItem.AddParamItemRow(item);
            }
            StringWriter writer = new StringWriter();
            stored.WriteXml(writer, XmlWriteMode.WriteSchema);
            Scalar("INSERT INTO PluginParam (Id, Value) VALUES (@Id, @Value)", "@Id", TemplateGuid, "@Value", writer.ToString());

            int newId = 0;
            var messages = RunUi(delegate
            {
                using (ContractTextBrowser browser = new ContractTextBrowser())
                {
                    browser.Show();
                    Application.DoEvents();
                    WhenShown<ContractTextDialog>(delegate (ContractTextDialog dialog)
                    {
                        Field<TextEdit>(dialog, "contractNameTextEdit").Value = "Új minta";
                        Click(dialog, "OkBtn");
                    });
                    Call(browser, "InvokeDetailDialog", 0);
                    newId = browser.FormatId;
                    BindingSource list = Field<BindingSource>(browser, "paramBindingSource");
                    list.Position = list.Find("Id", 2);
                    Application.DoEvents();
                    Call(browser, "Browser_RecDeleteCommand", browser, EventArgs.Empty);
                }
            });

            Assert.Equal(6, newId);
            Assert.Contains("Minta 2", Assert.Single(messages));
            ContractTextDialogParamDataSet left = new ContractTextDialogParamDataSet();
            left.ReadXml(new StringReader((string)Scalar("SELECT Value FROM PluginParam WHERE Id = @Id", "@Id", TemplateGuid)));
            Assert.Equal(new[] { "1", "5", "6" }, Ids(left.Param, "Id"));
            Assert.Equal(new[] { "1", "5", "6" }, Ids(left.ParamItem, "ParamId"));
        }

        private static string[] Ids(DataTable table, string column)
        {
            string[] ids = new string[table.Rows.Count];
            for (int i = 0; i < ids.Length; i++)
                ids[i] = table.Rows[i][column].ToString();
            Array.Sort(ids);
            return ids;
        }
    }
}
