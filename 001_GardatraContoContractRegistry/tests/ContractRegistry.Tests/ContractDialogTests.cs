using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.Login;
using MySqlConnector;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// The contract card (ContractDialog) opened as the contract list opens it, in the seeded file 1 ("SZ", generated
    /// numbers) by the seeded user 1; the messages it shows are collected and answered Yes/OK.
    /// </summary>
    [Collection("ContractCard")]
    public class ContractDialogTests : IDisposable
    {
        private readonly List<string> mMessages = new List<string>();

        public ContractDialogTests()
        {
            ContoUser.Login(1);
            CMessageBox.Handler = delegate (CMessageBox.Message m)
            {
                mMessages.Add(m.ToString());
                return m.Buttons == MessageBoxButtons.YesNo ? DialogResult.Yes : DialogResult.OK;
            };
        }

        public void Dispose()
        {
            CMessageBox.Handler = null;
            ContoUser.Login(1);
        }

        [Fact]
        public void ANewCardSavesTheContractWithItsUsersKeyWordsAndApprovals()
        {
            string name = "Kártya " + Guid.NewGuid().ToString("N");
            int contractId;
            using (ContractDialog card = CardKit.Open(0, 1))
            {
                CardKit.Enter(card, "ContractNameEdit", "Value", name);
                CardKit.Enter(card, "SubjectTextEdit", "Value", "Bérleti szerződés");
                CardKit.Enter(card, "PartnerEdit", "Value", 1);
                CardKit.AddRow(card, "contractUsersBindingSource", "UserId", 2, "RightTypeId", 1);
                CardKit.AddRow(card, "contractKeyWordBindingSource", "KeyWordId", 2);
                CardKit.AddRow(card, "contractLicensingBindingSource", "UserId", 2, "DeadLine", DateTime.Today.AddDays(5));
                CardKit.Ok(card);
                Assert.Empty(mMessages);
                Assert.Equal(DialogResult.OK, card.DialogResult);
                contractId = card.ContractId;
            }

            Assert.Equal("1 1 0 1", CardKit.Scalar("SELECT CONCAT_WS(' ', PartnerId, ResponsibleUser, ProcessStatus, "
                + "VoucherNum LIKE 'SZ%' AND OrdinalNumber > 0 AND AvatarId IS NOT NULL) FROM Contract WHERE Id = @p0 AND Name = @p1", contractId, name));
            Assert.Equal("1:2 2:1", CardKit.Scalar("SELECT GROUP_CONCAT(CONCAT(UserId, ':', RightTypeId) ORDER BY UserId SEPARATOR ' ') FROM ContractUsers WHERE ContractId = @p0", contractId));
            Assert.Equal("2", CardKit.Scalar("SELECT GROUP_CONCAT(KeyWordId) FROM ContractKeyWord WHERE ContractId = @p0", contractId).ToString());
            Assert.Equal("2 0", CardKit.Scalar("SELECT CONCAT_WS(' ', UserId, IsLicenced) FROM ContractLicensing WHERE ContractId = @p0", contractId));
            Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @p0 AND LogText LIKE '%szerződés létrehozása%'", contractId));
        }

        [Fact]
        public void ASavedCardOpensWithItsDataAndSavesChangesAndContacts()
        {
            int contractId = CardKit.NewContract("Megnyitás " + Guid.NewGuid().ToString("N"), 1);
            using (ContractDialog card = CardKit.Open(contractId, 1))
            {
                Assert.True(CardKit.Field<Button>(card, "PrintBtn").Enabled);
                Assert.True(CardKit.Field<TabControl>(card, "tabControl").Enabled);
                Assert.Equal("Budapest", CardKit.Field<Control>(card, "CityTextEdit").Text);
                Assert.Equal(LocalText.ProcessStatusDraft, CardKit.Field<Label>(card, "ProcessStatusTextLabel").Text);
                CardKit.Enter(card, "ContractNameEdit", "Value", "Átnevezett " + contractId);
                CardKit.AddRow(card, "contractContactBindingSource", "ContactId", 1);
                CardKit.Ok(card);
                Assert.Equal(DialogResult.OK, card.DialogResult);
            }

            Assert.Equal("Átnevezett " + contractId, CardKit.Scalar("SELECT Name FROM Contract WHERE Id = @p0", contractId));
            Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM ContractContact WHERE ContractId = @p0 AND ContactId = 1", contractId));
            Assert.Equal(1L, CardKit.Scalar("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @p0 AND LogText LIKE '%szerződés módosítása%'", contractId));
        }

        [Fact]
        public void ANewCardNeedsAPartnerAndTwoUsersAndCannotBePrintedOrInvoiced()
        {
            string name = "Hiányos " + Guid.NewGuid().ToString("N");
            using (ContractDialog card = CardKit.Open(0, 1))
            {
                Assert.False(CardKit.Field<Button>(card, "PrintBtn").Enabled);
                Assert.False(CardKit.Field<Button>(card, "InvoicingBtn").Enabled);
                Assert.False(CardKit.Field<TabControl>(card, "tabControl").Enabled);
                CardKit.Enter(card, "ContractNameEdit", "Value", name);
                CardKit.Ok(card);
                CardKit.Enter(card, "PartnerEdit", "Value", 1);
                CardKit.Ok(card);
                Assert.Equal(new[] { CMessageBox.MsgErrNotNull, "Minimum 2 hozzáféérési jogosult kell" }, mMessages);
                Assert.True(card.Visible);
            }

            Assert.Equal(0L, CardKit.Scalar("SELECT COUNT(*) FROM Contract WHERE Name = @p0", name));
        }

        [Fact]
        public void ApprovalsAreSavedOnlyByTheResponsibleUser()
        {
            int contractId = CardKit.NewContract("Engedélyező " + Guid.NewGuid().ToString("N"), 1);
            ContoUser.Login(2);
            using (ContractDialog card = CardKit.Open(contractId, 1))
            {
                CardKit.AddRow(card, "contractLicensingBindingSource", "UserId", 2);
                CardKit.Enter(card, "SubjectTextEdit", "Value", "Módosította Béla");
                CardKit.Ok(card);
            }

            Assert.Equal("Módosította Béla", CardKit.Scalar("SELECT Subject FROM Contract WHERE Id = @p0", contractId));
            Assert.Equal(0L, CardKit.Scalar("SELECT COUNT(*) FROM ContractLicensing WHERE ContractId = @p0", contractId));
        }

        [Fact]
        public void ARelatedContractOpensInItsOwnFile()
        {
            int contractId = CardKit.NewContract("Kapcsoló " + Guid.NewGuid().ToString("N"), 1);
            int relatedId = CardKit.NewContract("Kapcsolt " + Guid.NewGuid().ToString("N"), 2);
            CardKit.Scalar("INSERT INTO ContractToContract (FromContractId, ToContractId) VALUES (@p0, @p1)", contractId, relatedId);
            string related = null;
            using (ContractDialog card = CardKit.Open(contractId, 1))
            {
                CardKit.Show(card, "RelationContractPage");
                using (CardKit.WhenShown<ContractDialog>(card, delegate (ContractDialog opened)
                {
                    related = opened.ContractId + " " + opened.ContractFileId + " " + (opened.ArchiveDb != null);
                    opened.Close();
                }))
                    CardKit.Field<Gardatra.Custom.CBrowserGrid>(card, "RelationContractBrowser").PerformOpen();
            }

            Assert.Empty(mMessages);
            Assert.Equal(relatedId + " 2 True", related);
        }
    }

    /// <summary>Opening and working the card the way its callers and a user do; the test database through MySqlConnector.</summary>
    internal static class CardKit
    {
        public static object Scalar(string sql, params object[] values)
        {
            using (MySqlConnection connection = new MySqlConnection(Environment.GetEnvironmentVariable("CR_CONNECTION_STRING")))
            using (MySqlCommand command = new MySqlCommand(sql, connection))
            {
                for (int i = 0; i < values.Length; i++)
                    command.Parameters.AddWithValue("@p" + i, values[i]);
                connection.Open();
                object value = command.ExecuteScalar();
                return value == DBNull.Value ? null : value;
            }
        }

        /// <summary>A draft named (and with the subject) name, of partner 1 and responsible user 1 in the file, users 1 and 2 on its access list.</summary>
        public static int NewContract(string name, int fileId)
        {
            int id = Convert.ToInt32(Scalar("INSERT INTO Contract (ContractFileId, VoucherDate, Name, Subject, PartnerId, ResponsibleUser) "
                + "VALUES (@p0, CURDATE(), @p1, @p1, 1, 1); SELECT LAST_INSERT_ID()", fileId, name));
            Scalar("INSERT INTO ContractUsers (ContractId, UserId, RightTypeId) VALUES (@p0, 1, 2), (@p0, 2, 2)", id);
            return id;
        }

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

        public static T Field<T>(object owner, string name)
        {
            for (Type type = owner.GetType(); type != null; type = type.BaseType)
            {
                FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
                if (field != null)
                    return (T)field.GetValue(owner);
            }
            throw new MissingFieldException(owner.GetType().Name, name);
        }

        /// <summary>Types a value into a bound editor and leaves it, so the binding writes it into the row.</summary>
        public static void Enter(Form form, string control, string property, object value)
        {
            Control editor = Field<Control>(form, control);
            editor.GetType().GetProperty(property).SetValue(editor, value, null);
            foreach (Binding binding in editor.DataBindings)
                binding.WriteValue();
        }

        /// <summary>Adds a row through a grid's binding source, as the grid's New row button and a finished line do.</summary>
        public static void AddRow(Form form, string bindingSource, params object[] columnValues)
        {
            BindingSource source = Field<BindingSource>(form, bindingSource);
            DataRowView row = (DataRowView)source.AddNew();
            for (int i = 0; i < columnValues.Length; i += 2)
                row.Row[(string)columnValues[i]] = columnValues[i + 1];
            row.EndEdit();
        }

        public static void Show(Form form, string tabPage)
        {
            Field<TabControl>(form, "tabControl").SelectedTab = Field<TabPage>(form, tabPage);
            Application.DoEvents();
        }

        public static void Ok(Form form)
        {
            Field<Button>(form, "OkBtn").PerformClick();
            Application.DoEvents();
        }

        /// <summary>
        /// Hands the next form of type T other than owner to answer once it is shown (modal loops included); disposing
        /// the result stops waiting.
        /// </summary>
        public static IDisposable WhenShown<T>(Form owner, Action<T> answer) where T : Form
        {
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms)
                {
                    if (form is T && form != owner && form.Visible)
                    {
                        timer.Stop();
                        timer.Dispose();
                        answer((T)form);
                        return;
                    }
                }
            };
            timer.Start();
            return timer;
        }
    }
}
