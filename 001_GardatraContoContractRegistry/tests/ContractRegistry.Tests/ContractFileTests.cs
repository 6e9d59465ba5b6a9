using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Conto.Login;
using Gardatra.Custom;
using MySqlConnector;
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
                    Edit(form, "NameEdit", name);
                    Edit(form, "VoucherNumberingCheckBox", true);
                    Edit(form, "VoucherSignEdit", "BR");
                    Edit(form, "ArchiveFileCombo", 2);
                    Field<Button>(form, "OkBtn").PerformClick();
                });
                grid.PerformInsert();

                object[] file = Row("SELECT f.Id, f.VoucherSign, f.IsGeneratedVoucher, f.ArchiveFileId, a.TableType, f.AvatarId "
                    + "FROM ContractFile f JOIN Avatar a ON a.Id = f.AvatarId WHERE f.Name = @p", name);
                Assert.Equal(new object[] { "BR", true, 2, 8301 }, new[] { file[1], file[2], file[3], file[4] });
                int avatarId = (int)file[5];
                Select(grid, "Name", name);

                WhenShown<ContractFileForm>(delegate (ContractFileForm form)
                {
                    Edit(form, "NameEdit", name + " új");
                    Field<Button>(form, "OkBtn").PerformClick();
                });
                grid.PerformOpen();
                Assert.Equal(name + " új", Row("SELECT Name FROM ContractFile WHERE Id = @p", file[0])[0]);
                Assert.Contains("Name: " + name + " -> " + name + " új",
                    (string)Row("SELECT LogText FROM ChangeLog WHERE AvatarId = @p ORDER BY Id DESC", avatarId)[0]);
                Assert.Equal(2L, Row("SELECT COUNT(*) FROM ChangeLog WHERE AvatarId = @p", avatarId)[0]);

                Select(grid, "Name", name + " új");
                grid.PerformDelete();
                Assert.Null(Row("SELECT Id FROM ContractFile WHERE Id = @p", file[0]));
                Assert.Null(Row("SELECT Id FROM Avatar WHERE Id = @p", avatarId));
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
                Edit(form, "NameEdit", name);
                Edit(form, "VoucherNumberingCheckBox", true);
                Edit(form, "VoucherSignEdit", "AR");
                Edit(form, "CategoryCombo", 2);
                // The user empties the category again, then ticks "Archív állomány", which clears prefix and numbering.
                category.Text = "";
                Edit(form, "ArchivedAssetsCheckBox", true);
                Field<Button>(form, "OkBtn").PerformClick();
            }
            Assert.Equal(new object[] { "", false, true, DBNull.Value },
                Row("SELECT VoucherSign, IsGeneratedVoucher, IsArchive, ExtraDataCategoryId FROM ContractFile WHERE Name = @p", name));
        }

        [Fact]
        public void FileHoldingContractsIsNotDeletedAndKeepsItsNumbering()
        {
            int fileId = Execute("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher, IsArchive) VALUES (@p, 'T', 1, 0)", "Teli állomány");
            int contractId = Execute("INSERT INTO Contract (ContractFileId, VoucherDate, Name, PartnerId, ResponsibleUser) VALUES (@p, NOW(), 'Szerződés', 1, 1)", fileId);
            try
            {
                using (ContractFileBrowser browser = new ContractFileBrowser())
                {
                    browser.Show();
                    CBrowserGrid grid = Field<CBrowserGrid>(browser, "Browser");
                    Select(grid, "Id", fileId);
                    grid.PerformDelete();
                    Assert.Equal("Ez az állomány már tartalmaz szerződéseket, nem törölhető.", mMessages[mMessages.Count - 1]);
                    Assert.NotNull(Row("SELECT Id FROM ContractFile WHERE Id = @p", fileId));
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
                Execute("DELETE FROM Avatar WHERE Id = (SELECT AvatarId FROM Contract WHERE Id = @p)", contractId);
            }
        }

        [Fact]
        public void InvoicePadIsAddedOncePerTaxYear()
        {
            int fileId = Execute("INSERT INTO ContractFile (Name, VoucherSign, IsGeneratedVoucher, IsArchive) VALUES (@p, 'P', 1, 0)", "Számlázott állomány");
            int avatarId = (int)Row("SELECT AvatarId FROM ContractFile WHERE Id = @p", fileId)[0];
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
                    Edit(form, "TaxYearCombo", taxYearId);
                    typeof(ContractFileIncoiceForm).GetMethod("TaxYearCombo_SelectionChangeCommitted", BindingFlags.Instance | BindingFlags.NonPublic)
                        .Invoke(form, new object[] { taxYears, EventArgs.Empty });
                    Edit(form, "InvoiceFileCombo", taxYearId);
                    Field<Button>(form, "OkBtn").PerformClick();
                    Assert.Equal(DialogResult.OK, form.DialogResult);
                }
            }
            Assert.Equal(2L, Row("SELECT COUNT(*) FROM ContractFileInvoiceFile WHERE ContractFileId = @p AND TaxYearId = InvoiceFileId", fileId)[0]);
            Assert.Equal(2L, Row("SELECT COUNT(*) FROM ChangeLog WHERE AvatarId = @p", avatarId)[0]);
            InvalidValueException full = Assert.Throws<InvalidValueException>(() => new ContractFileIncoiceForm(fileId, 0, avatarId));
            Assert.Equal("Minden adóévhez van megadott számlatömb!", full.Message);
        }

        /// <summary>Sets a bound editor's value and writes it into its row, as leaving the editor does.</summary>
        private static void Edit(Form form, string control, object value)
        {
            Control editor = Field<Control>(form, control);
            if (editor is CheckBox)
                ((CheckBox)editor).Checked = (bool)value;
            else if (editor is ComboBox)
                ((ComboBox)editor).SelectedValue = value;
            else
                ((TextEdit)editor).Value = value;
            foreach (Binding binding in editor.DataBindings)
                binding.WriteValue();
        }

        private static void Select(CBrowserGrid grid, string column, object value)
        {
            foreach (DataGridViewRow row in grid.Rows)
            {
                System.Data.DataRowView item = row.DataBoundItem as System.Data.DataRowView;
                if (item != null && Equals(item[column], value))
                {
                    foreach (DataGridViewCell cell in row.Cells)
                    {
                        if (cell.Visible)
                        {
                            grid.CurrentCell = cell;
                            return;
                        }
                    }
                }
            }
            throw new InvalidOperationException(value + " is not listed");
        }

        private static object[] Row(string sql, object p)
        {
            using (MySqlConnection connection = Open())
            using (MySqlCommand cmd = new MySqlCommand(sql, connection))
            {
                cmd.Parameters.AddWithValue("@p", p);
                using (MySqlDataReader reader = cmd.ExecuteReader())
                {
                    if (!reader.Read())
                        return null;
                    object[] values = new object[reader.FieldCount];
                    reader.GetValues(values);
                    return values;
                }
            }
        }

        /// <summary>Runs sql; returns the id it inserted.</summary>
        private static int Execute(string sql, object p)
        {
            using (MySqlConnection connection = Open())
            using (MySqlCommand cmd = new MySqlCommand(sql + "; SELECT LAST_INSERT_ID()", connection))
            {
                cmd.Parameters.AddWithValue("@p", p);
                return Convert.ToInt32(cmd.ExecuteScalar());
            }
        }

        private static MySqlConnection Open()
        {
            MySqlConnection connection = new MySqlConnection(Environment.GetEnvironmentVariable("CR_CONNECTION_STRING"));
            connection.Open();
            return connection;
        }
    }
}
