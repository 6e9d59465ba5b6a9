using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The contract log viewer's data: the log entries, the contract shown and the users.</summary>
    public class ShowContractLogDataSet : DataSet
    {
        public ShowContractLogDataSet()
        {
            DataSetName = "ShowContractLogDataSet";
            Tables.Add(new ContoUserDataTable());
            Tables.Add(new ContractLogDataTable());
            Tables.Add(new ContractDataTable());
        }

        public ContoUserDataTable ContoUser { get { return (ContoUserDataTable)Tables["ContoUser"]; } }
        public ContractLogDataTable ContractLog { get { return (ContractLogDataTable)Tables["ContractLog"]; } }
        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }

        public class ContoUserDataTable : TypedDataTable<DataRow>
        {
            public ContoUserDataTable() : base("ContoUser")
            {
                Column("Id", typeof(int));
                Column("FullName", typeof(string));
                Key("Id");
            }
        }

        public class ContractLogDataTable : TypedDataTable<ContractLogRow>
        {
            public ContractLogDataTable() : base("ContractLog")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("UserId", typeof(int));
                Column("LogDate", typeof(DateTime));
                Column("LogText", typeof(string));
                Column("FullName", typeof(string));
                Column("ContractVoucher", typeof(string));
                Key("Id");
            }
        }

        public class ContractLogRow : TypedDataRow
        {
            internal ContractLogRow(DataRowBuilder builder) : base(builder)
            {
            }

            public DateTime LogDate { get { return Get<DateTime>("LogDate"); } }
            public string LogText { get { return Get<string>("LogText"); } }
            public string FullName { get { return Get<string>("FullName"); } }
            public string ContractVoucher { get { return Get<string>("ContractVoucher"); } }
        }

        public class ContractDataTable : TypedDataTable<DataRow>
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
    }
}

namespace Gardatra.Conto.ContractRegistry.ShowContractLogDataSetTableAdapters
{
    public class ContoUserTableAdapter : TableAdapterBase
    {
        public int Fill(ShowContractLogDataSet.ContoUserDataTable table)
        {
            return FillTable(table, "SELECT Id, FullName FROM dbo.ContoUser ORDER BY FullName");
        }
    }

    public class ContractLogTableAdapter : TableAdapterBase
    {
        /// <summary>Log entries; contractId or userId 0 takes all, a null date leaves that end of the range open.</summary>
        public int Fill(ShowContractLogDataSet.ContractLogDataTable table, int contractId, int userId, DateTime? fromDate, DateTime? toDate)
        {
            return FillTable(table,
                "SELECT l.Id, l.ContractId, l.UserId, l.LogDate, ISNULL(l.LogText, '') AS LogText, ISNULL(u.FullName, '') AS FullName, "
                + "ISNULL(c.VoucherNum, '') AS ContractVoucher FROM dbo.ContractLog l "
                + "LEFT JOIN dbo.ContoUser u ON u.Id = l.UserId LEFT JOIN dbo.Contract c ON c.Id = l.ContractId "
                + "WHERE (@ContractId = 0 OR l.ContractId = @ContractId) AND (@UserId = 0 OR l.UserId = @UserId) "
                + "AND (@FromDate IS NULL OR l.LogDate >= @FromDate) AND (@ToDate IS NULL OR l.LogDate <= @ToDate) "
                + "ORDER BY l.LogDate, l.Id",
                "@ContractId", contractId, "@UserId", userId, "@FromDate", fromDate, "@ToDate", toDate);
        }
    }

    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ShowContractLogDataSet.ContractDataTable table, int id)
        {
            return FillTable(table,
                "SELECT c.Id, c.VoucherNum, c.Name, c.Subject, p.Name AS PartnerName FROM dbo.Contract c "
                + "LEFT JOIN dbo.Partner p ON p.Id = c.PartnerId WHERE c.Id = @Id",
                "@Id", id);
        }
    }
}
