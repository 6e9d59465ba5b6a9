using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Typed DataSet of ContractFileForm and ContractFileIncoiceForm: one contract file, its invoice pad for
    /// each tax year, and the lists of the combos.
    /// </summary>
    public class ContractFileFormDataSet : DataSet
    {
        public ContractFileFormDataSet()
        {
            DataSetName = "ContractFileFormDataSet";
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new ContractFileInvoiceFileDataTable());
            Tables.Add(new TaxYearDataTable());
            Tables.Add(new CheckContractDataTable());
            Tables.Add(new LookupDataTable("ExtraDataCategory"));
            Tables.Add(new LookupDataTable("ContractFileLookup"));
            Tables.Add(new LookupDataTable("ContractFileArchive"));
            Tables.Add(new LookupDataTable("InvoiceFile"));
            Tables.Add(new ContractFileInvoiceDataTable());
        }

        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public ContractFileInvoiceFileDataTable ContractFileInvoiceFile { get { return (ContractFileInvoiceFileDataTable)Tables["ContractFileInvoiceFile"]; } }
        public TaxYearDataTable TaxYear { get { return (TaxYearDataTable)Tables["TaxYear"]; } }
        public CheckContractDataTable CheckContract { get { return (CheckContractDataTable)Tables["CheckContract"]; } }
        public LookupDataTable ExtraDataCategory { get { return (LookupDataTable)Tables["ExtraDataCategory"]; } }
        public LookupDataTable ContractFileLookup { get { return (LookupDataTable)Tables["ContractFileLookup"]; } }
        public LookupDataTable ContractFileArchive { get { return (LookupDataTable)Tables["ContractFileArchive"]; } }
        public LookupDataTable InvoiceFile { get { return (LookupDataTable)Tables["InvoiceFile"]; } }
        public ContractFileInvoiceDataTable ContractFileInvoice { get { return (ContractFileInvoiceDataTable)Tables["ContractFileInvoice"]; } }

        public class ContractFileDataTable : TypedDataTable<ContractFileRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int), true);
                Column("AvatarId", typeof(int));
                Column("Name", typeof(string));
                Column("CurrentCounter", typeof(int));
                Column("VoucherSign", typeof(string));
                Column("IsGeneratedVoucher", typeof(bool));
                Column("IsArchive", typeof(bool));
                Column("ExtraDataCategoryId", typeof(int));
                Column("FinalizedFileId", typeof(int));
                Column("ArchiveFileId", typeof(int));
            }

            public DataColumn AvatarIdColumn { get { return Columns["AvatarId"]; } }

            public ContractFileRow NewContractFileRow()
            {
                return (ContractFileRow)NewRow();
            }

            public void AddContractFileRow(ContractFileRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractFileRow : TypedDataRow
        {
            internal ContractFileRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Name { get { return Get<string>("Name"); } set { Set("Name", value); } }
            public int CurrentCounter { get { return Get<int>("CurrentCounter"); } set { Set("CurrentCounter", value); } }
            public string VoucherSign { get { return Get<string>("VoucherSign"); } set { Set("VoucherSign", value); } }
            public bool IsGeneratedVoucher { get { return Get<bool>("IsGeneratedVoucher"); } set { Set("IsGeneratedVoucher", value); } }
            public bool IsArchive { get { return Get<bool>("IsArchive"); } set { Set("IsArchive", value); } }
        }

        public class ContractFileInvoiceFileDataTable : TypedDataTable<ContractFileInvoiceFileRow>
        {
            public ContractFileInvoiceFileDataTable() : base("ContractFileInvoiceFile")
            {
                Column("ContractFileId", typeof(int));
                Column("TaxYearId", typeof(int));
                Column("InvoiceFileId", typeof(int));
                Column("TaxYearName", typeof(string));
                Column("InvoiceFileName", typeof(string));
                PrimaryKey = new DataColumn[] { Columns["ContractFileId"], Columns["TaxYearId"] };
            }
        }

        public class ContractFileInvoiceFileRow : TypedDataRow
        {
            internal ContractFileInvoiceFileRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class TaxYearDataTable : TypedDataTable<TaxYearRow>
        {
            public TaxYearDataTable() : base("TaxYear")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class TaxYearRow : TypedDataRow
        {
            internal TaxYearRow(DataRowBuilder builder) : base(builder)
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

        /// <summary>An Id/Name list of a combo (ExtraDataCategory, ContractFileLookup, ContractFileArchive, InvoiceFile).</summary>
        public class LookupDataTable : TypedDataTable<LookupRow>
        {
            private LookupDataTable() : base("Lookup")
            {
            }

            public LookupDataTable(string name) : base(name)
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class LookupRow : TypedDataRow
        {
            internal LookupRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractFileInvoiceDataTable : TypedDataTable<ContractFileInvoiceRow>
        {
            public ContractFileInvoiceDataTable() : base("ContractFileInvoice")
            {
                Column("ContractFileId", typeof(int));
                Column("TaxYearId", typeof(int));
                Column("InvoiceFileId", typeof(int));
                PrimaryKey = new DataColumn[] { Columns["ContractFileId"], Columns["TaxYearId"] };
            }

            public ContractFileInvoiceRow NewContractFileInvoiceRow()
            {
                return (ContractFileInvoiceRow)NewRow();
            }

            public void AddContractFileInvoiceRow(ContractFileInvoiceRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractFileInvoiceRow : TypedDataRow
        {
            internal ContractFileInvoiceRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractFileId { get { return Get<int>("ContractFileId"); } set { Set("ContractFileId", value); } }
            public int TaxYearId { get { return Get<int>("TaxYearId"); } set { Set("TaxYearId", value); } }
            public int InvoiceFileId { get { return Get<int>("InvoiceFileId"); } set { Set("InvoiceFileId", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractFileFormDataSetTableAdapters
{
    /// <summary>
    /// One contract file. The database gives a new file its avatar (AvatarId, read back); the update leaves CurrentCounter alone, since
    /// the contract inserts count it. An emptied prefix editor gives a null VoucherSign, stored as ''.
    /// </summary>
    public class ContractFileTableAdapter : TableAdapterBase
    {
        private const string SelectSql = @"SELECT Id, AvatarId, Name, CurrentCounter, VoucherSign, IsGeneratedVoucher, IsArchive,
            ExtraDataCategoryId, FinalizedFileId, ArchiveFileId FROM [dbo].[ContractFile]";

        public int Fill(ContractFileFormDataSet.ContractFileDataTable dataTable, int Id)
        {
            return FillTable(dataTable, SelectSql + " WHERE Id = @Id", "@Id", Id);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractFile] (Name, CurrentCounter, VoucherSign, IsGeneratedVoucher, IsArchive,
                        ExtraDataCategoryId, FinalizedFileId, ArchiveFileId)
                    VALUES (@Name, @CurrentCounter, ISNULL(@VoucherSign, ''), @IsGeneratedVoucher, @IsArchive,
                        @ExtraDataCategoryId, @FinalizedFileId, @ArchiveFileId);
                    " + SelectSql + " WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractFile] SET Name = @Name, VoucherSign = ISNULL(@VoucherSign, ''), IsGeneratedVoucher = @IsGeneratedVoucher,
                        IsArchive = @IsArchive, ExtraDataCategoryId = @ExtraDataCategoryId, FinalizedFileId = @FinalizedFileId,
                        ArchiveFileId = @ArchiveFileId
                    WHERE Id = @Original_Id;
                    " + SelectSql + " WHERE Id = @Id";
            }
        }
    }

    /// <summary>The invoice pads of a file, one per tax year.</summary>
    public class ContractFileInvoiceFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.ContractFileInvoiceFileDataTable dataTable, int ContractFileId)
        {
            return FillTable(dataTable,
                @"SELECT x.ContractFileId, x.TaxYearId, x.InvoiceFileId, t.Name AS TaxYearName, i.Name AS InvoiceFileName
                FROM [dbo].[ContractFileInvoiceFile] x
                    INNER JOIN [dbo].[TaxYear] t ON t.Id = x.TaxYearId
                    INNER JOIN [dbo].[InvoiceFile] i ON i.Id = x.InvoiceFileId
                WHERE x.ContractFileId = @ContractFileId
                ORDER BY t.Name",
                "@ContractFileId", ContractFileId);
        }
    }

    public class TaxYearTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.TaxYearDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[TaxYear] ORDER BY Name");
        }

        /// <summary>The tax years for which the file has no invoice pad yet.</summary>
        public int FillNotUsed(ContractFileFormDataSet.TaxYearDataTable dataTable, int ContractFileId)
        {
            return FillTable(dataTable,
                @"SELECT Id, Name FROM [dbo].[TaxYear]
                WHERE Id NOT IN (SELECT TaxYearId FROM [dbo].[ContractFileInvoiceFile] WHERE ContractFileId = @ContractFileId)
                ORDER BY Name",
                "@ContractFileId", ContractFileId);
        }
    }

    public class CheckContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.CheckContractDataTable dataTable, int ContractFileId)
        {
            return FillTable(dataTable, "SELECT COUNT(*) AS RowNr FROM [dbo].[Contract] WHERE ContractFileId = @ContractFileId",
                "@ContractFileId", ContractFileId);
        }
    }

    public class ExtraDataCategoryTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.LookupDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[ExtraDataCategory] ORDER BY Name");
        }
    }

    /// <summary>The live (not archive) files, the choices of the file a finalized contract moves to.</summary>
    public class ContractFileLookupTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.LookupDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[ContractFile] WHERE IsArchive = 0 ORDER BY Name");
        }
    }

    public class ContractFileArchiveTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.LookupDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[ContractFile] WHERE IsArchive = 1 ORDER BY Name");
        }
    }

    public class InvoiceFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContractFileFormDataSet.LookupDataTable dataTable, int TaxYearId)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[InvoiceFile] WHERE TaxYearId = @TaxYearId ORDER BY Name",
                "@TaxYearId", TaxYearId);
        }
    }

    /// <summary>The invoice pad of a file for one tax year.</summary>
    public class ContractFileInvoiceTableAdapter : TableAdapterBase
    {
        private const string SelectSql = "SELECT ContractFileId, TaxYearId, InvoiceFileId FROM [dbo].[ContractFileInvoiceFile]";

        public int Fill(ContractFileFormDataSet.ContractFileInvoiceDataTable dataTable, int ContractFileId, int TaxYearId)
        {
            return FillTable(dataTable, SelectSql + " WHERE ContractFileId = @ContractFileId AND TaxYearId = @TaxYearId",
                "@ContractFileId", ContractFileId, "@TaxYearId", TaxYearId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractFileInvoiceFile] (ContractFileId, TaxYearId, InvoiceFileId)
                    VALUES (@ContractFileId, @TaxYearId, @InvoiceFileId)";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractFileInvoiceFile] SET InvoiceFileId = @InvoiceFileId
                    WHERE ContractFileId = @Original_ContractFileId AND TaxYearId = @Original_TaxYearId";
            }
        }
    }
}
