using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>The contract card's dialogs (jobs J3, J4, J5, J13, events, keywords, messages), each opened as its caller opens it.</summary>
    public class ContractDialogsTests
    {
        [Fact]
        public void ChatEntryIsAddedToTheContractsBlog()
        {
            int contractId = NewContract("Chat");
            DialogResult result = DialogResult.None;
            string shown = null;
            List<string> messages = RunUi(delegate
            {
                WhenShown<ContractBlog>(delegate (ContractBlog form)
                {
                    Field<CRichTextEdit>(form, "NewBlogTextBox").RichTextBox.Text = "A szerződő fél műszaki átadást kér";
                    Ok(form);
                });
                result = new ContractBlog(contractId).ShowDialog();
                WhenShown<ContractBlog>(delegate (ContractBlog form)
                {
                    shown = Field<CRichTextEdit>(form, "BlogTextBox").Text;
                    Field<CRichTextEdit>(form, "NewBlogTextBox").RichTextBox.Text = "Aláírásra vár";
                    Ok(form);
                });
                new ContractBlog(contractId).ShowDialog();
            });
            Assert.Empty(messages);
            Assert.Equal(DialogResult.OK, result);
            string text = (string)Scalar("SELECT BlogText FROM ContractBlog WHERE ContactId = @Id", "@Id", contractId);
            Assert.Contains("Kovács Anna (", text);
            Assert.Contains("A szerződő fél műszaki átadást kér", shown);
            Assert.Contains("A szerződő fél műszaki átadást kér", text);
            Assert.True(text.IndexOf("A szerződő fél műszaki átadást kér") < text.IndexOf("Aláírásra vár"));
        }

        [Fact]
        public void ToDoIsSavedThenClosedAndACancelledEditLeavesIt()
        {
            int contractId = NewContract("Teendő");
            int todoId = 0;
            List<string> messages = RunUi(delegate
            {
                WhenShown<ContractTodoDialog>(delegate (ContractTodoDialog form)
                {
                    Enter(Field<TextEdit>(form, "NameTextBox"), "Value", "Ajánlat bekérése");
                    Ok(form);
                });
                ContractTodoDialog dialog = new ContractTodoDialog(contractId, 0);
                Assert.Equal(DialogResult.OK, dialog.SafeShowDialog());
                todoId = dialog.TodoId;
                Scalar("UPDATE ContractTodo SET EventDate = '2026-01-05 08:00:00' WHERE Id = @Id", "@Id", todoId);

                WhenShown<ContractTodoDialog>(delegate (ContractTodoDialog form)
                {
                    Field<CheckBox>(form, "FinelizedCheckBox").Checked = true;
                    Enter(Field<TextEdit>(form, "NameTextBox"), "Value", "Ajánlat bekérve");
                    Ok(form);
                });
                Assert.Equal(DialogResult.OK, new ContractTodoDialog(contractId, todoId).SafeShowDialog());

                WhenShown<ContractTodoDialog>(delegate (ContractTodoDialog form)
                {
                    Enter(Field<TextEdit>(form, "NameTextBox"), "Value", "Elvetett név");
                    Click(form, "CancelBtn");
                });
                Assert.Equal(DialogResult.Cancel, new ContractTodoDialog(contractId, todoId).SafeShowDialog());
            });
            Assert.Empty(messages);
            Assert.Equal("Ajánlat bekérve", Scalar("SELECT Name FROM ContractTodo WHERE Id = @Id", "@Id", todoId));
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT TypeId FROM ContractTodo WHERE Id = @Id", "@Id", todoId)));
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT ResponsibleUser FROM ContractTodo WHERE Id = @Id", "@Id", todoId)));
            Assert.Equal(new DateTime(2026, 1, 5, 8, 0, 0), Scalar("SELECT EventDate FROM ContractTodo WHERE Id = @Id", "@Id", todoId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE 'Teendő létrehozása: Ajánlat bekérése%'", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE 'Teendő módosítása (lezárással): Ajánlat bekérve%'", "@Id", contractId));
        }

        [Fact]
        public void OnTheCardAToDoIsCancelledWithItsReasonAndTheOpenOnesClosedByANewOne()
        {
            int contractId = NewContract("Teendők a kártyán");
            Scalar("INSERT INTO ContractTodo (ContractId, Name, EventDate, TypeId) VALUES (@C, 'Elvetendő', NOW() - INTERVAL 2 DAY, 0), "
                + "(@C, 'Nyitott', NOW() - INTERVAL 1 DAY, 0)", "@C", contractId);
            List<string> messages = RunUi(delegate
            {
                Gardatra.Base.CInputBox.Handler = delegate (string caption, string prompt, ref string value)
                {
                    value = "Már nem kell";
                    return DialogResult.OK;
                };
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    CBrowserGrid todos = Field<CBrowserGrid>(card, "Browser");
                    todos.CurrentCell = todos.Rows[0].Cells[Field<DataGridViewColumn>(card, "browserNameColumn").Index];
                    todos.PerformDelete();

                    WhenShown<ContractTodoDialog>(delegate (ContractTodoDialog form)
                    {
                        Enter(Field<TextEdit>(form, "NameTextBox"), "Value", "Új teendő");
                        Ok(form);
                    });
                    todos.PerformInsert();
                    Assert.Equal(3, todos.Rows.Count);
                }
            });
            Assert.Equal(new[] { "Kiválasztott teendőt sztornózni?", "Utolsó teendő lezárásra kerüljön?" }, messages.ToArray());
            Assert.Equal("1 Már nem kell", Scalar("SELECT CONCAT(TypeId, ' ', StornoNote) FROM ContractTodo WHERE ContractId = @C AND Name = 'Elvetendő'", "@C", contractId));
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT TypeId FROM ContractTodo WHERE ContractId = @C AND Name = 'Nyitott'", "@C", contractId)));
            Assert.Equal(0, Convert.ToInt32(Scalar("SELECT TypeId FROM ContractTodo WHERE ContractId = @C AND Name = 'Új teendő'", "@C", contractId)));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @C AND LogText = 'Teendő sztornírozása: Elvetendő'", "@C", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @C AND LogText LIKE 'Teendő lezárása: %'", "@C", contractId));
        }

        [Fact]
        public void SignedFileIsAttachedWithTheStatusChangeAndViewedFromTheList()
        {
            int contractId = NewContract("Aláírt");
            int avatarId = AvatarOf(contractId);
            string path = Path.Combine(Path.GetTempPath(), "alairt-" + contractId + ".pdf");
            File.WriteAllBytes(path, new byte[] { 37, 80, 68, 70, 45, 49 });
            int rows = 0;
            List<string> messages = RunUi(delegate
            {
                // The status change opens the attachment in edit mode ("Aláírt szerződés csatolása").
                WhenShown<ProcessStatusForm>(delegate (ProcessStatusForm form)
                {
                    WhenShown<SignedContractAttach>(delegate (SignedContractAttach attach)
                    {
                        WhenFileAsked(path);
                        Click(attach, "AddAttachementBtn");
                        Ok(attach);
                    });
                    Click(form, "SignedAttachBtn");
                    Click(form, "CancelBtn");
                });
                new ProcessStatusForm(contractId, 1, avatarId).ShowDialog();

                // The contract list's "Aláírt szerződés csatolmány" lists it read-only and views it.
                WhenShown<SignedContractAttach>(delegate (SignedContractAttach attach)
                {
                    rows = Field<SignedContractAttachDataSet>(attach, "signedContractAttachDataSet").FileStore.Rows.Count;
                    Click(attach, "CancelBtn");
                });
                SignedContractAttach dlg = new SignedContractAttach();
                dlg.ReadOnly = true;
                dlg.ContractId = contractId;
                dlg.SrcAvatarId = avatarId;
                dlg.SafeShowDialog();
            });
            Assert.Empty(messages);
            Assert.Equal(1, rows);
            Assert.Equal(1, Count("SELECT COUNT(*) FROM FileStore f JOIN Attachment a ON a.ToFileStoreId = f.Id "
                + "WHERE a.FromAvatarId = @A AND a.IsDefault = 1 AND f.IsSigned = 1 AND f.Name = 'Aláírt szerződés [1]' AND LENGTH(f.FileContent) = 6", "@A", avatarId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE 'Végrehajtott funkció: aláírt szerződés csatolása%'", "@Id", contractId));
        }

        [Fact]
        public void StatusChangeWritesTheStatusItsGeneratedEventAndTheLog()
        {
            int contractId = NewContract("Élesítés");
            int avatarId = AvatarOf(contractId);
            // A signed copy is attached already, so going live needs nothing more whatever the settings ask.
            Scalar("INSERT INTO FileStore (GUID, SrcAvatarId, CreateDate, Name, FileContent, IsSigned) VALUES (UUID(), @A, NOW(), 'a', 'x', 1); "
                + "INSERT INTO Attachment (FromAvatarId, ToFileStoreId, IsGenerated, IsDefault) VALUES (@A, LAST_INSERT_ID(), 1, 1)", "@A", avatarId);
            DialogResult result = DialogResult.None;
            List<string> messages = RunUi(delegate
            {
                WhenShown<ProcessStatusForm>(delegate (ProcessStatusForm form)
                {
                    Field<ComboBox>(form, "ProcessStatusCombo").SelectedValue = ProcessStatusTypes.Operation;
                    Field<TextBox>(form, "NoteTextBox").Text = "aláírva";
                    Ok(form);
                });
                result = new ProcessStatusForm(contractId, 1, avatarId).ShowDialog();
            });
            Assert.Empty(messages);
            Assert.Equal(DialogResult.OK, result);
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT ProcessStatus FROM Contract WHERE Id = @Id", "@Id", contractId)));
            Assert.Equal("Állapot változás: Előkészített -> Hatályos (élő): aláírva",
                Scalar("SELECT Description FROM ContractEvent WHERE ContractId = @Id AND IsGenerated = 1 AND ProcessStatusId = 2", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND UserId = 1 "
                + "AND LogText LIKE 'Végrehajtott funkció: állapot változtatás: Előkészített -> Hatályos (élő)%'", "@Id", contractId));
        }

        /// <summary>OK with the required field left empty warns and keeps the dialog open, as for a new record.</summary>
        [Fact]
        public void StatusEventAndMessageWithoutTheirRequiredFieldAreWarnedOf()
        {
            int contractId = NewContract("Kötelező mezők");
            List<DialogResult> afterOk = new List<DialogResult>();
            List<string> messages = RunUi(delegate
            {
                Action<Form> answer = delegate (Form form)
                {
                    Click(form, "OkBtn");
                    afterOk.Add(form.DialogResult);
                    Click(form, "CancelBtn");
                };
                WhenShown<ProcessStatusForm>(delegate (ProcessStatusForm form)
                {
                    Field<TextBox>(form, "NoteTextBox").Text = "aláírva";
                    answer(form);
                });
                new ProcessStatusForm(contractId, 1, AvatarOf(contractId)).ShowDialog();
                WhenShown<ContractEventForm>(form => answer(form));
                new ContractEventForm(0, contractId).ShowDialog();
                WhenShown<PackageActionForm>(delegate (PackageActionForm form)
                {
                    Field<TextBox>(form, "SubjectTextBox").Text = "Határidő";
                    answer(form);
                });
                new PackageActionForm(contractId, false).SafeShowDialog();
            });
            Assert.Equal(new[] { "Az új állapot megadása kötelező!", "A leírás megadása kötelező!", "Az üzenet szövegének megadása kötelező!" }, messages);
            Assert.Equal("None None None", string.Join(" ", afterOk));
        }

        [Fact]
        public void EventAndKeywordAreSaved()
        {
            int contractId = NewContract("Esemény");
            string keyword = "Kulcs " + contractId;
            long listed = 0, refilled = 0, keywords = Count("SELECT COUNT(*) FROM KeyWord");
            List<string> messages = RunUi(delegate
            {
                WhenShown<ContractEventForm>(delegate (ContractEventForm form)
                {
                    Field<TextBox>(form, "DescriptionTextBox").Text = "Helyszíni bejárás";
                    Ok(form);
                });
                using (ContractEventForm frm = new ContractEventForm(0, contractId))
                {
                    frm.ProcessStatusId = ProcessStatusTypes.Draft;
                    frm.PartnerId = 1;
                    frm.AvatarId = AvatarOf(contractId);
                    Assert.Equal(DialogResult.OK, frm.ShowDialog());
                }

                // The card's keyword toolbar opens the keyword list; a keyword is typed into a new row of its grid.
                using (ContractDialog card = CardKit.Open(contractId, 1))
                {
                    WhenShown<KeyWordForm>(delegate (KeyWordForm form)
                    {
                        CDataGrid grid = Field<CDataGrid>(form, "KeyWordGrid");
                        listed = grid.Rows.Count;
                        foreach (Control strip in grid.Parent.Controls)
                            if (strip is DataGridToolStrip)
                                ((DataGridToolStrip)strip).Items[0].PerformClick();
                        grid.CurrentCell = grid.Rows[(int)listed].Cells[0];
                        grid.CurrentCell.Value = keyword;
                        Ok(form);
                    });
                    ToolStrip keywordBar = Field<ToolStrip>(card, "dataGridToolStrip");
                    Call(keywordBar, "OnItemClicked", new ToolStripItemClickedEventArgs(keywordBar.Items[0]));
                    refilled = Field<ContractDialogDataSet>(card, "contractDialogDataSet").KeyWord.Select("Name = '" + keyword + "'").Length;
                }
            });
            Assert.Equal(keywords, listed);
            Assert.Equal(1, refilled);
            Assert.Empty(messages);
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractEvent WHERE ContractId = @Id AND Description = 'Helyszíni bejárás' AND IsGenerated = 0 AND ProcessStatusId = 0", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText = 'Esemény rögzítése: Helyszíni bejárás'", "@Id", contractId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM KeyWord WHERE Name = @N", "@N", keyword));
        }

        [Fact]
        public void MessageToTheUsersIsStoredForSending()
        {
            int contractId = NewContract("Üzenet");
            int avatarId = AvatarOf(contractId);
            int listed = 0;
            List<string> messages = RunUi(delegate
            {
                WhenShown<PackageActionForm>(delegate (PackageActionForm form)
                {
                    Field<TextBox>(form, "SubjectTextBox").Text = "Határidő";
                    Field<TextBox>(form, "MessageTextBox").Text = "A szerződés jövő héten lejár.";
                    Ok(form);
                });
                PackageActionForm frm = new PackageActionForm(contractId, false);
                frm.AvatarId = avatarId;
                Assert.Equal(DialogResult.OK, frm.SafeShowDialog());

                // The contract list's "Küldemények (sms, email)" lists them.
                WhenShown<ShowPackegeBrowser>(delegate (ShowPackegeBrowser browser)
                {
                    listed = Field<DataGridView>(browser, "PackageGrid").Rows.Count;
                    browser.Close();
                });
                ShowPackegeBrowser packages = new ShowPackegeBrowser(avatarId);
                packages.VoucherNum = "SZ-001";
                packages.ShowDialog();
            });
            Assert.Equal(2, listed);
            Assert.Empty(messages);
            Assert.Equal(2, Count("SELECT COUNT(*) FROM Email WHERE AvatarId = @A AND Subject = 'Határidő' AND Status = 0 "
                + "AND Address IN ('anna@ceg.example', 'bela@ceg.example')", "@A", avatarId));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM ContractLog WHERE ContractId = @Id AND LogText LIKE '%üzenet küldése a felhasználóknak: Határidő%bela@ceg.example%'", "@Id", contractId));
        }
    }
}
