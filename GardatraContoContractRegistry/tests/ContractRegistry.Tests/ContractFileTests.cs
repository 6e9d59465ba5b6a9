using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.Login;
using Gardatra.Custom;
using Xunit;
using static Gardatra.Conto.ContractRegistry.Tests.ModuleFormKit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    /// <summary>
    /// Contract files through ContractFileBrowser, ContractFileForm and ContractFileIncoiceForm: saved, changed and
    /// deleted with their change log, the delete refused while contracts use the file, one invoice pad per tax year.
    /// </summary>
    public class ContractFileTests
    {
        private readonly List<string> mMessages = new List<string>();

        public ContractFileTests()
        {
            ContoUser.Login(1);
            CMessageBox.Handler = delegate (CMessageBox.Message msg)
            {
                mMessages.Add(msg.Text);
                return msg.Buttons == MessageBoxButtons.YesNo ? DialogResult.Yes : DialogResult.OK;
            };
        }

        [Fact]
        public void FileIsSavedChangedAndDeletedWithItsChangeLog()
        {
            string name = "Bérleti " + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (ContractFileBrowser browser = new ContractFileBrowser())
            {
                browser.Show();
                CBrowserGrid grid = Field<CBrowserGrid>(browser, "Browser");
                WhenShown<ContractFileForm>(delegate (ContractFileForm form)
                {
                    Enter(Field<Control>(form, "NameEdit"), "Value", name);
                    Enter(Field<Control>(form, "VoucherNumberingCheckBox"), "Checked", true);
                    Enter(Field<Control>(form, "VoucherSignEdit"), "Value", "BR");
                    Enter(Field<Control>(form, "ArchiveFileCombo"), "SelectedValue", 2);
                    Field<Button>(form, "OkBtn").PerformClick();
                });
                grid.PerformInsert();

                object[] file = Query("SELECT f.Id, f.VoucherSign, f.IsGeneratedVoucher, f.ArchiveFileId, a.TableType, f.AvatarId "
                    + "FROM ContractFile f JOIN Avatar a ON a.Id = f.AvatarId WHERE f.Name = @p", "@p", name).Rows[0].ItemArray;
                Assert.Equal(new object[] { "BR", true, 2, 8301 }, new[] { file[1], file[2], file[3], file[4] });
                int avatarId = (int)file[5];
                Select(grid, "Name", name);

                WhenShown<ContractFileForm>(delegate (ContractFileForm form)
                {
                    Enter(Field<Control>(form, "NameEdit"), "Value", name + " új");
                    Field<Button>(form, "OkBtn").PerformClick();
                });
                grid.PerformOpen();
                Assert.Equal(name + " új", Scalar("SELECT Name FROM ContractFile WHERE Id = @p", "@p", file[0]));
                Assert.Equal(2L, Count("SELECT COUNT(*) FROM ChangeLog WHERE AvatarId = @p", "@p", avatarId));

                Select(grid, "Name", name + " új");
                grid.PerformDelete();
                Assert.Null(Scalar("SELECT Id FROM ContractFile WHERE Id = @p", "@p", file[0]));
                Assert.Null(Scalar("SELECT Id FROM Avatar WHERE Id = @p", "@p", avatarId));
            }
        }

        [Fact]
        public void AnArchiveFileIsStoredWithoutPrefixOrNumberingAndAnEmptyCategoryShowsEmpty()
        {
            string name = "Archív " + Guid.NewGuid().ToString("N").Substring(0, 8);
            using (ContractFileForm form = new ContractFileForm(0))
            {
                form.Show();
                ComboBox category = Field<ComboBox>(form, "CategoryCombo");
                Assert.Equal("", category.Text);
                Enter(Field<Control>(form, "NameEdit"), "Value", name);
                Enter(Field<Control>(form, "VoucherNumberingCheckBox"), "Checked", true);
                Enter(Field<Control>(form, "VoucherSignEdit"), "Value", "AR");
                Enter(Field<Control>(form, "CategoryCombo"), "SelectedValue", 2);
                // The user empties the category again, then ticks "Archív állomány", which clears prefix and numbering.
                category.Text = "";
                Enter(Field<Control>(form, "ArchivedAssetsCheckBox"), "Checked", true);
                Field<Button>(form, "OkBtn").PerformClick();
            }
            Assert.Equal(new object[] { "", false, true, DBNull.Value },
                Query("SELECT VoucherSign, IsGeneratedVoucher, IsArchive, ExtraDataCategoryId FROM ContractFile WHERE Name = @p", "@p", name).Rows[0].ItemArray);
        }

        [Fact]
        public void FileHoldingContractsIsNotDeletedAndKeepsItsNumbering()
        {
            int fileId = Insert("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher, IsArchive) VALUES (@p, 'T', 1, 0)", "@p", "Teli állomány");
            int contractId = Insert("INSERT INTO Contract (ContractFileId, VoucherDate, Name, PartnerId, ResponsibleUser) VALUES (@p, NOW(), 'Szerződés', 1, 1)", "@p", fileId);
            try
            {
                using (ContractFileBrowser browser = new ContractFileBrowser())
                {
                    browser.Show();
                    CBrowserGrid grid = Field<CBrowserGrid>(browser, "Browser");
                    Select(grid, "Id", fileId);
                    grid.PerformDelete();
                    Assert.Equal("Ez az állomány már tartalmaz szerződéseket, nem törölhető.", mMessages[mMessages.Count - 1]);
                    Assert.NotNull(Scalar("SELECT Id FROM ContractFile WHERE Id = @p", "@p", fileId));
                }
                using (ContractFileForm form = new ContractFileForm(fileId))
                {
                    form.Show();
                    Assert.False(Field<Control>(form, "VoucherSignEdit").Enabled);
                    Assert.False(Field<Control>(form, "VoucherNumberingCheckBox").Enabled);
                    Assert.False(Field<Control>(form, "ArchivedAssetsCheckBox").Enabled);
                }
            }
            finally
            {
                // Other tests (the settings) count on a database without contracts.
                Scalar("DELETE FROM Avatar WHERE Id = (SELECT AvatarId FROM Contract WHERE Id = @p)", "@p", contractId);
            }
        }

        [Fact]
        public void InvoicePadIsAddedOncePerTaxYear()
        {
            int fileId = Insert("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher, IsArchive) VALUES (@p, 'P', 1, 0)", "@p", "Számlázott állomány");
            int avatarId = (int)Scalar("SELECT AvatarId FROM ContractFile WHERE Id = @p", "@p", fileId);
            using (ContractFileForm fileForm = new ContractFileForm(fileId))
            {
                fileForm.Show();
                // Without the invoicing licence the pad area is cut off.
                Assert.Equal(352, fileForm.Height);
            }
            foreach (int taxYearId in new[] { 2, 1 })
            {
                using (ContractFileIncoiceForm form = new ContractFileIncoiceForm(fileId, 0, avatarId))
                {
                    form.Show();
                    ComboBox taxYears = Field<ComboBox>(form, "TaxYearCombo");
                    Assert.Equal(taxYearId, taxYears.Items.Count);
                    Enter(Field<Control>(form, "TaxYearCombo"), "SelectedValue", taxYearId);
                    Call(form, "TaxYearCombo_SelectionChangeCommitted", taxYears, EventArgs.Empty);
                    Enter(Field<Control>(form, "InvoiceFileCombo"), "SelectedValue", taxYearId);
                    Field<Button>(form, "OkBtn").PerformClick();
                    Assert.Equal(DialogResult.OK, form.DialogResult);
                }
            }
            Assert.Equal(2L, Count("SELECT COUNT(*) FROM ContractFileInvoiceFile WHERE ContractFileId = @p AND TaxYearId = InvoiceFileId", "@p", fileId));
            Assert.Equal(2L, Count("SELECT COUNT(*) FROM ChangeLog WHERE AvatarId = @p", "@p", avatarId));
            InvalidValueException full = Assert.Throws<InvalidValueException>(() => new ContractFileIncoiceForm(fileId, 0, avatarId));
            Assert.Equal("Minden adóévhez van megadott számlatömb!", full.Message);
        }
    }
}
