using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Typed DataSet of ContractDataMining: the file list and the contracts found by the filters.</summary>
    public class ContractDataMiningDataSet : DataSet
    {
        public ContractDataMiningDataSet()
        {
            DataSetName = "ContractDataMiningDataSet";
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new ContractBrowserDataTable());
        }

        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public ContractBrowserDataTable ContractBrowser { get { return (ContractBrowserDataTable)Tables["ContractBrowser"]; } }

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

        public class ContractBrowserDataTable : TypedDataTable<ContractBrowserRow>
        {
            public ContractBrowserDataTable() : base("ContractBrowser")
            {
                Column("ContractFileName", typeof(string));
                Column("VoucherDate", typeof(DateTime));
                Column("VoucherNum", typeof(string));
                Column("ContractName", typeof(string));
                Column("PartnerName", typeof(string));
                Column("ProcessStatus", typeof(int));
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("ContractFileId", typeof(int));
                Key("Id");
            }
        }

        public class ContractBrowserRow : TypedDataRow
        {
            internal ContractBrowserRow(DataRowBuilder builder) : base(builder)
            {
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractDataMiningDataSetTableAdapters
{
    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDataMiningDataSet.ContractFileDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[ContractFile] ORDER BY Name");
        }
    }

    /// <summary>
    /// The contracts of every file matching all filters. Neutral values: status -1, keyword 0, no dates,
    /// file 0, partner 0 or null, pattern "%" (an empty pattern counts as "%" too).
    /// </summary>
    public class ContractBrowserTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDataMiningDataSet.ContractBrowserDataTable dataTable, int ProcessStatus, int KeyWordId,
            DateTime? FromDate, DateTime? ToDate, int ContractFileId, int? PartnerId, string Blog, string Sms,
            string ContractName, string Todo, string Event, string Note, string Subject, string VoucherNum, string FileContent)
        {
            return FillTable(dataTable,
                @"SELECT cf.Name AS ContractFileName, c.VoucherDate, c.VoucherNum, c.Name AS ContractName, p.Name AS PartnerName,
                    c.ProcessStatus, c.Id, c.AvatarId, c.ContractFileId
                FROM [dbo].[Contract] c
                    INNER JOIN [dbo].[ContractFile] cf ON cf.Id = c.ContractFileId
                    LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE (@ProcessStatus = -1 OR c.ProcessStatus = @ProcessStatus)
                    AND (@KeyWordId = 0 OR EXISTS (SELECT 1 FROM [dbo].[ContractKeyWord] k WHERE k.ContractId = c.Id AND k.KeyWordId = @KeyWordId))
                    AND (@FromDate IS NULL OR c.VoucherDate >= @FromDate)
                    AND (@ToDate IS NULL OR c.VoucherDate <= @ToDate)
                    AND (@ContractFileId = 0 OR c.ContractFileId = @ContractFileId)
                    AND (ISNULL(@PartnerId, 0) = 0 OR c.PartnerId = @PartnerId)
                    AND (ISNULL(@Blog, '') IN ('', '%') OR EXISTS (SELECT 1 FROM [dbo].[ContractBlog] b WHERE b.ContactId = c.Id AND b.BlogText LIKE @Blog))
                    AND (ISNULL(@Sms, '') IN ('', '%') OR EXISTS (SELECT 1 FROM [dbo].[Sms] s WHERE s.AvatarId = c.AvatarId AND s.Text LIKE @Sms))
                    AND (ISNULL(@Todo, '') IN ('', '%') OR EXISTS (SELECT 1 FROM [dbo].[ContractTodo] t WHERE t.ContractId = c.Id AND t.Name LIKE @Todo))
                    AND (ISNULL(@Event, '') IN ('', '%') OR EXISTS (SELECT 1 FROM [dbo].[ContractEvent] e WHERE e.ContractId = c.Id AND e.Description LIKE @Event))
                    AND (ISNULL(@FileContent, '') IN ('', '%') OR EXISTS (SELECT 1 FROM [dbo].[Attachment] a
                        INNER JOIN [dbo].[FileStore] f ON f.Id = a.ToFileStoreId WHERE a.FromAvatarId = c.AvatarId AND f.ContentText LIKE @FileContent))
                    AND (ISNULL(@ContractName, '') IN ('', '%') OR c.Name LIKE @ContractName)
                    AND (ISNULL(@Note, '') IN ('', '%') OR ISNULL(c.Note, '') LIKE @Note)
                    AND (ISNULL(@Subject, '') IN ('', '%') OR ISNULL(c.Subject, '') LIKE @Subject)
                    AND (ISNULL(@VoucherNum, '') IN ('', '%') OR c.VoucherNum LIKE @VoucherNum)
                ORDER BY cf.Name, c.OrdinalNumber",
                "@ProcessStatus", ProcessStatus, "@KeyWordId", KeyWordId, "@FromDate", FromDate, "@ToDate", ToDate,
                "@ContractFileId", ContractFileId, "@PartnerId", PartnerId, "@Blog", Blog, "@Sms", Sms,
                "@ContractName", ContractName, "@Todo", Todo, "@Event", Event, "@Note", Note, "@Subject", Subject,
                "@VoucherNum", VoucherNum, "@FileContent", FileContent);
        }
    }
}
