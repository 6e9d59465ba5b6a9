using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.ContractRegistry.Report;
using Gardatra.Custom;
using MySqlConnector;
using Xunit;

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
                        Field<CRichTextEdit>(dialog, "titleRichTextEdit").Text = "Bérleti díj";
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
            Assert.Equal("Bérleti díj", title.TrimEnd());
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
            Assert.Single(messages);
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

        private static object Scalar(string sql, params object[] nameValues)
        {
            using (MySqlConnection cn = new MySqlConnection(Environment.GetEnvironmentVariable("CR_CONNECTION_STRING")))
            using (MySqlCommand cmd = new MySqlCommand(sql, cn))
            {
                for (int i = 0; i < nameValues.Length; i += 2)
                    cmd.Parameters.AddWithValue((string)nameValues[i], nameValues[i + 1]);
                cn.Open();
                return cmd.ExecuteScalar();
            }
        }

        /// <summary>Runs work on an STA thread; the messages shown meanwhile are answered Yes and returned.</summary>
        private static List<string> RunUi(Action work)
        {
            List<string> messages = new List<string>();
            Exception error = null;
            Thread thread = new Thread(delegate ()
            {
                CMessageBox.Handler = delegate (CMessageBox.Message m) { messages.Add(m.ToString()); return DialogResult.Yes; };
                try
                {
                    work();
                }
                catch (Exception ex)
                {
                    error = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null)
                throw new Exception("UI work failed: " + error.Message, error);
            return messages;
        }

        /// <summary>Handles the next modal form of type T once it shows.</summary>
        private static void WhenShown<T>(Action<T> answer) where T : Form
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    if (form is T && form.Visible)
                    {
                        timer.Stop();
                        timer.Dispose();
                        answer((T)form);
                        return;
                    }
                }
            };
            timer.Start();
        }

        private static MemberInfo Member(object owner, string name)
        {
            for (Type type = owner.GetType(); type != null; type = type.BaseType)
            {
                MemberInfo[] found = type.GetMember(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (found.Length > 0)
                    return found[0];
            }
            throw new MissingMemberException(owner.GetType().Name, name);
        }

        private static T Field<T>(object owner, string name)
        {
            return (T)((FieldInfo)Member(owner, name)).GetValue(owner);
        }

        private static object Call(object owner, string name, params object[] args)
        {
            return ((MethodInfo)Member(owner, name)).Invoke(owner, args);
        }

        private static void Click(Form form, string button)
        {
            Field<Button>(form, button).PerformClick();
            Application.DoEvents();
        }
    }
}
