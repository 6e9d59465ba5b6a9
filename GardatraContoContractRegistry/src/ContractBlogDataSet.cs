using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Typed DataSet of ContractBlog: the contract's header and its one blog row.</summary>
    public class ContractBlogDataSet : DataSet
    {
        public ContractBlogDataSet()
        {
            DataSetName = "ContractBlogDataSet";
            Tables.Add(new ContractDataTable());
            Tables.Add(new ContractBlogDataTable());
        }

        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public ContractBlogDataTable ContractBlog { get { return (ContractBlogDataTable)Tables["ContractBlog"]; } }

        public class ContractDataTable : TypedDataTable<ContractRow>
        {
            public ContractDataTable() : base("Contract")
            {
                Column("Id", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("PartnerName", typeof(string));
                Key("Id");
            }
        }

        public class ContractRow : TypedDataRow
        {
            internal ContractRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractBlogDataTable : TypedDataTable<ContractBlogRow>
        {
            public ContractBlogDataTable() : base("ContractBlog")
            {
                Column("Id", typeof(int), true);
                Column("ContactId", typeof(int));
                Column("UserId", typeof(int));
                Column("BlogText", typeof(string));
                Column("BlogRtf", typeof(string));
            }

            public ContractBlogRow NewContractBlogRow()
            {
                return (ContractBlogRow)NewRow();
            }

            public void AddContractBlogRow(ContractBlogRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractBlogRow : TypedDataRow
        {
            internal ContractBlogRow(DataRowBuilder builder) : base(builder)
            {
            }

            /// <summary>The contract's id (the column's name lacks the "r").</summary>
            public int ContactId { get { return Get<int>("ContactId"); } set { Set("ContactId", value); } }
            public int UserId { get { return Get<int>("UserId"); } set { Set("UserId", value); } }
            public string BlogText { get { return Get<string>("BlogText"); } set { Set("BlogText", value); } }
            public string BlogRtf { get { return Get<string>("BlogRtf"); } set { Set("BlogRtf", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractBlogDataSetTableAdapters
{
    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractBlogDataSet.ContractDataTable dataTable, int Id)
        {
            return FillTable(dataTable,
                @"SELECT c.Id, c.VoucherNum, c.Name, c.Subject, p.Name AS PartnerName
                FROM [dbo].[Contract] c LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE c.Id = @Id",
                "@Id", Id);
        }
    }

    /// <summary>The blog of a contract: one row per contract, holding the whole text.</summary>
    public class ContractBlogTableAdapter : TableAdapterBase
    {
        public int Fill(ContractBlogDataSet.ContractBlogDataTable dataTable, int ContactId)
        {
            return FillTable(dataTable,
                "SELECT Id, ContactId, UserId, BlogText, BlogRtf FROM [dbo].[ContractBlog] WHERE ContactId = @ContactId",
                "@ContactId", ContactId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractBlog] (ContactId, UserId, BlogText, BlogRtf) VALUES (@ContactId, @UserId, @BlogText, @BlogRtf);
                    SELECT Id, ContactId, UserId, BlogText, BlogRtf FROM [dbo].[ContractBlog] WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractBlog] SET UserId = @UserId, BlogText = @BlogText, BlogRtf = @BlogRtf WHERE Id = @Original_Id;
                    SELECT Id, ContactId, UserId, BlogText, BlogRtf FROM [dbo].[ContractBlog] WHERE Id = @Id";
            }
        }
    }
}
