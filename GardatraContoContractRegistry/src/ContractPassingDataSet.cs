using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Typed DataSet of ContractPassing: the approvals waiting for the user and one approval to save.</summary>
    public class ContractPassingDataSet : DataSet
    {
        public ContractPassingDataSet()
        {
            DataSetName = "ContractPassingDataSet";
            Tables.Add(new ContractLicensingBrowserDataTable());
            Tables.Add(new ContractLicensingDataTable());
        }

        public ContractLicensingBrowserDataTable ContractLicensingBrowser { get { return (ContractLicensingBrowserDataTable)Tables["ContractLicensingBrowser"]; } }
        public ContractLicensingDataTable ContractLicensing { get { return (ContractLicensingDataTable)Tables["ContractLicensing"]; } }

        public class ContractLicensingBrowserDataTable : TypedDataTable<ContractLicensingBrowserRow>
        {
            public ContractLicensingBrowserDataTable() : base("ContractLicensingBrowser")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("Name", typeof(string));
                Column("PartnerName", typeof(string));
                Column("DeadLine", typeof(DateTime));
                Column("LicencingDate", typeof(DateTime));
                Key("Id");
            }
        }

        public class ContractLicensingBrowserRow : TypedDataRow
        {
            internal ContractLicensingBrowserRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } }
            public int ContractId { get { return Get<int>("ContractId"); } }
            public string Name { get { return Get<string>("Name"); } }
            public DateTime LicencingDate { get { return Get<DateTime>("LicencingDate"); } }

            public bool IsLicencingDateNull()
            {
                return IsNull("LicencingDate");
            }
        }

        public class ContractLicensingDataTable : TypedDataTable<ContractLicensingRow>
        {
            public ContractLicensingDataTable() : base("ContractLicensing")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("UserId", typeof(int));
                Column("DeadLine", typeof(DateTime));
                Column("LicencingDate", typeof(DateTime));
                Column("IsLicenced", typeof(bool));
                Key("Id");
            }
        }

        public class ContractLicensingRow : TypedDataRow
        {
            internal ContractLicensingRow(DataRowBuilder builder) : base(builder)
            {
            }

            public DateTime LicencingDate { get { return Get<DateTime>("LicencingDate"); } set { Set("LicencingDate", value); } }
            public bool IsLicenced { get { return Get<bool>("IsLicenced"); } set { Set("IsLicenced", value); } }

            public void SetLicencingDateNull()
            {
                this["LicencingDate"] = DBNull.Value;
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractPassingDataSetTableAdapters
{
    /// <summary>The contracts waiting for the user's approval.</summary>
    public class ContractLicensingBrowserTableAdapter : TableAdapterBase
    {
        public int Fill(ContractPassingDataSet.ContractLicensingBrowserDataTable dataTable, int UserId)
        {
            return FillTable(dataTable,
                @"SELECT l.Id, l.ContractId, c.Name, p.Name AS PartnerName, l.DeadLine, l.LicencingDate
                FROM [dbo].[ContractLicensing] l
                    INNER JOIN [dbo].[Contract] c ON c.Id = l.ContractId
                    LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE l.UserId = @UserId AND l.IsLicenced = 0
                ORDER BY l.DeadLine",
                "@UserId", UserId);
        }
    }

    /// <summary>One approval, given or taken back.</summary>
    public class ContractLicensingTableAdapter : TableAdapterBase
    {
        public int Fill(ContractPassingDataSet.ContractLicensingDataTable dataTable, int Id)
        {
            return FillTable(dataTable,
                "SELECT Id, ContractId, UserId, DeadLine, LicencingDate, IsLicenced FROM [dbo].[ContractLicensing] WHERE Id = @Id",
                "@Id", Id);
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE [dbo].[ContractLicensing] SET LicencingDate = @LicencingDate, IsLicenced = @IsLicenced WHERE Id = @Original_Id";
            }
        }
    }

    /// <summary>Created by ContractPassing, which calls none of its members.</summary>
    public class CheckLicencingTableAdapter : TableAdapterBase
    {
    }
}
