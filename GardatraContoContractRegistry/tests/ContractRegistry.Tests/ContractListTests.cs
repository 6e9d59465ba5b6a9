using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using Gardatra.Conto.Login;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The contract lists (ContarctBrowser 0/2/5), approval (ContractPassing), search (ContractDataMining) and the
    /// relations overview (ShowContractRelationBrowser), over contracts of the seeded file 1 and archive file 2.
    /// </summary>
    public class ContractListTests
    {
        private const string Changed = "A tételt időközben egy másik felhasználó módosította. Frissítse a listát!";
        private const string Deleted = "A tételt időközben egy másik felhasználó törölte.";

        [Fact]
        public void ACardContractIsListedUnderDraftsOpenedChangedAndDeleted()
        {
            string name = "Lista " + Guid.NewGuid().ToString("N");
            int contractId = 0;
            int avatarId = 0;
            List<string> messages = RunUi(delegate
            {
                using (ContractDialog card = CardKit.Open(0, 1))
                {
                    Enter(Field<Control>(card, "ContractNameEdit"), "Value", name);
                    Enter(Field<Control>(card, "SubjectTextEdit"), "Value", name);
                    Enter(Field<Control>(card, "PartnerEdit"), "Text", "Minta");
                    NewGridRow(card, "UsersToolStrip");
                    EnterCell(Field<DataGridView>(card, "UsersGrid"), 1, "userIdColumn2", "Nagy Béla");
                    NewGridRow(card, "licencingToolStrip");
                    EnterCell(Field<DataGridView>(card, "LicencingGrid"), 0, "userIdColumn1", "Nagy Béla");
                    Field<Button>(card, "OkBtn").Focus();
                    Ok(card);
                    contractId = card.ContractId;
                }
                avatarId = AvatarOf(contractId);

                using (ContarctBrowser list = OpenList(0, name))
                {
                    CBrowserGrid grid = Field<CBrowserGrid>(list, "Browser");
                    Assert.Equal(1, grid.RowCount);
                    Assert.Equal("1", grid.Rows[0].Cells["unLicencedColumn"].Value.ToString());
                    Assert.Equal(contractId, list.ContractId);
                    using (ContarctBrowser live = OpenList(2, name))
                    {
                        Assert.Equal(0, Field<CBrowserGrid>(live, "Browser").RowCount);
                        // Ctrl+F12 (change log) on the empty list shows nothing.
                        Assert.True(Field<Gardatra.Base.FormManager>(live, "formManager").ProcessKey(live, Keys.Control | Keys.F12));
                    }

                    WhenShown<ContractDialog>(delegate (ContractDialog card)
                    {
                        Enter(Field<Control>(card, "ContractNameEdit"), "Value", name + " listából módosítva");
                        Ok(card);
                    });
                    grid.PerformOpen();
                    grid.PerformDelete();
                }
            });

            Assert.DoesNotContain(messages, m => m.StartsWith("A tételt"));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM Contract WHERE Id = @Id", "@Id", contractId));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM Avatar WHERE Id = @Id", "@Id", avatarId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%listából módosítva%'", "@Id", contractId));
        }

        [Theory]
        [InlineData(0, "no right")]
        [InlineData(1, "read only")]
        [InlineData(2, "editable")]
        public void OpeningFollowsTheUsersRightOnTheContract(int rightTypeOfUser2, string expected)
        {
            string name = "Jog " + Guid.NewGuid().ToString("N");
            int contractId = NewContract(name, 1);
            Scalar("DELETE FROM ContractUsers WHERE ContractId = @Id AND UserId = 2", "@Id", contractId);
            if (rightTypeOfUser2 > 0)
                Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@Id, 2, @Right)", "@Id", contractId, "@Right", rightTypeOfUser2);
            Assert.Equal(expected, OpenedAs(2, 0, name));
        }

        [Fact]
        public void TheClosedListOpensContractsReadOnly()
        {
            string name = "Lezárt " + Guid.NewGuid().ToString("N");
            int contractId = NewContract(name, 2);
            Scalar("UPDATE Contract SET ProcessStatus = 3 WHERE Id = @Id", "@Id", contractId);
            Assert.Equal("read only", OpenedAs(1, 5, name));
        }

        [Fact]
        public void AContractChangedOrDeletedSinceListingIsNeitherOpenedNorDeleted()
        {
            string name = "Verzió " + Guid.NewGuid().ToString("N");
            int contractId = NewContract(name, 1);
            List<string> messages = RunUi(delegate
            {
                using (ContarctBrowser list = OpenList(0, name))
                {
                    WhenShown<ContractDialog>(delegate (ContractDialog card) { card.Close(); });
                    CBrowserGrid grid = Field<CBrowserGrid>(list, "Browser");
                    Scalar("UPDATE Contract SET Note = 'Máshol módosítva' WHERE Id = @Id", "@Id", contractId);
                    grid.PerformOpen();
                    Scalar("UPDATE Contract SET Note = 'Ismét módosítva' WHERE Id = @Id", "@Id", contractId);
                    grid.CurrentCell = grid.Rows[0].Cells["nameColumn"];
                    grid.PerformDelete();
                    Assert.Equal(1, Count("SELECT COUNT(*) FROM Contract WHERE Id = @Id", "@Id", contractId));
                    // Deleted by another user after the right check passed (its access list is still read).
                    Scalar("SET FOREIGN_KEY_CHECKS = 0; DELETE FROM Contract WHERE Id = @Id; SET FOREIGN_KEY_CHECKS = 1", "@Id", contractId);
                    grid.CurrentCell = grid.Rows[0].Cells["nameColumn"];
                    grid.PerformOpen();
                }
            });

            Assert.Equal(new[] { Changed, Changed, Deleted }, messages.FindAll(m => m.StartsWith("A tételt")).ConvertAll(m => m.Split('\n')[0].TrimEnd('\r')));
        }

        [Theory]
        [InlineData(FComboBox.FilterTypes.Contains, "ó bér", "IdentifierCombo", "IdentifierFilterEdit", 1)]
        [InlineData(FComboBox.FilterTypes.StartsWith, "Autó", "SubjectCombo", "SubjectTextEdit", 1)]
        [InlineData(FComboBox.FilterTypes.StartsWith, "bérlet", "SubjectCombo", "SubjectTextEdit", 0)]
        [InlineData(FComboBox.FilterTypes.EndsWith, "bérlet", "SubjectCombo", "SubjectTextEdit", 1)]
        [InlineData(FComboBox.FilterTypes.Exact, "Autó", "SubjectCombo", "SubjectTextEdit", 0)]
        public void TheListFiltersByNumberAndSubjectInTheChosenMatchMode(FComboBox.FilterTypes mode, string text, string combo, string edit, int found)
        {
            int contractId = NewContract("Szűrő " + Guid.NewGuid().ToString("N"), 1);
            Scalar("UPDATE Contract SET Subject = 'Autó bérlet', VoucherNum = CONCAT('Autó bérlet ', Id) WHERE Id = @Id", "@Id", contractId);
            int listed = -1;
            RunUi(delegate
            {
                using (ContarctBrowser list = new ContarctBrowser(0))
                {
                    list.Show();
                    Application.DoEvents();
                    Field<ComboBox>(list, "ContractFileCombo").SelectedValue = 1;
                    Field<FComboBox>(list, combo).FilterType = mode;
                    Field<Control>(list, edit).Text = text;
                    Field<CBrowserGrid>(list, "Browser").PerformRefresh();
                    listed = 0;
                    foreach (DataRowView row in Field<BindingSource>(list, "contractBrowserBindingSource"))
                        if ((int)row["Id"] == contractId)
                            listed++;
                }
            });
            Assert.Equal(found, listed);
        }

        [Fact]
        public void ApprovalApprovesTheMarkedContractsAndKeepsTheUnmarkedOnesWaiting()
        {
            int approved = NewContract("Engedélyezett " + Guid.NewGuid().ToString("N"), 1);
            int withdrawn = NewContract("Visszavont " + Guid.NewGuid().ToString("N"), 1);
            Scalar("INSERT INTO ContractLicensing (ContractId, UserId, IsLicenced) VALUES (@A, 1, 0), (@W, 1, 0)", "@A", approved, "@W", withdrawn);
            RunUi(delegate
            {
                using (ContractPassing passing = new ContractPassing())
                {
                    passing.Show();
                    Application.DoEvents();
                    CBrowserGrid grid = Field<CBrowserGrid>(passing, "Browser");
                    grid.CurrentCell = grid.Rows[RowOf(grid, approved)].Cells["licencingDateColumn"];
                    Click(passing, "ContractPassingBtn");
                    grid.CurrentCell = grid.Rows[RowOf(grid, withdrawn)].Cells["licencingDateColumn"];
                    Click(passing, "ContractPassingBtn");
                    Click(passing, "ContractPassingBtn");
                    Click(passing, "OkBtn");

                    RowOf(grid, withdrawn);
                    Assert.Throws<InvalidOperationException>(() => RowOf(grid, approved));
                }
            });

            Assert.Equal("1 " + DateTime.Today.ToString("yyyy-MM-dd") + " | 0", Scalar(
                "SELECT GROUP_CONCAT(CONCAT_WS(' ', IsLicenced, DATE(LicencingDate)) ORDER BY ContractId SEPARATOR ' | ') FROM ContractLicensing "
                + "WHERE ContractId IN (@A, @W)", "@A", approved, "@W", withdrawn));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%engedélyezése%'", "@Id", approved));
        }

        [Theory]
        [InlineData("NameFilterEdit", "N")]
        [InlineData("SubjectTextEdit", "N")]
        [InlineData("NoteTextBox", "N")]
        [InlineData("IdentifierFilterEdit", "V")]
        [InlineData("TodoNameFilterEdit", "T")]
        [InlineData("SmsTextBox", "S")]
        [InlineData("BlogTextBox", "B")]
        [InlineData("EventTextBox", "E")]
        [InlineData("FileContentTextEdit", "F")]
        [InlineData("KeywordCombo", null)]
        [InlineData("PartnerEdit", null)]
        [InlineData("FromDate", null)]
        public void TheSearchFindsAContractByEachOfItsFilters(string filter, string prefix)
        {
            string token = Guid.NewGuid().ToString("N").Substring(0, 12);
            int partnerId = Convert.ToInt32(Scalar("INSERT INTO Partner (Name) VALUES (@Name); SELECT LAST_INSERT_ID()", "@Name", "P" + token));
            int keyWordId = Convert.ToInt32(Scalar("INSERT INTO KeyWord (Name) VALUES (@Name); SELECT LAST_INSERT_ID()", "@Name", "K" + token));
            DateTime date = new DateTime(1990, 1, 1).AddDays(new Random().Next(3000));
            int contractId = Convert.ToInt32(Scalar("INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, Note, PartnerId, ResponsibleUser) "
                + "VALUES (1, @Date, @Text, @Text, @Text, @Partner, 1); SELECT LAST_INSERT_ID()", "@Date", date, "@Text", "N" + token, "@Partner", partnerId));
            int avatarId = AvatarOf(contractId);
            Scalar("UPDATE Contract SET VoucherNum = @Text WHERE Id = @Id; "
                + "INSERT INTO ContractKeyWord (ContractId, KeyWordId) VALUES (@Id, @KeyWord); "
                + "INSERT INTO ContractTodo (ContractId, Name, EventDate) VALUES (@Id, @Todo, NOW()); "
                + "INSERT INTO ContractEvent (ContractId, EventDate, Description) VALUES (@Id, NOW(), @Event); "
                + "INSERT INTO ContractBlog (ContactId, UserId, BlogText, BlogRtf) VALUES (@Id, 1, @Blog, ''); "
                + "INSERT INTO Sms (AvatarId, Address, Text, SendDate, Status) VALUES (@Avatar, '+36', @Sms, NOW(), 1); "
                + "INSERT INTO FileStore (GUID, SrcAvatarId, CreateDate, Name, ContentText) VALUES (UUID(), @Avatar, NOW(), 'f', @File); "
                + "INSERT INTO Attachment (FromAvatarId, ToFileStoreId) VALUES (@Avatar, LAST_INSERT_ID())",
                "@Id", contractId, "@Avatar", avatarId, "@KeyWord", keyWordId, "@Text", "V" + token, "@Todo", "T" + token, "@Event", "E" + token,
                "@Blog", "B" + token, "@Sms", "S" + token, "@File", "F" + token);

            List<object> found = new List<object>();
            RunUi(delegate
            {
                using (ContractDataMining search = new ContractDataMining())
                {
                    search.Show();
                    Application.DoEvents();
                    if (filter == "KeywordCombo")
                        Field<ComboBox>(search, filter).SelectedValue = keyWordId;
                    else if (filter == "PartnerEdit")
                        Field<Gardatra.Conto.Partner.PartnerEdit>(search, filter).Text = "P" + token;
                    else if (filter == "FromDate")
                        Field<DateEdit>(search, "FromDate").Value = Field<DateEdit>(search, "ToDate").Value = date;
                    else
                        Field<Control>(search, filter).Text = prefix + token;
                    CBrowserGrid grid = Field<CBrowserGrid>(search, "Browser");
                    grid.PerformRefresh();
                    for (int i = 0; i < grid.RowCount; i++)
                        found.Add(grid.Rows[i].Cells["idColumn"].Value);
                }
            });
            Assert.Equal(new object[] { contractId }, found);
        }

        [Fact]
        public void AnUnknownPartnerNameIsClearedAndTheSearchRunsWithoutIt()
        {
            string shown = null;
            List<string> messages = RunUi(delegate
            {
                using (ContractDataMining search = new ContractDataMining())
                {
                    search.Show();
                    Application.DoEvents();
                    Field<Control>(search, "PartnerEdit").Text = "Nemlétező Kft.";
                    Field<CBrowserGrid>(search, "Browser").PerformRefresh();
                    shown = Field<Control>(search, "PartnerEdit").Text;
                }
            });
            Assert.Empty(messages);
            Assert.Equal("", shown);
        }

        [Fact]
        public void TheRelationsOverviewShowsThePartnersContractsAndTheirRelations()
        {
            int partnerId = Convert.ToInt32(Scalar("INSERT INTO Partner (Name) VALUES (@Name); SELECT LAST_INSERT_ID()",
                "@Name", "Kapcsolat partner " + Guid.NewGuid().ToString("N")));
            int contractId = NewContract("Fő", 1);
            Scalar("UPDATE Contract SET PartnerId = @Partner WHERE Id = @Id", "@Partner", partnerId, "@Id", contractId);
            int relatedId = NewContract("Kapcsolt", 2);
            Scalar("INSERT INTO ContractToContract (FromContractId, ToContractId) VALUES (@From, @To)", "@From", contractId, "@To", relatedId);
            int loneId = Convert.ToInt32(Scalar("INSERT INTO Partner (Name) VALUES ('Kapcsolat nélküli'); SELECT LAST_INSERT_ID()"));
            Scalar("UPDATE Contract SET PartnerId = @Partner WHERE Id = @Id", "@Partner", loneId, "@Id", NewContract("Magányos", 1));
            string opened = null;
            List<string> messages = RunUi(delegate
            {
                using (ShowContractRelationBrowser relations = new ShowContractRelationBrowser())
                {
                    relations.Show();
                    Application.DoEvents();
                    Field<Gardatra.Conto.Partner.PartnerEdit>(relations, "PartnerEdit").Value = partnerId;
                    Field<CBrowserGrid>(relations, "PartnerBrowser").PerformRefresh();
                    Application.DoEvents();
                    Assert.Equal(contractId, Field<CBrowserGrid>(relations, "ContractBrowser").Rows[0].Cells["contractIdColumn"].Value);
                    CBrowserGrid related = Field<CBrowserGrid>(relations, "RealtionBrowser");
                    Assert.Equal(relatedId, related.Rows[0].Cells["relationIdColumn"].Value);

                    related.CurrentCell = related.Rows[0].Cells["relationVoucherColumn"];
                    WhenShown<ContractDialog>(delegate (ContractDialog card)
                    {
                        opened = card.ContractId + " " + card.ContractFileId + " " + (card.ArchiveDb != null);
                        card.Close();
                    });
                    related.PerformOpen();

                    // A partner without related contracts ("only related" ticked) empties the contract and relation lists too.
                    Field<Gardatra.Conto.Partner.PartnerEdit>(relations, "PartnerEdit").Value = loneId;
                    Field<CBrowserGrid>(relations, "PartnerBrowser").PerformRefresh();
                    Application.DoEvents();
                    Assert.Equal(new[] { 0, 0, 0 }, new[] { Field<CBrowserGrid>(relations, "PartnerBrowser").RowCount,
                        Field<CBrowserGrid>(relations, "ContractBrowser").RowCount, related.RowCount });
                }
            });
            Assert.Empty(messages);
            Assert.Equal(relatedId + " 2 True", opened);
        }

        /// <summary>The list as the host opens it, file 1 (or the archive file) chosen, refreshed with the subject filter name.</summary>
        private static ContarctBrowser OpenList(int status, string name)
        {
            ContarctBrowser list = new ContarctBrowser(status);
            list.Show();
            Application.DoEvents();
            Field<ComboBox>(list, "ContractFileCombo").SelectedValue = status > 2 ? 2 : 1;
            Field<Control>(list, "SubjectTextEdit").Text = name;
            Field<CBrowserGrid>(list, "Browser").PerformRefresh();
            return list;
        }

        /// <summary>How the list of the status opens the contract named name for the user.</summary>
        private static string OpenedAs(int userId, int status, string name)
        {
            string state = "no right";
            List<string> messages = RunUi(delegate
            {
                ContoUser.Login(userId);
                using (ContarctBrowser list = OpenList(status, name))
                {
                    WhenShown<ContractDialog>(delegate (ContractDialog card)
                    {
                        state = card.ReadOnly ? "read only" : "editable";
                        card.Close();
                    });
                    Field<CBrowserGrid>(list, "Browser").PerformOpen();
                }
            });
            Assert.Equal(state == "no right" ? new[] { "Nincs jogosultsága ehhez a művelethez!" } : new string[0], messages);
            return state;
        }

        private static int RowOf(CBrowserGrid grid, int contractId)
        {
            for (int i = 0; i < grid.RowCount; i++)
                if (Equals(grid.Rows[i].Cells["contractIdColumn"].Value, contractId))
                    return i;
            throw new InvalidOperationException("contract " + contractId + " not listed");
        }
    }
}
