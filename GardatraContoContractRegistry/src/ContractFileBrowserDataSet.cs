using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Typed DataSet of ContractFileBrowser: the contract files and the contract count of one file.</summary>
    public class ContractFileBrowserDataSet : DataSet
    {
        public ContractFileBrowserDataSet()
        {
            DataSetName = "ContractFileBrowserDataSet";
            EnforceConstraints = false;
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new CheckContractDataTable());
        }

        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public CheckContractDataTable CheckContract { get { return (CheckContractDataTable)Tables["CheckContract"]; } }

        public class ContractFileDataTable : TypedDataTable<ContractFileRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("Name", typeof(string));
                Column("VoucherSign", typeof(string));
                Column("IsGeneratedVoucher", typeof(bool));
                Column("IsArchive", typeof(bool));
                Column("CategoryName", typeof(string));
                Column("FinalizedFileName", typeof(string));
                Column("ArchiveFileName", typeof(string));
                Key("Id");
            }
        }

        public class ContractFileRow : TypedDataRow
        {
            internal ContractFileRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class CheckContractDataTable : TypedDataTable<CheckContractRow>
        {
            public CheckContractDataTable() : base("CheckContract")
            {
                Column("RowNr", typeof(int));
            }

            public DataColumn RowNrColumn { get { return Columns["RowNr"]; } }
        }

        public class CheckContractRow : TypedDataRow
        {
            internal CheckContractRow(DataRowBuilder builder) : base(builder)
            {
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractFileBrowserDataSetTableAdapters
{
    /// <summary>Every contract file with its category and the names of its linked live and archive files.</summary>
    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileBrowserDataSet.ContractFileDataTable dataTable)
        {
            return FillTable(dataTable,
                @"SELECT cf.Id, cf.AvatarId, cf.Name, cf.VoucherSign, cf.IsGeneratedVoucher, cf.IsArchive,
                    d.Name AS CategoryName, f.Name AS FinalizedFileName, a.Name AS ArchiveFileName
                FROM [dbo].[ContractFile] cf
                    LEFT JOIN [dbo].[ExtraDataCategory] d ON d.Id = cf.ExtraDataCategoryId
                    LEFT JOIN [dbo].[ContractFile] f ON f.Id = cf.FinalizedFileId
                    LEFT JOIN [dbo].[ContractFile] a ON a.Id = cf.ArchiveFileId
                ORDER BY cf.Name");
        }
    }

    /// <summary>One row: the number of contracts in a file.</summary>
    public class CheckContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileBrowserDataSet.CheckContractDataTable dataTable, int ContractFileId)
        {
            return FillTable(dataTable, "SELECT COUNT(*) AS RowNr FROM [dbo].[Contract] WHERE ContractFileId = @ContractFileId",
                "@ContractFileId", ContractFileId);
        }
    }
}
