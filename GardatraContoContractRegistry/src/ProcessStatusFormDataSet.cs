using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The data of the status change (ProcessStatusForm): the contract, its file with the linked live and
    /// archive files, and the contract events, which the status change and ContractEventForm write.
    /// </summary>
    public class ProcessStatusFormDataSet : DataSet
    {
        public ProcessStatusFormDataSet()
        {
            DataSetName = "ProcessStatusFormDataSet";
            Tables.Add(new ContractDataTable());
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new ContractEventDataTable());
        }

        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public ContractEventDataTable ContractEvent { get { return (ContractEventDataTable)Tables["ContractEvent"]; } }

        public class ContractDataTable : TypedDataTable<ContractRow>
        {
            public ContractDataTable() : base("Contract")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("ContractFileId", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("Name", typeof(string));
                Column("PartnerName", typeof(string));
                Column("ProcessStatus", typeof(int));
                Key("Id");
            }
        }

        public class ContractRow : TypedDataRow
        {
            internal ContractRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractFileId { get { return Get<int>("ContractFileId"); } set { Set("ContractFileId", value); } }
            public string VoucherNum { get { return Get<string>("VoucherNum"); } }
            public string Name { get { return Get<string>("Name"); } }
            public int ProcessStatus { get { return Get<int>("ProcessStatus"); } set { Set("ProcessStatus", value); } }
        }

        public class ContractFileDataTable : TypedDataTable<ContractFileRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Column("IsArchive", typeof(bool));
                Column("FinalizedFileId", typeof(int));
                Column("ArchiveFileId", typeof(int));
                Key("Id");
            }
        }

        public class ContractFileRow : TypedDataRow
        {
            internal ContractFileRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Name { get { return Get<string>("Name"); } }
            public int FinalizedFileId { get { return Get<int>("FinalizedFileId"); } }
            public int ArchiveFileId { get { return Get<int>("ArchiveFileId"); } }
            public bool IsFinalizedFileIdNull() { return IsNull("FinalizedFileId"); }
            public bool IsArchiveFileIdNull() { return IsNull("ArchiveFileId"); }
        }

        public class ContractEventDataTable : TypedDataTable<ContractEventRow>
        {
            public ContractEventDataTable() : base("ContractEvent")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("EventDate", typeof(DateTime));
                Column("ProcessStatusId", typeof(int));
                Column("Description", typeof(string));
                Column("IsGenerated", typeof(bool)).DefaultValue = false;
            }

            public ContractEventRow NewContractEventRow()
            {
                return (ContractEventRow)NewRow();
            }

            public void AddContractEventRow(ContractEventRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractEventRow : TypedDataRow
        {
            internal ContractEventRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } }
            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public DateTime EventDate { get { return Get<DateTime>("EventDate"); } set { Set("EventDate", value); } }
            public int ProcessStatusId { get { return Get<int>("ProcessStatusId"); } set { Set("ProcessStatusId", value); } }
            public string Description { get { return Get<string>("Description"); } set { Set("Description", value); } }
            public bool IsGenerated { get { return Get<bool>("IsGenerated"); } set { Set("IsGenerated", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ProcessStatusFormDataSetTableAdapters
{
    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ProcessStatusFormDataSet.ContractDataTable table, int contractId)
        {
            return FillTable(table,
                "SELECT c.Id, c.AvatarId, c.ContractFileId, c.VoucherNum, c.Name, p.Name AS PartnerName, c.ProcessStatus " +
                "FROM Contract c LEFT JOIN Partner p ON p.Id = c.PartnerId WHERE c.Id = @Id", "@Id", contractId);
        }

        /// <summary>The approvals of the contract still missing (ContractLicensing rows not licensed).</summary>
        public int NotLicencedCount(int contractId)
        {
            return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM ContractLicensing WHERE ContractId = @ContractId AND IsLicenced = 0",
                "@ContractId", contractId));
        }

        /// <summary>The default attachments (those SignedContractAttach makes) of the contract's avatar.</summary>
        public int DefaultAttachmentCount(int avatarId)
        {
            return Convert.ToInt32(Scalar("SELECT COUNT(*) FROM Attachment WHERE FromAvatarId = @AvatarId AND IsDefault = 1",
                "@AvatarId", avatarId));
        }

        protected override string UpdateSql
        {
            get { return "UPDATE Contract SET ProcessStatus = @ProcessStatus, ContractFileId = @ContractFileId WHERE Id = @Original_Id"; }
        }
    }

    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(ProcessStatusFormDataSet.ContractFileDataTable table, int fileId)
        {
            return FillTable(table, "SELECT Id, Name, IsArchive, FinalizedFileId, ArchiveFileId FROM ContractFile WHERE Id = @Id", "@Id", fileId);
        }
    }

    public class ContractEventTableAdapter : TableAdapterBase
    {
        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO ContractEvent (ContractId, EventDate, ProcessStatusId, Description, IsGenerated) " +
                    "VALUES (@ContractId, @EventDate, @ProcessStatusId, @Description, @IsGenerated); " +
                    "SELECT Id, ContractId, EventDate, ProcessStatusId, Description, IsGenerated FROM ContractEvent WHERE Id = SCOPE_IDENTITY()";
            }
        }    }
}
