using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.Login;
using Gardatra.Custom;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The contract lists (ContarctBrowser 0/2/5), approval (ContractPassing), search (ContractDataMining) and the
    /// relations overview (ShowContractRelationBrowser), over contracts of the seeded file 1 and archive file 2.
    /// </summary>
    [Collection("ContractCard")]
    public class ContractListTests : IDisposable
    {
        private readonly List<string> mMessages = new List<string>();

        public ContractListTests()
        {
            ContoUser.Login(1);
            CMessageBox.Handler = delegate (CMessageBox.Message m)
            {
                mMessages.Add(m.Text);
                return m.Buttons == MessageBoxButtons.YesNo ? DialogResult.Yes : DialogResult.OK;
            };
        }

        public void Dispose()
        {
            CMessageBox.Handler = null;
            ContoUser.Login(1);
        }

        [Fact]
        public void ACardContractIsListedUnderDraftsOpenedChangedAndDeleted()
        {
            string name = "Lista " + Guid.NewGuid().ToString("N");
            int contractId;
            using (ContractDialog card = CardKit.Open(0, 1))
            {
                CardKit.Enter(card, "ContractNameEdit", "Value", name);
                CardKit.Enter(card, "SubjectTextEdit", "Value", name);
                CardKit.Enter(card, "PartnerEdit", "Value", 1);
                CardKit.AddRow(card, "contractUsersBindingSource", "UserId", 2, "RightTypeId", 2);
                CardKit.AddRow(card, "contractLicensingBindingSource", "UserId", 2);
                CardKit.Ok(card);
                contractId = card.ContractId;
            }
            object avatarId = CardKit.Scalar("SELECT AvatarId FROM Contract WHERE Id = @p0", contractId);

            using (ContarctBrowser list = OpenList(0, name))
            {
                CBrowserGrid grid = CardKit.Field<CBrowserGrid>(list, "Browser");
                Assert.Equal(1, grid.RowCount);
                Assert.Equal("1", grid.Rows[0].Cells["unLicencedColumn"].Value.ToString());
                Assert.Equal(contractId, list.ContractId);
                using (ContarctBrowser live = OpenList(2, name))
                    Assert.Equal(0, Rows(live, "Name", name));

                using (CardKit.WhenShown<ContractDialog>(list, delegate (ContractDialog card)
                {
                    CardKit.Enter(card, "ContractNameEdit", "Value", name + " listából módosítva");
                    CardKit.Ok(card);
                }))
                    grid.PerformOpen();
                grid.PerformDelete();
            }

            Assert.Empty(mMessages.FindAll(m => m.StartsWith("A tételt")));
            Assert.Equal(0L, CardKit.Scalar("SELECT COUNT(*) FROM Contract WHERE Id = @p0", contractId));
            Assert.Equal(0L, CardKit.Scalar("SELECT COUNT(*) FROM Avatar WHERE Id = @p0", avatarId));
            Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @p0 AND LogText LIKE '%listából módosítva%'", contractId));
        }

        [Theory]
        [InlineData(0, "no right")]
        [InlineData(1, "read only")]
        [InlineData(2, "editable")]
        public void OpeningFollowsTheUsersRightOnTheContract(int rightTypeOfUser2, string expected)
        {
            string name = "Jog " + Guid.NewGuid().ToString("N");
            int contractId = Convert.ToInt32(CardKit.Scalar("INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, PartnerId, ResponsibleUser) "
                + "VALUES (1, CURDATE(), @p0, @p0, 1, 1); SELECT LAST_INSERT_ID()", name));
            CardKit.Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@p0, 1, 2)", contractId);
            if (rightTypeOfUser2 > 0)
                CardKit.Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@p0, 2, @p1)", contractId, rightTypeOfUser2);
            ContoUser.Login(2);
            Assert.Equal(expected, OpenedState(0, name));
        }

        [Fact]
        public void TheClosedListOpensContractsReadOnly()
        {
            string name = "Lezárt " + Guid.NewGuid().ToString("N");
            int contractId = CardKit.NewContract(name, 2);
            CardKit.Scalar("UPDATE Contract SET ProcessStatus = 3 WHERE Id = @p0", contractId);
            Assert.Equal("read only", OpenedState(5, name));
        }

        [Fact]
        public void AContractChangedOrDeletedSinceListingIsNeitherOpenedNorDeleted()
        {
            string name = "Verzió " + Guid.NewGuid().ToString("N");
            int contractId = CardKit.NewContract(name, 1);
            using (ContarctBrowser list = OpenList(0, name))
            using (CardKit.WhenShown<ContractDialog>(list, delegate (ContractDialog card) { card.Close(); }))
            {
                CBrowserGrid grid = CardKit.Field<CBrowserGrid>(list, "Browser");
                CardKit.Scalar("UPDATE Contract SET Note = 'Máshol módosítva' WHERE Id = @p0", contractId);
                grid.PerformOpen();
                CardKit.Scalar("UPDATE Contract SET Note = 'Ismét módosítva' WHERE Id = @p0", contractId);
                grid.CurrentCell = grid.Rows[0].Cells["nameColumn"];
                grid.PerformDelete();
                Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM Contract WHERE Id = @p0", contractId));
                // Deleted by another user after the right check passed (its access list is still read).
                CardKit.Scalar("SET FOREIGN_KEY_CHECKS = 0; DELETE FROM Contract WHERE Id = @p0; SET FOREIGN_KEY_CHECKS = 1", contractId);
                grid.CurrentCell = grid.Rows[0].Cells["nameColumn"];
                grid.PerformOpen();
            }

            Assert.Equal(new[]
            {
                "A tételt időközben egy másik felhasználó módosította. Frissítse a listát!",
                "A tételt időközben egy másik felhasználó módosította. Frissítse a listát!",
                "A tételt időközben egy másik felhasználó törölte."
            }, mMessages.FindAll(m => m.StartsWith("A tételt")));
        }

        [Theory]
        [InlineData(FComboBox.FilterTypes.Contains, "ó bér", "IdentifierCombo", null, 1)]
        [InlineData(FComboBox.FilterTypes.StartsWith, "Autó", "SubjectCombo", "SubjectTextEdit", 1)]
        [InlineData(FComboBox.FilterTypes.StartsWith, "bérlet", "SubjectCombo", "SubjectTextEdit", 0)]
        [InlineData(FComboBox.FilterTypes.EndsWith, "bérlet", "SubjectCombo", "SubjectTextEdit", 1)]
        [InlineData(FComboBox.FilterTypes.Exact, "Autó", "SubjectCombo", "SubjectTextEdit", 0)]
        public void TheListFiltersByNumberAndSubjectInTheChosenMatchMode(FComboBox.FilterTypes mode, string text, string combo, string edit, int found)
        {
            string name = "Szűrő " + Guid.NewGuid().ToString("N");
            int contractId = CardKit.NewContract(name, 1);
            CardKit.Scalar("UPDATE Contract SET Subject = 'Autó bérlet', VoucherNum = CONCAT('Autó bérlet ', Id) WHERE Id = @p0", contractId);
            using (ContarctBrowser list = new ContarctBrowser(0))
            {
                list.Show();
                Application.DoEvents();
                CardKit.Field<ComboBox>(list, "ContractFileCombo").SelectedValue = 1;
                CardKit.Field<FComboBox>(list, combo).FilterType = mode;
                CardKit.Field<Control>(list, edit ?? "IdentifierFilterEdit").Text = text;
                CardKit.Field<CBrowserGrid>(list, "Browser").PerformRefresh();
                Assert.Equal(found, Rows(list, "Id", contractId));
            }
        }

        [Fact]
        public void ApprovalApprovesTheMarkedContractsAndKeepsTheUnmarkedOnesWaiting()
        {
            int approved = CardKit.NewContract("Engedélyezett " + Guid.NewGuid().ToString("N"), 1);
            int withdrawn = CardKit.NewContract("Visszavont " + Guid.NewGuid().ToString("N"), 1);
            CardKit.Scalar("INSERT INTO ContractLicensing (ContractId, UserId, IsLicenced) VALUES (@p0, 1, 0), (@p1, 1, 0)", approved, withdrawn);
            using (ContractPassing passing = new ContractPassing())
            {
                passing.Show();
                Application.DoEvents();
                CBrowserGrid grid = CardKit.Field<CBrowserGrid>(passing, "Browser");
                ToolStripItem toggle = CardKit.Field<ToolStripItem>(passing, "ContractPassingBtn");
                grid.CurrentCell = grid.Rows[RowOf(grid, "contractIdColumn", approved)].Cells["licencingDateColumn"];
                toggle.PerformClick();
                grid.CurrentCell = grid.Rows[RowOf(grid, "contractIdColumn", withdrawn)].Cells["licencingDateColumn"];
                toggle.PerformClick();
                toggle.PerformClick();
                CardKit.Ok(passing);

                RowOf(grid, "contractIdColumn", withdrawn);
                Assert.Throws<InvalidOperationException>(() => RowOf(grid, "contractIdColumn", approved));
            }

            Assert.Equal("1 " + DateTime.Today.ToString("yyyy-MM-dd") + " | 0", CardKit.Scalar(
                "SELECT GROUP_CONCAT(CONCAT_WS(' ', IsLicenced, DATE(LicencingDate)) ORDER BY ContractId SEPARATOR ' | ') FROM ContractLicensing "
                + "WHERE ContractId IN (@p0, @p1)", approved, withdrawn));
            Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @p0 AND LogText LIKE '%engedélyezése%'", approved));
        }

        [Theory]
        [InlineData("NameFilterEdit")]
        [InlineData("SubjectTextEdit")]
        [InlineData("IdentifierFilterEdit")]
        [InlineData("TodoNameFilterEdit")]
        [InlineData("NoteTextBox")]
        [InlineData("SmsTextBox")]
        [InlineData("BlogTextBox")]
        [InlineData("EventTextBox")]
        [InlineData("FileContentTextEdit")]
        [InlineData("KeywordCombo")]
        [InlineData("PartnerEdit")]
        [InlineData("FromDate")]
        public void TheSearchFindsAContractByEachOfItsFilters(string filter)
        {
            string token = Guid.NewGuid().ToString("N").Substring(0, 12);
            int partnerId = Convert.ToInt32(CardKit.Scalar("INSERT INTO Partner (Name) VALUES (@p0); SELECT LAST_INSERT_ID()", "P" + token));
            int keyWordId = Convert.ToInt32(CardKit.Scalar("INSERT INTO KeyWord (Name) VALUES (@p0); SELECT LAST_INSERT_ID()", "K" + token));
            DateTime date = new DateTime(1990, 1, 1).AddDays(new Random().Next(3000));
            int contractId = Convert.ToInt32(CardKit.Scalar("INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, Note, PartnerId, ResponsibleUser) "
                + "VALUES (1, @p0, @p1, @p1, @p1, @p2, 1); SELECT LAST_INSERT_ID()", date, "N" + token, partnerId));
            object avatarId = CardKit.Scalar("SELECT AvatarId FROM Contract WHERE Id = @p0", contractId);
            CardKit.Scalar("UPDATE Contract SET VoucherNum = @p1 WHERE Id = @p0", contractId, "V" + token);
            CardKit.Scalar("INSERT INTO ContractKeyWord (ContractId, KeyWordId) VALUES (@p0, @p1)", contractId, keyWordId);
            CardKit.Scalar("INSERT INTO ContractTodo (ContractId, Name, EventDate) VALUES (@p0, @p1, NOW())", contractId, "T" + token);
            CardKit.Scalar("INSERT INTO ContractEvent (ContractId, EventDate, Description) VALUES (@p0, NOW(), @p1)", contractId, "E" + token);
            CardKit.Scalar("INSERT INTO ContractBlog (ContactId, UserId, BlogText, BlogRtf) VALUES (@p0, 1, @p1, '')", contractId, "B" + token);
            CardKit.Scalar("INSERT INTO Sms (AvatarId, Address, Text, SendDate, Status) VALUES (@p0, '+36', @p1, NOW(), 1)", avatarId, "S" + token);
            object fileId = CardKit.Scalar("INSERT INTO FileStore (GUID, SrcAvatarId, CreateDate, Name, ContentText) VALUES (UUID(), @p0, NOW(), 'f', @p1); "
                + "SELECT LAST_INSERT_ID()", avatarId, "F" + token);
            CardKit.Scalar("INSERT INTO Attachment (FromAvatarId, ToFileStoreId) VALUES (@p0, @p1)", avatarId, fileId);

            using (ContractDataMining search = new ContractDataMining())
            {
                search.Show();
                Application.DoEvents();
                Control control = CardKit.Field<Control>(search, filter);
                if (filter == "KeywordCombo")
                    ((ComboBox)control).SelectedValue = keyWordId;
                else if (filter == "PartnerEdit")
                    ((Gardatra.Conto.Partner.PartnerEdit)control).Value = partnerId;
                else if (filter == "FromDate")
                {
                    ((DateEdit)control).Value = date;
                    CardKit.Field<DateEdit>(search, "ToDate").Value = date;
                }
                else
                    control.Text = Prefix(filter) + token;
                CardKit.Field<CBrowserGrid>(search, "Browser").PerformRefresh();
                CBrowserGrid grid = CardKit.Field<CBrowserGrid>(search, "Browser");
                Assert.Equal(1, grid.RowCount);
                Assert.Equal(contractId, grid.Rows[0].Cells["idColumn"].Value);
            }
        }

        [Fact]
        public void TheRelationsOverviewShowsThePartnersContractsAndTheirRelations()
        {
            int partnerId = Convert.ToInt32(CardKit.Scalar("INSERT INTO Partner (Name) VALUES (@p0); SELECT LAST_INSERT_ID()",
                "Kapcsolat partner " + Guid.NewGuid().ToString("N")));
            int contractId = Convert.ToInt32(CardKit.Scalar("INSERT INTO Contract (ContractFileId, VoucherDate, Name, PartnerId, ResponsibleUser) "
                + "VALUES (1, CURDATE(), 'Fő', @p0, 1); SELECT LAST_INSERT_ID()", partnerId));
            int relatedId = CardKit.NewContract("Kapcsolt", 2);
            CardKit.Scalar("INSERT INTO ContractToContract (FromContractId, ToContractId) VALUES (@p0, @p1)", contractId, relatedId);
            using (ShowContractRelationBrowser relations = new ShowContractRelationBrowser())
            {
                relations.Show();
                Application.DoEvents();
                CardKit.Field<Gardatra.Conto.Partner.PartnerEdit>(relations, "PartnerEdit").Value = partnerId;
                CardKit.Field<CBrowserGrid>(relations, "PartnerBrowser").PerformRefresh();
                Application.DoEvents();
                Assert.Equal(contractId, CardKit.Field<CBrowserGrid>(relations, "ContractBrowser").Rows[0].Cells["contractIdColumn"].Value);
                CBrowserGrid related = CardKit.Field<CBrowserGrid>(relations, "RealtionBrowser");
                Assert.Equal(relatedId, related.Rows[0].Cells["relationIdColumn"].Value);

                string opened = null;
                related.CurrentCell = related.Rows[0].Cells["relationVoucherColumn"];
                using (CardKit.WhenShown<ContractDialog>(relations, delegate (ContractDialog card)
                {
                    opened = card.ContractId + " " + card.ContractFileId + " " + (card.ArchiveDb != null);
                    card.Close();
                }))
                    related.PerformOpen();
                Assert.Equal(relatedId + " 2 True", opened);
            }
            Assert.Empty(mMessages);
        }

        private static string Prefix(string filter)
        {
            switch (filter)
            {
                case "NameFilterEdit": case "SubjectTextEdit": case "NoteTextBox": return "N";
                case "IdentifierFilterEdit": return "V";
                case "TodoNameFilterEdit": return "T";
                case "SmsTextBox": return "S";
                case "BlogTextBox": return "B";
                case "EventTextBox": return "E";
                default: return "F";
            }
        }

        /// <summary>The list as the host opens it, file 1 (or the archive file) chosen, refreshed with the subject filter name.</summary>
        private static ContarctBrowser OpenList(int status, string name)
        {
            ContarctBrowser list = new ContarctBrowser(status);
            list.Show();
            Application.DoEvents();
            CardKit.Field<ComboBox>(list, "ContractFileCombo").SelectedValue = status > 2 ? 2 : 1;
            CardKit.Field<Control>(list, "SubjectTextEdit").Text = name;
            CardKit.Field<CBrowserGrid>(list, "Browser").PerformRefresh();
            return list;
        }

        /// <summary>How the list opened the contract named name for the signed-in user.</summary>
        private string OpenedState(int status, string name)
        {
            string state = "no right";
            using (ContarctBrowser list = OpenList(status, name))
            {
                using (CardKit.WhenShown<ContractDialog>(list, delegate (ContractDialog card)
                {
                    state = card.ReadOnly ? "read only" : "editable";
                    card.Close();
                }))
                    CardKit.Field<CBrowserGrid>(list, "Browser").PerformOpen();
            }
            Assert.Equal(state == "no right" ? "Nincs jogosultsága ehhez a művelethez!" : "", string.Join("|", mMessages));
            return state;
        }

        /// <summary>The listed rows whose column holds value.</summary>
        private static int Rows(Form form, string column, object value)
        {
            int count = 0;
            foreach (System.Data.DataRowView row in (BindingSource)CardKit.Field<CBrowserGrid>(form, "Browser").DataSource)
                if (Equals(row[column], value))
                    count++;
            return count;
        }

        private static int RowOf(CBrowserGrid grid, string column, int id)
        {
            for (int i = 0; i < grid.RowCount; i++)
                if (grid.Rows[i].Cells[column].Value is int && (int)grid.Rows[i].Cells[column].Value == id)
                    return i;
            throw new InvalidOperationException("row " + id + " not listed");
        }
    }
}
