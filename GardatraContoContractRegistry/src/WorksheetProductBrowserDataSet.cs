using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The product picker's data: the product categories and the products listed.</summary>
    public class WorksheetProductBrowserDataSet : DataSet
    {
        public WorksheetProductBrowserDataSet()
        {
            DataSetName = "WorksheetProductBrowserDataSet";
            Tables.Add(new CategoryDataTable());
            Tables.Add(new ProductDataTable());
        }

        public CategoryDataTable Category { get { return (CategoryDataTable)Tables["Category"]; } }
        public ProductDataTable Product { get { return (ProductDataTable)Tables["Product"]; } }

        public class CategoryDataTable : TypedDataTable<DataRow>
        {
            public CategoryDataTable() : base("Category")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class ProductDataTable : TypedDataTable<DataRow>
        {
            public ProductDataTable() : base("Product")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("PartNo", typeof(string));
                Column("ProductName", typeof(string));
                Column("MeasureUnit", typeof(string));
                Column("Price", typeof(decimal));
                Column("TaxRate", typeof(decimal));
                Column("TaxId", typeof(int));
                Column("StockManagement", typeof(bool));
                Column("Note", typeof(string));
                Key("Id");
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.WorksheetProductBrowserDataSetTableAdapters
{
    public class CategoryTableAdapter : TableAdapterBase
    {
        public int Fill(WorksheetProductBrowserDataSet.CategoryDataTable table, int typeId)
        {
            return FillTable(table, "SELECT Id, Name FROM dbo.Category WHERE TypeId = @TypeId ORDER BY Name", "@TypeId", typeId);
        }
    }

    public class ProductTableAdapter : TableAdapterBase
    {
        /// <summary>
        /// The products with or without stock management, of one category (0: all), whose name or part number matches
        /// nameFilter (a LIKE pattern; empty: all). Names and prices are kept in Product itself here, so the language,
        /// partner, price type and currency take no part.
        /// </summary>
        public int Fill(WorksheetProductBrowserDataSet.ProductDataTable table, string languageId, int partnerId, string nameFilter,
            bool stockManagement, int categoryId, int priceTypeId, string currencyId)
        {
            return FillTable(table,
                "SELECT p.Id, p.AvatarId, p.PartNo, p.Name AS ProductName, p.MeasureUnit, p.Price, t.Rate AS TaxRate, p.TaxId, "
                + "p.StockManagement, p.Note FROM dbo.Product p LEFT JOIN dbo.Tax t ON t.Id = p.TaxId "
                + "WHERE p.StockManagement = @StockManagement AND (@CategoryId = 0 OR p.CategoryId = @CategoryId) "
                + "AND (@NameFilter = '' OR p.Name LIKE @NameFilter OR p.PartNo LIKE @NameFilter) ORDER BY p.Name",
                "@StockManagement", stockManagement, "@CategoryId", categoryId, "@NameFilter", nameFilter ?? string.Empty);
        }
    }
}
