/*
 * Lets the user pick a product or a service: the grid lists the Product table of the typed data
 * set, filtered by a name condition, a category and the flag given to the constructor. After OK,
 * the caller reads the current grid row's values through the read-only properties. SafeLoad fills
 * the categories first; the product list is filled only when NameFilter was set before loading or
 * when a refresh is requested. Deleting removes the current row's Avatar record in a transaction
 * and then refills the grid.
 */
namespace Gardatra.Conto.ContractRegistry
{
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using Gardatra.Util;
    using Gardatra.Base;
    using Gardatra.Custom;
    using Gardatra.Profile;
    using Gardatra.Conto.Data;
    using Gardatra.Conto.Partner;

    public partial class WorksheetProductBrowser : BrowserBase
    {
        /// <summary>
        /// Reads the Id cell of the grid's current row, or returns 0 when no row is current.
        /// </summary>
        public int Id
        {
            get 
            {
                int Val = 0;
                if (Browser.CurrentRow != null)
                    Val = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                return Val;
            }
            // Assignments are discarded, so Id always reflects the grid selection.
            set { ; }
        }

        public string PName
        {
            get
            {
                string pName = string.Empty;

                // With no current row the result is an empty string; otherwise it is the cell
                // value converted with ToString.
                if (Browser.CurrentRow != null)
                    pName = Browser.CurrentRow.Cells[productNameColumn.Index].Value.ToString();

                return pName;
            }
        }

        public decimal UnitPrice
        {
            get
            {
                decimal price = 0;

                // The cast runs only when the cell holds a boxed decimal, so a DBNull or any other
                // value yields 0.
                if (Browser.CurrentRow != null && (Browser.CurrentRow.Cells[priceColumn.Index].Value is decimal))
                    price = (decimal)Browser.CurrentRow.Cells[priceColumn.Index].Value;

                return price;
            }
        }

        public string MeasureUnit
        {
            get
            {
                string name = string.Empty;

                if (Browser.CurrentRow != null)
                    name = Browser.CurrentRow.Cells[measureUnitColumn.Index].Value.ToString();

                return name;
            }
        }

        public bool IsProduct
        {
            get
            {
                // Defaults to true when no row is current; otherwise it is the value of the
                // stock-management checkbox cell.
                bool isProduct = true;

                if (Browser.CurrentRow != null)
                    isProduct = (bool)Browser.CurrentRow.Cells[stockManagementColumn.Index].Value;

                return isProduct;
            }
        }

