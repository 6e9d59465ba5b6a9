using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry.Report
{
    /// <summary>
    /// The contract report's data: the report definition and its header logo, the contract with the template texts,
    /// the signature, the partner's and the own firm's address and the contract's extra data.
    /// </summary>
    public class ContractReportDialogDataSet : DataSet
    {
        public ContractReportDialogDataSet()
        {
            DataSetName = "ContractReportDialogDataSet";
            Tables.Add(new ReportDataTable());
            Tables.Add(new ReportLogoDataTable());
            Tables.Add(new ContractDataTable());
            Tables.Add(new SignatureTableDataTable());
            Tables.Add(new PartnerFirmAddressDataTable());
            Tables.Add(new ContractExtraDataDataTable());
            Tables.Add(new PluginParamDataTable());
        }

        public ReportDataTable Report { get { return (ReportDataTable)Tables["Report"]; } }
        public ReportLogoDataTable ReportLogo { get { return (ReportLogoDataTable)Tables["ReportLogo"]; } }
        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public SignatureTableDataTable SignatureTable { get { return (SignatureTableDataTable)Tables["SignatureTable"]; } }
        public PartnerFirmAddressDataTable PartnerFirmAddress { get { return (PartnerFirmAddressDataTable)Tables["PartnerFirmAddress"]; } }
        public ContractExtraDataDataTable ContractExtraData { get { return (ContractExtraDataDataTable)Tables["ContractExtraData"]; } }
        public PluginParamDataTable PluginParam { get { return (PluginParamDataTable)Tables["PluginParam"]; } }

        public class ReportDataTable : TypedDataTable<DataRow>
        {
            public ReportDataTable() : base("Report")
            {
                Column("Id", typeof(int));
                Column("ReportTypeId", typeof(int));
                Key("Id");
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
        }

        public class ReportLogoDataTable : TypedDataTable<ReportLogoRow>
        {
            public ReportLogoDataTable() : base("ReportLogo")
            {
                Column("Id", typeof(int), true);
                Column("ReportId", typeof(int));
                Column("TypeId", typeof(int));
                Column("SectionName", typeof(string));
                Column("SectionHeight", typeof(int));
                Column("Logo", typeof(byte[]));
                Column("X", typeof(int));
                Column("Y", typeof(int));
                Column("Height", typeof(int));
                Column("Width", typeof(int));
            }

            public ReportLogoRow NewReportLogoRow()
            {
                return (ReportLogoRow)NewRow();
            }

            public void AddReportLogoRow(ReportLogoRow row)
            {
                Rows.Add(row);
            }
        }

        public class ReportLogoRow : TypedDataRow
        {
            internal ReportLogoRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ReportId { get { return Get<int>("ReportId"); } set { Set("ReportId", value); } }
            public int TypeId { get { return Get<int>("TypeId"); } set { Set("TypeId", value); } }
            public string SectionName { get { return Get<string>("SectionName"); } set { Set("SectionName", value); } }
            public int SectionHeight { get { return Get<int>("SectionHeight"); } set { Set("SectionHeight", value); } }
            public byte[] Logo { get { return Get<byte[]>("Logo"); } set { Set("Logo", value); } }
            public int X { get { return Get<int>("X"); } set { Set("X", value); } }
            public int Y { get { return Get<int>("Y"); } set { Set("Y", value); } }
            public int Height { get { return Get<int>("Height"); } set { Set("Height", value); } }
            public int Width { get { return Get<int>("Width"); } set { Set("Width", value); } }
        }

        /// <summary>The contract; ContractHeader, ContractBody and ContractSubscriber take the template's texts in memory.</summary>
        public class ContractDataTable : TypedDataTable<ContractRow>
        {
            public ContractDataTable() : base("Contract")
            {
                Column("Id", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("VoucherDate", typeof(DateTime));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("ContractHeader", typeof(string));
                Column("ContractBody", typeof(string));
                Column("ContractSubscriber", typeof(string));
                Key("Id");
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
        }

        public class ContractRow : TypedDataRow
        {
            internal ContractRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string ContractHeader { get { return Get<string>("ContractHeader"); } set { Set("ContractHeader", value); } }
            public string ContractBody { get { return Get<string>("ContractBody"); } set { Set("ContractBody", value); } }
            public string ContractSubscriber { get { return Get<string>("ContractSubscriber"); } set { Set("ContractSubscriber", value); } }
        }

        public class SignatureTableDataTable : TypedDataTable<SignatureTableRow>
        {
            public SignatureTableDataTable() : base("SignatureTable")
            {
                Column("ContractId", typeof(int));
                Column("SignatureImage", typeof(byte[]));
            }

            public SignatureTableRow NewSignatureTableRow()
            {
                return (SignatureTableRow)NewRow();
            }

            public void AddSignatureTableRow(SignatureTableRow row)
            {
                Rows.Add(row);
            }
        }

        public class SignatureTableRow : TypedDataRow
        {
            internal SignatureTableRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public byte[] SignatureImage { get { return Get<byte[]>("SignatureImage"); } set { Set("SignatureImage", value); } }
        }

        public class PartnerFirmAddressDataTable : TypedDataTable<DataRow>
        {
            public PartnerFirmAddressDataTable() : base("PartnerFirmAddress")
            {
                Column("ContractId", typeof(int));
                Column("PartnerName", typeof(string));
                Column("PartnerZip", typeof(string));
                Column("PartnerCity", typeof(string));
                Column("PartnerStreet", typeof(string));
                Column("FirmName", typeof(string));
                Column("FirmZip", typeof(string));
                Column("FirmCity", typeof(string));
                Column("FirmStreet", typeof(string));
            }
        }

        public class ContractExtraDataDataTable : TypedDataTable<ContractExtraDataRow>
        {
            public ContractExtraDataDataTable() : base("ContractExtraData")
            {
                Column("Name", typeof(string));
                Column("Value", typeof(string));
                Column("FontSize", typeof(string));
                Column("FontType", typeof(string));
            }
        }

        public class ContractExtraDataRow : TypedDataRow
        {
            internal ContractExtraDataRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string FontSize { get { return Get<string>("FontSize"); } set { Set("FontSize", value); } }
            public string FontType { get { return Get<string>("FontType"); } set { Set("FontType", value); } }
        }

        public class PluginParamDataTable : TypedDataTable<DataRow>
        {
            public PluginParamDataTable() : base("PluginParam")
            {
                Column("Id", typeof(Guid));
                Column("Value", typeof(string));
                Key("Id");
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.Report.ContractReportDialogDataSetTableAdapters
{
    public class ReportTableAdapter : TableAdapterBase
    {
        public int Fill(ContractReportDialogDataSet.ReportDataTable table, int reportTypeId)
        {
            return FillTable(table, "SELECT Id, ReportTypeId FROM dbo.Report WHERE ReportTypeId = @ReportTypeId ORDER BY Id",
                "@ReportTypeId", reportTypeId);
        }
    }

    public class ReportLogoTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, ReportId, TypeId, SectionName, SectionHeight, Logo, X, Y, Height, Width";

        public int Fill(ContractReportDialogDataSet.ReportLogoDataTable table, int typeId, int reportId)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.ReportLogo WHERE TypeId = @TypeId AND ReportId = @ReportId ORDER BY Id",
                "@TypeId", typeId, "@ReportId", reportId);
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.ReportLogo (ReportId, TypeId, SectionName, SectionHeight, Logo, X, Y, Height, Width) "
                    + "VALUES (@ReportId, @TypeId, @SectionName, @SectionHeight, @Logo, @X, @Y, @Height, @Width); "
                    + "SELECT " + Columns + " FROM dbo.ReportLogo WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE dbo.ReportLogo SET ReportId = @ReportId, TypeId = @TypeId, SectionName = @SectionName, "
                    + "SectionHeight = @SectionHeight, Logo = @Logo, X = @X, Y = @Y, Height = @Height, Width = @Width WHERE Id = @Original_Id";
            }
        }
    }

    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractReportDialogDataSet.ContractDataTable table, int id)
        {
            return FillTable(table, "SELECT Id, VoucherNum, VoucherDate, Name, Subject FROM dbo.Contract WHERE Id = @Id", "@Id", id);
        }
    }

    public class PartnerFirmAddressTableAdapter : TableAdapterBase
    {
        public int Fill(ContractReportDialogDataSet.PartnerFirmAddressDataTable table, int contractId)
        {
            return FillTable(table,
                "SELECT c.Id AS ContractId, p.Name AS PartnerName, p.RealZip AS PartnerZip, p.RealCity AS PartnerCity, "
                + "p.RealStreet AS PartnerStreet, f.Name AS FirmName, f.Zip AS FirmZip, f.City AS FirmCity, f.Street AS FirmStreet "
                + "FROM dbo.Contract c JOIN dbo.Partner p ON p.Id = c.PartnerId "
                + "LEFT JOIN dbo.Firm f ON f.Id = (SELECT MIN(Id) FROM dbo.Firm) WHERE c.Id = @ContractId",
                "@ContractId", contractId);
        }
    }

    public class ContractExtraDataTableAdapter : TableAdapterBase
    {
        /// <summary>The avatar's extra data; allCategory 1 takes every category, 0 only categoryId's.</summary>
        public int Fill(ContractReportDialogDataSet.ContractExtraDataDataTable table, int avatarId, int allCategory, int categoryId)
        {
            return FillTable(table,
                "SELECT f.Name, d.Value FROM dbo.ExtraData d JOIN dbo.ExtraDataField f ON f.Id = d.FieldId "
                + "WHERE d.AvatarId = @AvatarId AND (@AllCategory = 1 OR f.CategoryId = @CategoryId) ORDER BY f.OrderNo, f.Id",
                "@AvatarId", avatarId, "@AllCategory", allCategory, "@CategoryId", categoryId);
        }
    }

    public class PluginParamTableAdapter : TableAdapterBase
    {
    }
}
