using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Typed DataSet of ContarctBrowser: the contract list of one file, the file list of the combo and the
    /// default attachment of a contract.
    /// </summary>
    public class ContarctBrowserDataSet : DataSet
    {
        public ContarctBrowserDataSet()
        {
            DataSetName = "ContarctBrowserDataSet";
            Tables.Add(new ContractBrowserDataTable());
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new FileStoreDataTable());
        }

        public ContractBrowserDataTable ContractBrowser { get { return (ContractBrowserDataTable)Tables["ContractBrowser"]; } }
        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public FileStoreDataTable FileStore { get { return (FileStoreDataTable)Tables["FileStore"]; } }

        public class ContractBrowserDataTable : TypedDataTable<ContractBrowserRow>
        {
            public ContractBrowserDataTable() : base("ContractBrowser")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("ContractFileId", typeof(int));
                Column("OrdinalNumber", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("PartnerName", typeof(string));
                Column("DeadLine", typeof(DateTime));
                Column("ProcessStatus", typeof(int));
                Column("FullName", typeof(string));
                Column("UnLicenced", typeof(int));
                Column("timestamp", typeof(byte[]));
                Key("Id");
            }
        }

        public class ContractBrowserRow : TypedDataRow
        {
            internal ContractBrowserRow(DataRowBuilder builder) : base(builder)
            {
            }

            public byte[] timestamp { get { return Get<byte[]>("timestamp"); } }
        }

        public class ContractFileDataTable : TypedDataTable<ContractFileRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
        }

        public class ContractFileRow : TypedDataRow
        {
            internal ContractFileRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class FileStoreDataTable : TypedDataTable<FileStoreRow>
        {
            public FileStoreDataTable() : base("FileStore")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Column("FileExtension", typeof(string));
                Key("Id");
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
        }

        public class FileStoreRow : TypedDataRow
        {
            internal FileStoreRow(DataRowBuilder builder) : base(builder)
            {
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters
{
    /// <summary>
    /// The contracts of one file in one status band (0: drafts and those waiting for approval, 1: in force,
    /// 2: closed), at most Top of them. File id 0 (no right to the file) finds nothing, partner id 0 filters
    /// no partner, an empty or "%" pattern filters nothing.
    /// </summary>
    public class ContractBrowserTableAdapter : TableAdapterBase
    {
        public int Fill(ContarctBrowserDataSet.ContractBrowserDataTable dataTable, int Top, int ContractFileId, int PartnerId,
            string VoucherNum, string Subject, int ProcessStatusIsArchive)
        {
            return FillTable(dataTable,
                @"SELECT TOP (@Top) c.Id, c.AvatarId, c.ContractFileId, c.OrdinalNumber, c.VoucherNum, c.Name, c.Subject,
                    p.Name AS PartnerName, c.DeadLine, c.ProcessStatus, u.FullName,
                    (SELECT COUNT(*) FROM [dbo].[ContractLicensing] l WHERE l.ContractId = c.Id AND l.IsLicenced = 0) AS UnLicenced,
                    c.[timestamp]
                FROM [dbo].[Contract] c
                    LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                    LEFT JOIN [dbo].[ContoUser] u ON u.Id = c.ResponsibleUser
                WHERE c.ContractFileId = @ContractFileId
                    AND (@PartnerId = 0 OR c.PartnerId = @PartnerId)
                    AND (ISNULL(@VoucherNum, '') IN ('', '%') OR c.VoucherNum LIKE @VoucherNum)
                    AND (ISNULL(@Subject, '') IN ('', '%') OR ISNULL(c.Subject, '') LIKE @Subject)
                    AND ((@ProcessStatusIsArchive = 0 AND c.ProcessStatus < 2)
                        OR (@ProcessStatusIsArchive = 1 AND c.ProcessStatus = 2)
                        OR (@ProcessStatusIsArchive = 2 AND c.ProcessStatus > 2))
                ORDER BY c.OrdinalNumber",
                "@Top", Top, "@ContractFileId", ContractFileId, "@PartnerId", PartnerId, "@VoucherNum", VoucherNum,
                "@Subject", Subject, "@ProcessStatusIsArchive", ProcessStatusIsArchive);
        }
    }

    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContarctBrowserDataSet.ContractFileDataTable dataTable, bool IsArchive)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[ContractFile] WHERE IsArchive = @IsArchive ORDER BY Name",
                "@IsArchive", IsArchive);
        }
    }

    /// <summary>The default attachment of an avatar.</summary>
    public class FileStoreTableAdapter : TableAdapterBase
    {
        public int Fill(ContarctBrowserDataSet.FileStoreDataTable dataTable, int AvatarId)
        {
            return FillTable(dataTable,
                @"SELECT f.Id, f.Name, f.FileExtension FROM [dbo].[FileStore] f
                    INNER JOIN [dbo].[Attachment] a ON a.ToFileStoreId = f.Id
                WHERE a.FromAvatarId = @AvatarId AND a.IsDefault = 1 ORDER BY f.Id",
                "@AvatarId", AvatarId);
        }
    }
}