        public int AvatarId
        {
            get
            {
                int avatarId = 0;

                if (Browser.CurrentRow != null)
                    avatarId = (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value;

                return avatarId;
            }
        }

        public int TaxId
        {
            get
            {
                // Returns 0 both when no row is current and when the cell does not hold a boxed
                // int, such as DBNull.
                if (Browser.CurrentRow == null) return 0;

                if (Browser.CurrentRow.Cells[taxIdColumn.Index].Value is int)
                    return (int)Browser.CurrentRow.Cells[taxIdColumn.Index].Value;

                return 0;
            }
            // Assignments are discarded, so the constructor's TaxId = 0 has no effect on the value
            // read.
            set { ; }
        }

        public int PartnerId { get; set; }
        public int PriceTypeId { get; set; }
        public string NameFilter { get; set; }
        public bool AllProduct { get; set; }

        private int mProductId = 0;
        /// <summary>
        /// Set from the constructor argument; Refill passes it to the product query, and SafeLoad
        /// uses it to choose the window title.
        /// </summary>
        private bool mIsProduct = true;

        /// <summary>
        /// Construtor
        /// </summary>
        public WorksheetProductBrowser(bool AISProduct)
        {
            InitializeComponent();
            SetConnection();

            // PartnerId, PriceTypeId and AllProduct may be set by the caller after construction
            // but before the form loads.
            TaxId = 0;
            PartnerId = 0;
            PriceTypeId = 0;
            NameFilter = string.Empty;
            AllProduct = false;

            mIsProduct = AISProduct;
        }

        /// <summary>
        /// MdiForm Load időpontban meghívódó eljárás, feltöltjük adatokkal a a formot
        /// </summary>
        protected override void SafeLoad()
        {
            // Feltöltjük a kategória adatállományt. Azokat a kategóriákat töltjük, amelyekhez készlet tartozhat
            this.categoryTableAdapter.Fill(this.worksheetProductBrowserDataSet.Category, (int)CategoryType.Product);
            // With no category selected, SelectedValue is null, so Refill sends category 0 until
            // the user picks a category.
            this.categoryFilterCombo.SelectedIndex = -1;

            // Only a preset name filter triggers the first fill; otherwise the grid stays empty
            // until a refresh.
            if (this.NameFilter != string.Empty)
            {
                this.NameFilterEdit.Value = this.NameFilter;
                this.NameFilterEdit.Text = this.NameFilter;
                Refill();
            }

            // AllProduct hides the insert and open buttons again, although the designer already
            // turns them off.
            if (AllProduct == true)
            {
                Browser.ShowInsert = false;
                Browser.ShowOpen = false;
            }

            if (!mIsProduct)
                Text = "Szolgáltatás (munkadíj, kiszállás)";
        }

        /// <summary>
        /// Újratölti az adatállományt
        /// </summary>
        private void Refill()
        {
            // Combines the filter mode chosen in the name combo with the typed text into one
            // condition string.
            string nameFilter = SqlFilter.BuildFilter(this.NameFilterCombo.FilterType, this.NameFilterEdit.Text);
            int categoryId = 0;
            // The value member of the category list is Id, so the selected value is cast to int.
            if (this.categoryFilterCombo.SelectedValue != null)
                categoryId = (int)this.categoryFilterCombo.SelectedValue;
            
            // The language and currency come from SystemProfile on every call, so a profile change
            // takes effect at the next refresh.
            this.productTableAdapter.Fill(
                this.worksheetProductBrowserDataSet.Product,
                SystemProfile.GetValueAsString("Data.Language.Default"),
                0,
                nameFilter,
                mIsProduct,
                categoryId,
                1,
                SystemProfile.GetValueAsString("Data.Currency.Default"));
        }

        /// <summary>
        /// A keresett sor aktiválása
        /// </summary>
        private void SetPrimaryKey()
        {
            Browser.SuspendLayout();
            // Looks up the row whose Id equals mProductId in the bound Product table and moves the
            // binding position there.
            int position = this.productBindingSource.Find("Id", mProductId);
            this.productBindingSource.Position = position;
            Browser.ResumeLayout(false);
        }

        /// <summary>
        /// Újratölti a böngésző adatait
        /// </summary>
        private void Browser_RecRefreshCommand(object sender, EventArgs e)
        {
            Refill();
        }

        private void Browser_RecOpenCommand(object sender, EventArgs e)
        {
            if (Browser.CurrentRow == null)
                return;

            int productId = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
        }

        private void Browser_RecInsertCommand(object sender, EventArgs e)
        {
        }

        private void Browser_RecSelectCommand(object sender, EventArgs e)
        {
            // Selecting a record acts as pressing OK only while the OK button is visible.
            if (OkBtn.Visible == true) //Ha tárgypanel és lehetséges kiválasztás.
                OkBtn_Click(sender, e);
        }

        /// <summary>
        /// Rekord törlése
        /// </summary>
        private void Browser_RecDeleteCommand(object sender, EventArgs e)
        {
            if (Browser.CurrentRow == null)
                return;

            int id = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
            string StrMessage = Browser.GetCurrentRecInfo();

            if (base.ConfirmRecDelete(StrMessage))
            {
                RecResults Result = RecResults.recNULL;
                try
                {
                    bool OpenConnection = false;
                    // Remembers whether this method opened the connection, so the finally block
                    // closes it only in that case.
                    if (this.Connection.State == ConnectionState.Closed)
                    {
                        this.Connection.Open();
                        OpenConnection = true;
                    }

                    SqlTransaction t = Connection.BeginTransaction();
                    try
                    {
                        using (SqlCommand cmd = new SqlCommand())
                        {
                            cmd.Connection = this.Connection;
                            cmd.Transaction = t;
                            cmd.Parameters.Clear();
                            // Only the Avatar row is deleted, keyed by the AvatarId of the current
                            // grid row, which is read again here.
                            cmd.CommandText = "DELETE FROM Avatar WHERE Avatar.Id = @AvatarId";
                            cmd.Parameters.Add(new SqlParameter("@AvatarId", this.AvatarId));
                            cmd.ExecuteNonQuery();
                        }
                        // Result is set before Commit; if Commit throws, the catch block sets it
                        // back to recNULL.
                        Result = RecResults.recDELETED;
                        t.Commit();
                    }
                    catch (Exception ex)
                    {
                        // After the rollback the exception is rethrown to the outer handlers,
                        // which show it as a warning while Result stays recNULL.
                        t.Rollback();
                        Result = RecResults.recNULL;
                        throw ex;
                    }
                    finally
                    {
                        if (OpenConnection)
                        {
                            this.Connection.Close();
                        }
                    }
                }
                catch (SqlException ex)
                {
                    CMessageBox.Warning(this, ex);
                }
                catch (Exception ex)
                {
                    CMessageBox.Warning(this, CMessageBox.CapWarning, ex.Message);
                }

                // Szűrés és keresés
                Browser.SuspendLayout();
                // The refill runs whether the delete succeeded or not, so the grid always shows
                // the database state afterwards.
                Refill();
                Browser.ResumeLayout(false);

                // Reports the outcome to the user with the record description captured before the
                // delete.
                base.ShowRecDeleteResult(Result, StrMessage);
            }
        }

        /// <summary>
        /// A FormManager rögzítési napló parancsra aktiválódó esemény (ctrl + F12)
        /// </summary>
        private void formManager_FormChangeLog(object sender, EventArgs e)
        {
            // Shows the change log for the current row's AvatarId, which is 0 when no row is
            // selected.
            ChangeLog.ShowRecordChangeLog(this.AvatarId, this);
        }
    }
}
