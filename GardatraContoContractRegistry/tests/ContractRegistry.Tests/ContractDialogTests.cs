using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.Login;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The contract card (ContractDialog) opened as the contract list opens it, in the seeded file 1 ("SZ", generated
    /// numbers) by the seeded user 1.
    /// </summary>
    public class ContractDialogTests
    {
        [Fact]
        public void ANewCardSavesTheContractWithItsUsersKeyWordsAndApprovals()
        {
            string name = "Kártya " + Guid.NewGuid().ToString("N");
            int contractId = 0;
            string creator = null;
            DialogResult result = DialogResult.None;
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(0, 1))
                {
                    DataGridView users = Field<DataGridView>(card, "UsersGrid");
                    creator = users.Rows[0].Cells["userIdColumn2"].FormattedValue + " " + users.Rows[0].Cells["rightTypeIdColumn"].FormattedValue;
                    Enter(Field<Control>(card, "ContractNameEdit"), "Value", name);
                    Enter(Field<Control>(card, "SubjectTextEdit"), "Value", "Bérleti szerződés");
                    Enter(Field<Control>(card, "PartnerEdit"), "Value", 1);
                    NewGridRow(card, "UsersToolStrip");
                    EnterCell(users, 1, "userIdColumn2", "Nagy Béla");
                    EnterCell(users, 1, "rightTypeIdColumn", "Olvasás");
                    NewGridRow(card, "dataGridToolStrip");
                    EnterCell(Field<DataGridView>(card, "KeywordGrid"), 0, "keyWordIdColumn", "Karbantartás");
                    NewGridRow(card, "licencingToolStrip");
                    EnterCell(Field<DataGridView>(card, "LicencingGrid"), 0, "userIdColumn1", "Nagy Béla");
                    Field<Button>(card, "OkBtn").Focus();
                    Ok(card);
                    result = card.DialogResult;
                    contractId = card.ContractId;
                }
            });

            Assert.Empty(messages);
            Assert.Equal(DialogResult.OK, result);
            Assert.Equal("Kovács Anna Írás", creator);
            Assert.Equal("1 1 0 1", Scalar("SELECT CONCAT_WS(' ', PartnerId, ResponsibleUser, ProcessStatus, "
                + "VoucherNum LIKE 'SZ%' AND OrdinalNumber > 0 AND AvatarId IS NOT NULL) FROM Contract WHERE Id = @Id AND Name = @Name", "@Id", contractId, "@Name", name));
            Assert.Equal("1:2 2:1", Scalar("SELECT GROUP_CONCAT(CONCAT(UserId, ':', RightTypeId) ORDER BY UserId SEPARATOR ' ') FROM ContractUsers WHERE ContractId = @Id", "@Id", contractId));
            Assert.Equal("2", Scalar("SELECT GROUP_CONCAT(KeyWordId) FROM ContractKeyWord WHERE ContractId = @Id", "@Id", contractId).ToString());
            Assert.Equal("2 0", Scalar("SELECT CONCAT_WS(' ', UserId, IsLicenced) FROM ContractLicensing WHERE ContractId = @Id", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%szerződés létrehozása%'", "@Id", contractId));
        }

        [Fact]
        public void ASavedCardOpensWithItsDataAndSavesChangesAndContacts()
        {
            int contractId = NewContract("Megnyitás " + Guid.NewGuid().ToString("N"), 1);
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    Assert.True(Field<Button>(card, "PrintBtn").Enabled);
                    Assert.True(Field<TabControl>(card, "tabControl").Enabled);
                    Assert.Equal("Budapest", Field<Control>(card, "CityTextEdit").Text);
                    Assert.Equal(LocalText.ProcessStatusDraft, Field<Label>(card, "ProcessStatusTextLabel").Text);
                    Enter(Field<Control>(card, "ContractNameEdit"), "Value", "Átnevezett " + contractId);
                    Field<TabControl>(card, "tabControl").SelectedTab = Field<TabPage>(card, "NotePage");
                    NewGridRow(card, "ContactToolStrip");
                    EnterCell(Field<DataGridView>(card, "ContactGrid"), 0, "contactIdDataGridViewTextBoxColumn", "Minta Mária");
                    Field<Button>(card, "OkBtn").Focus();
                    Ok(card);
                    Assert.Equal(DialogResult.OK, card.DialogResult);
                }
            });

            Assert.Empty(messages);
            Assert.Equal("Átnevezett " + contractId, Scalar("SELECT Name FROM Contract WHERE Id = @Id", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractContact WHERE ContractId = @Id AND ContactId = 1", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%szerződés módosítása%'", "@Id", contractId));
        }

        [Fact]
        public void ANewCardNeedsAPartnerAndTwoUsersAndCannotBePrintedOrInvoiced()
        {
            string name = "Hiányos " + Guid.NewGuid().ToString("N");
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(0, 1))
                {
                    Assert.False(Field<Button>(card, "PrintBtn").Enabled);
                    Assert.False(Field<Button>(card, "InvoicingBtn").Enabled);
                    Assert.False(Field<TabControl>(card, "tabControl").Enabled);
                    Enter(Field<Control>(card, "ContractNameEdit"), "Value", name);
                    Click(card, "OkBtn");
                    Enter(Field<Control>(card, "PartnerEdit"), "Value", 1);
                    Click(card, "OkBtn");
                    // A keyword row left without a pick is for the save to refuse: leaving its grid raises nothing.
                    NewGridRow(card, "dataGridToolStrip");
                    Field<Button>(card, "OkBtn").Focus();
                    Click(card, "OkBtn");
                    Assert.True(card.Visible);
                }
            });

            Assert.Equal(new[] { CMessageBox.MsgErrNotNull, "Minimum 2 hozzáféérési jogosult kell" }, messages.GetRange(0, 2));
            Assert.Contains("'KeyWordId'", Assert.Single(messages.GetRange(2, messages.Count - 2)));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM Contract WHERE Name = @Name", "@Name", name));
        }

        [Fact]
        public void ASavedCardIsNotSavedWithOneUserLeft()
        {
            int contractId = NewContract("Egy jogosult " + Guid.NewGuid().ToString("N"), 1);
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    Select(Field<DataGridView>(card, "UsersGrid"), "UserId", 2);
                    foreach (ToolStripItem item in Field<ToolStrip>(card, "UsersToolStrip").Items)
                        if (item.Text == "Sor törlése")
                            item.PerformClick();
                    Click(card, "OkBtn");
                    Assert.True(card.Visible);
                }
            });

            Assert.Equal(new[] { "Minimum 2 hozzáféérési jogosult kell" }, messages);
            Assert.Equal(2, Count("SELECT COUNT(*) FROM ContractUsers WHERE ContractId = @Id", "@Id", contractId));
        }

        [Fact]
        public void ApprovalsAreSavedOnlyByTheResponsibleUser()
        {
            int contractId = NewContract("Engedélyező " + Guid.NewGuid().ToString("N"), 1);
            RunUi(delegate
            {
                ContoUser.Login(2);
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    NewGridRow(card, "licencingToolStrip");
                    EnterCell(Field<DataGridView>(card, "LicencingGrid"), 0, "userIdColumn1", "Nagy Béla");
                    Enter(Field<Control>(card, "SubjectTextEdit"), "Value", "Módosította Béla");
                    Ok(card);
                }
            });

            Assert.Equal("Módosította Béla", Scalar("SELECT Subject FROM Contract WHERE Id = @Id", "@Id", contractId));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM ContractLicensing WHERE ContractId = @Id", "@Id", contractId));
        }

        [Fact]
        public void ARelatedContractOpensInItsOwnFile()
        {
            int contractId = NewContract("Kapcsoló " + Guid.NewGuid().ToString("N"), 1);
            int relatedId = NewContract("Kapcsolt " + Guid.NewGuid().ToString("N"), 2);
            Scalar("INSERT INTO ContractToContract (FromContractId, ToContractId) VALUES (@From, @To)", "@From", contractId, "@To", relatedId);
            string related = null;
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    Field<TabControl>(card, "tabControl").SelectedTab = Field<TabPage>(card, "RelationContractPage");
                    Application.DoEvents();
                    WhenShown(f => f is ContractDialog && f != card, delegate (Form opened)
                    {
                        ContractDialog dialog = (ContractDialog)opened;
                        related = dialog.ContractId + " " + dialog.ContractFileId + " " + (dialog.ArchiveDb != null);
                        dialog.Close();
                    });
                    Field<Gardatra.Custom.CBrowserGrid>(card, "RelationContractBrowser").PerformOpen();
                }
            });

            Assert.Empty(messages);
            Assert.Equal(relatedId + " 2 True", related);
        }
    }

    /// <summary>The contract card as its callers open it.</summary>
    internal static class CardKit
    {
        /// <summary>The card as the contract list opens it: its file, and the archive database of the settings.</summary>
        public static ContractDialog Open(int contractId, int fileId)
        {
            SettingsValue sv = new SettingsValue();
            sv.Load();
            ContractDialog card = new ContractDialog(contractId);
            card.ContractFileId = fileId;
            card.ArchiveDb = sv.ArchiveDb;
            card.Show();
            Application.DoEvents();
            return card;
        }
    }
}
