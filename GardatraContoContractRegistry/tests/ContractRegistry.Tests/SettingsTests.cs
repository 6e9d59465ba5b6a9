using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>The module settings (job J15): the Settings form saves on OK, SettingsValue reads back.</summary>
    public class SettingsTests : IDisposable
    {
        private readonly List<string> mMessages = new List<string>();
        private readonly DataTable mSavedSetting = Query("SELECT * FROM ContractSetting");
        private readonly string mSavedParam = Convert.ToString(Scalar("SELECT Value FROM PluginParam WHERE Id = 'b7249edb-332b-4b15-b823-81c11b4b6950'"));

        public SettingsTests()
        {
            CMessageBox.Handler = delegate (CMessageBox.Message m) { mMessages.Add(m.ToString()); return DialogResult.Yes; };
        }

        public void Dispose()
        {
            CMessageBox.Handler = null;
            DataRow s = mSavedSetting.Rows[0];
            Scalar("UPDATE ContractSetting SET VoucherFormat = @F, VoucherDigits = @D, VoucherSepFirst = @SF, VoucherSepLast = @SL, "
                + "YearNum = @Y, ClientNoId = @C WHERE Id = @Id", "@F", s["VoucherFormat"], "@D", s["VoucherDigits"],
                "@SF", s["VoucherSepFirst"], "@SL", s["VoucherSepLast"], "@Y", s["YearNum"], "@C", s["ClientNoId"], "@Id", s["Id"]);
            Scalar("DELETE FROM PluginParam WHERE Id = 'b7249edb-332b-4b15-b823-81c11b4b6950'");
            Scalar("DELETE FROM ContractUserChannel WHERE ContractUserRightId = 1 AND Id <> 1");
            if (mSavedParam.Length > 0)
                Scalar("INSERT INTO PluginParam (Id, Value) VALUES ('b7249edb-332b-4b15-b823-81c11b4b6950', @V)", "@V", mSavedParam);
        }

        [Fact]
        public void SettingsSavedOnOkComeBackThroughSettingsValue()
        {
            // The number format can be edited only while no contract is recorded: other tests' contracts go first.
            DeleteContracts(Query("SELECT Id FROM Contract").Rows.Cast<DataRow>().Select(r => Convert.ToInt32(r["Id"])).ToList());
            using (Settings form = Open())
            {
                Assert.False(Get<GroupBox>(form, "archiveGroupBox").Enabled);
                Assert.True(Get<ComboBox>(form, "voucherFormatCombo").Enabled);
                Edit(Get<ComboBox>(form, "voucherFormatCombo"), c => c.SelectedValue = (int)Gardatra.Util.VoucherNumber.Formats.SignYearCounter);
                Edit(Get<IntegerEdit>(form, "voucherDigitsEdit"), c => c.Value = 5);
                Edit(Get<TextEdit>(form, "voucherFirstSepTextEdit"), c => c.Value = "-");
                Edit(Get<TextEdit>(form, "voucherLastSepTextEdit"), c => c.Value = "/");
                Edit(Get<IntegerEdit>(form, "YearNumIntegerEdit"), c => c.Value = 2024);
                Edit(Get<ComboBox>(form, "ClientNoCombo"), c => c.SelectedValue = 2);
                Edit(Get<CheckBox>(form, "isMustDefaultAttachementCheckBox"), c => c.Checked = true);
                Assert.Equal("XXX-2024/00000", Get<TextEdit>(form, "voucherSablonTextEdit").Text);
                PressOk(form);
            }
            SettingsValue sv = new SettingsValue();
            sv.Load();
            Assert.Empty(mMessages);
            Assert.Equal(3, sv.VoucherFormat);
            Assert.Equal(5, sv.VoucherDigits);
            Assert.Equal("-", sv.VoucherSepFirst);
            Assert.Equal("/", sv.VoucherSepLast);
            Assert.Equal(2024, sv.YearNum);
            Assert.Equal(2, sv.ClientNoId);
            Assert.True(sv.IsMustDefaultAttachement);
            using (Settings again = Open())
                Assert.Equal(sv.VoucherFormat, Get<ComboBox>(again, "voucherFormatCombo").SelectedValue);
        }

        [Fact]
        public void CancelLeavesTheStoredSettings()
        {
            using (Settings form = Open())
            {
                Edit(Get<IntegerEdit>(form, "YearNumIntegerEdit"), c => c.Value = 1999);
                Get<Button>(form, "CancelBtn").PerformClick();
                Assert.Equal(mSavedSetting.Rows[0]["YearNum"], Field<SettingsDataSet>(form, "settingsDataSet").ContractSetting.Rows[0]["YearNum"]);
            }
            Assert.Equal(mSavedSetting.Rows[0]["YearNum"], Scalar("SELECT YearNum FROM ContractSetting ORDER BY Id LIMIT 1"));
        }

        [Fact]
        public void PluginParamXmlKeepsSignatureAndArchiveDbForTheNextOpen()
        {
            byte[] image = { 1, 2, 3, 250 };
            using (Settings form = Open())
            {
                SettingsParamDataSet.ContractSettingMoreRow more = Field<SettingsParamDataSet.ContractSettingMoreRow>(form, "mRow");
                more.SignatureImage = image;
                Get<TextBox>(form, "archiveDbTextBox").Text = "cr_archive";
                PressOk(form);
            }
            Assert.Contains("xs:schema", Convert.ToString(Scalar("SELECT Value FROM PluginParam WHERE Id = 'b7249edb-332b-4b15-b823-81c11b4b6950'")));
            SettingsValue sv = new SettingsValue();
            sv.Load();
            Assert.Equal(image, sv.SignatureImage);
            Assert.Equal("cr_archive", sv.ArchiveDb);
            using (Settings again = Open())
                Assert.Equal("cr_archive", Get<TextBox>(again, "archiveDbTextBox").Text);
        }

        [Fact]
        public void NewUserRightAndItsChannelAreStoredTogetherAndDeletedTogether()
        {
            int rightId;
            using (Settings form = Open())
            {
                // As a user: a new right picked in the rights grid, then a channel for it in the channel grid, and OK.
                CDataGrid rights = Get<CDataGrid>(form, "Grid");
                CDataGrid channels = Get<CDataGrid>(form, "cDataGrid1");
                NewGridRow(form, "dataGridToolStrip");
                int row = rights.Rows.Count - 1;
                EnterCell(rights, row, "userIdColumn", "Nagy Béla");
                EnterCell(rights, row, "rightTypeIdColumn", "Olvasás");
                NewGridRow(form, "dataGridToolStrip1");
                EnterCell(channels, 0, "channelIdDataGridViewTextBoxColumn", "SMS");
                EnterCell(channels, 0, "valueDataGridViewTextBoxColumn", "+36 30 123 4567");
                // A second channel, then a right with fewer channels is clicked and given a channel too.
                NewGridRow(form, "dataGridToolStrip1");
                EnterCell(channels, 1, "channelIdDataGridViewTextBoxColumn", "E-mail");
                EnterCell(channels, 1, "valueDataGridViewTextBoxColumn", "bela2@ceg.example");
                Select(rights, "Id", 1);
                Assert.Equal(1, channels.Rows.Count);
                NewGridRow(form, "dataGridToolStrip1");
                EnterCell(channels, 1, "channelIdDataGridViewTextBoxColumn", "SMS");
                EnterCell(channels, 1, "valueDataGridViewTextBoxColumn", "+36 30 111 2222");
                PressOk(form);
                rightId = Convert.ToInt32(Scalar("SELECT MAX(Id) FROM ContractUserRight"));
            }
            Assert.Equal("2 1", Scalar("SELECT CONCAT_WS(' ', UserId, RightTypeId) FROM ContractUserRight WHERE Id = @Id", "@Id", rightId));
            Assert.Equal("+36 30 123 4567", Scalar("SELECT Value FROM ContractUserChannel WHERE ContractUserRightId = @Id AND ChannelId = 1", "@Id", rightId));
            Assert.Equal("bela2@ceg.example", Scalar("SELECT Value FROM ContractUserChannel WHERE ContractUserRightId = @Id AND ChannelId = 2", "@Id", rightId));
            Assert.Equal("+36 30 111 2222", Scalar("SELECT Value FROM ContractUserChannel WHERE ContractUserRightId = 1 AND ChannelId = 1"));
            using (Settings form = Open())
            {
                CDataGrid rights = Get<CDataGrid>(form, "Grid");
                CDataGrid channels = Get<CDataGrid>(form, "cDataGrid1");
                Select(rights, "Id", 1);
                Assert.Equal(2, channels.Rows.Count);
                Select(rights, "Id", rightId);
                Assert.Equal(2, channels.Rows.Count);
                foreach (ToolStripItem item in Get<ToolStrip>(form, "dataGridToolStrip").Items)
                    if (item.Text == "Sor törlése")
                        item.PerformClick();
                PressOk(form);
            }
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ContractUserRight WHERE Id = @Id", "@Id", rightId));
            Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM ContractUserChannel WHERE ContractUserRightId = @Id", "@Id", rightId));
            Assert.Empty(mMessages);
        }

        [Fact]
        public void AFailedSaveIsSentWholeWhenRetried()
        {
            int year = Convert.ToInt32(mSavedSetting.Rows[0]["YearNum"]) + 1;
            using (Settings form = Open())
            {
                // A new year, and a channel row for the first right whose channel is not yet picked: the save fails.
                Edit(Get<IntegerEdit>(form, "YearNumIntegerEdit"), c => c.Value = year);
                CDataGrid channels = Get<CDataGrid>(form, "cDataGrid1");
                Select(Get<CDataGrid>(form, "Grid"), "Id", 1);
                NewGridRow(form, "dataGridToolStrip1");
                int row = channels.Rows.Count - 1;
                EnterCell(channels, row, "valueDataGridViewTextBoxColumn", "+36 30 999 8888");
                Button ok = Get<Button>(form, "OkBtn");
                ok.Focus();
                ok.PerformClick();
                Assert.Equal(DialogResult.None, form.DialogResult);
                Assert.NotEmpty(mMessages);
                // The channel is picked and OK pressed again.
                EnterCell(channels, row, "channelIdDataGridViewTextBoxColumn", "SMS");
                PressOk(form);
            }
            Assert.Equal(year, Scalar("SELECT YearNum FROM ContractSetting ORDER BY Id LIMIT 1"));
            Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ContractUserChannel WHERE ContractUserRightId = 1 AND Value = '+36 30 999 8888'"));
        }

        private static Settings Open()
        {
            Settings form = new Settings();
            form.Show();
            Application.DoEvents();
            return form;
        }

        private static void PressOk(Settings form)
        {
            Button ok = Get<Button>(form, "OkBtn");
            ok.Focus();
            ok.PerformClick();
            Assert.Equal(DialogResult.OK, form.DialogResult);
        }

        /// <summary>Changes a control as the user would: it gets the focus; leaving it (validation) writes its binding.</summary>
        private static void Edit<T>(T control, Action<T> change) where T : Control
        {
            control.Focus();
            change(control);
        }

        private static T Get<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true)[0];
        }
    }
}
