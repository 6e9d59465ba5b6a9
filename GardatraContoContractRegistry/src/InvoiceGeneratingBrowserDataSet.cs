using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The invoice generation's data: the due invoicing events of a contract file, and what an invoice is built from
    /// (the invoice pad and its notes and bank account, payment, items, tax rates, partner address).
    /// </summary>
    public class InvoiceGeneratingBrowserDataSet : DataSet
    {
        public InvoiceGeneratingBrowserDataSet()
        {
            DataSetName = "InvoiceGeneratingBrowserDataSet";
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new ContractIncoicingBrowserDataTable());
            Tables.Add(new ContractFileInvoiceFileDataTable());
            Tables.Add(new GetMaxIncoiceDateDataTable());
            Tables.Add(new InvoiceFileNoteDataTable());
            Tables.Add(new InvoiceFileDataTable());
            Tables.Add(new InvoiceFileCurrencyDataTable());
            Tables.Add(new PaymentDataTable());
            Tables.Add(new ContractInvoicingItemDataTable());
            Tables.Add(new TaxDataTable());
            Tables.Add(new PartnerDataTable());
            Tables.Add(new ContractInvoicingEventDataTable());
        }

        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public ContractIncoicingBrowserDataTable ContractIncoicingBrowser { get { return (ContractIncoicingBrowserDataTable)Tables["ContractIncoicingBrowser"]; } }
        public ContractFileInvoiceFileDataTable ContractFileInvoiceFile { get { return (ContractFileInvoiceFileDataTable)Tables["ContractFileInvoiceFile"]; } }
        public GetMaxIncoiceDateDataTable GetMaxIncoiceDate { get { return (GetMaxIncoiceDateDataTable)Tables["GetMaxIncoiceDate"]; } }
        public InvoiceFileNoteDataTable InvoiceFileNote { get { return (InvoiceFileNoteDataTable)Tables["InvoiceFileNote"]; } }
        public InvoiceFileDataTable InvoiceFile { get { return (InvoiceFileDataTable)Tables["InvoiceFile"]; } }
        public InvoiceFileCurrencyDataTable InvoiceFileCurrency { get { return (InvoiceFileCurrencyDataTable)Tables["InvoiceFileCurrency"]; } }
        public PaymentDataTable Payment { get { return (PaymentDataTable)Tables["Payment"]; } }
        public ContractInvoicingItemDataTable ContractInvoicingItem { get { return (ContractInvoicingItemDataTable)Tables["ContractInvoicingItem"]; } }
        public TaxDataTable Tax { get { return (TaxDataTable)Tables["Tax"]; } }
        public PartnerDataTable Partner { get { return (PartnerDataTable)Tables["Partner"]; } }
        public ContractInvoicingEventDataTable ContractInvoicingEvent { get { return (ContractInvoicingEventDataTable)Tables["ContractInvoicingEvent"]; } }

        public class ContractFileDataTable : TypedDataTable<DataRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        /// <summary>One row per invoicing event due; Id is the event's Id.</summary>
        public class ContractIncoicingBrowserDataTable : TypedDataTable<ContractIncoicingBrowserRow>
        {
            public ContractIncoicingBrowserDataTable() : base("ContractIncoicingBrowser")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("PartnerId", typeof(int));
                Column("PartnerName", typeof(string));
                Column("DueDate", typeof(DateTime));
                Column("PaymentId", typeof(int));
                Column("FulfilmentType", typeof(int));
                Column("IsError", typeof(int));
                Column("ErrorMessage", typeof(string));
                Key("Id");
            }
        }

        public class ContractIncoicingBrowserRow : TypedDataRow
        {
            internal ContractIncoicingBrowserRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } }
            public string VoucherNum { get { return Get<string>("VoucherNum"); } }
            public int PartnerId { get { return Get<int>("PartnerId"); } }
            public DateTime DueDate { get { return Get<DateTime>("DueDate"); } }
            public int PaymentId { get { return Get<int>("PaymentId"); } }
            public int FulfilmentType { get { return Get<int>("FulfilmentType"); } }
            public int IsError { get { return Get<int>("IsError"); } }
        }

        public class ContractFileInvoiceFileDataTable : TypedDataTable<DataRow>
        {
            public ContractFileInvoiceFileDataTable() : base("ContractFileInvoiceFile")
            {
                Column("ContractFileId", typeof(int));
                Column("TaxYearId", typeof(int));
                Column("InvoiceFileId", typeof(int));
            }

            public DataColumn InvoiceFileIdColumn { get { return Columns["InvoiceFileId"]; } }
        }

        public class GetMaxIncoiceDateDataTable : TypedDataTable<DataRow>
        {
            public GetMaxIncoiceDateDataTable() : base("GetMaxIncoiceDate")
            {
                Column("MaxIncoiceDate", typeof(DateTime));
            }

            public DataColumn MaxIncoiceDateColumn { get { return Columns["MaxIncoiceDate"]; } }
        }

        public class InvoiceFileNoteDataTable : TypedDataTable<DataRow>
        {
            public InvoiceFileNoteDataTable() : base("InvoiceFileNote")
            {
                Column("InvoiceFileId", typeof(int));
                Column("LanguageId", typeof(string));
                Column("HeadNote", typeof(string));
                Column("FootNote", typeof(string));
            }

            public DataColumn HeadNoteColumn { get { return Columns["HeadNote"]; } }
            public DataColumn FootNoteColumn { get { return Columns["FootNote"]; } }
        }

        public class InvoiceFileDataTable : TypedDataTable<InvoiceFileRow>
        {
            public InvoiceFileDataTable() : base("InvoiceFile")
            {
                Column("Id", typeof(int));
                Column("DomesticTaxTypeId", typeof(int));
                Column("RoundItem", typeof(bool));
                Column("RoundVat", typeof(bool));
                Column("RoundTotal", typeof(bool));
                Key("Id");
            }
        }

        public class InvoiceFileRow : TypedDataRow
        {
            internal InvoiceFileRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int DomesticTaxTypeId { get { return Get<int>("DomesticTaxTypeId"); } }
            public bool RoundItem { get { return Get<bool>("RoundItem"); } }
            public bool RoundVat { get { return Get<bool>("RoundVat"); } }
            public bool RoundTotal { get { return Get<bool>("RoundTotal"); } }

            public bool IsDomesticTaxTypeIdNull() { return IsNull("DomesticTaxTypeId"); }
        }

        public class InvoiceFileCurrencyDataTable : TypedDataTable<InvoiceFileCurrencyRow>
        {
            public InvoiceFileCurrencyDataTable() : base("InvoiceFileCurrency")
            {
                Column("InvoiceFileId", typeof(int));
                Column("CurrencyId", typeof(string));
                Column("BankAccountId", typeof(int));
                Column("IsDefault", typeof(bool));
            }

            public DataColumn BankAccountIdColumn { get { return Columns["BankAccountId"]; } }
        }

        public class InvoiceFileCurrencyRow : TypedDataRow
        {
            internal InvoiceFileCurrencyRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int BankAccountId { get { return Get<int>("BankAccountId"); } }
            public bool IsDefault { get { return Get<bool>("IsDefault"); } }
        }

        public class PaymentDataTable : TypedDataTable<PaymentRow>
        {
            public PaymentDataTable() : base("Payment")
            {
                Column("Id", typeof(int));
                Column("Prompt", typeof(int));
                Key("Id");
            }
        }

        public class PaymentRow : TypedDataRow
        {
            internal PaymentRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Prompt { get { return Get<int>("Prompt"); } }
        }

        public class ContractInvoicingItemDataTable : TypedDataTable<ContractInvoicingItemRow>
        {
            public ContractInvoicingItemDataTable() : base("ContractInvoicingItem")
            {
                Column("Id", typeof(int));
                Column("ContractInvoicingId", typeof(int));
                Column("CN", typeof(string));
                Column("Description", typeof(string));
                Column("Quantity", typeof(decimal));
                Column("Measure", typeof(string));
                Column("UnitPrice", typeof(decimal));
                Column("TaxId", typeof(int));
                Column("Note", typeof(string));
                Key("Id");
            }
        }

        public class ContractInvoicingItemRow : TypedDataRow
        {
            internal ContractInvoicingItemRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string CN { get { return Get<string>("CN"); } }
            public string Description { get { return Get<string>("Description"); } }
            public decimal Quantity { get { return Get<decimal>("Quantity"); } }
            public string Measure { get { return Get<string>("Measure"); } }
            public decimal UnitPrice { get { return Get<decimal>("UnitPrice"); } }
            public int TaxId { get { return Get<int>("TaxId"); } }
            public string Note { get { return Get<string>("Note"); } }

            public bool IsCNNull() { return IsNull("CN"); }
            public bool IsDescriptionNull() { return IsNull("Description"); }
            public bool IsQuantityNull() { return IsNull("Quantity"); }
            public bool IsMeasureNull() { return IsNull("Measure"); }
            public bool IsUnitPriceNull() { return IsNull("UnitPrice"); }
            public bool IsTaxIdNull() { return IsNull("TaxId"); }
            public bool IsNoteNull() { return IsNull("Note"); }
        }

        public class TaxDataTable : TypedDataTable<TaxRow>
        {
            public TaxDataTable() : base("Tax")
            {
                Column("Id", typeof(int));
                Column("Rate", typeof(decimal));
                Key("Id");
            }
        }

        public class TaxRow : TypedDataRow
        {
            internal TaxRow(DataRowBuilder builder) : base(builder)
            {
            }

            public decimal Rate { get { return Get<decimal>("Rate"); } }
        }

        public class PartnerDataTable : TypedDataTable<PartnerRow>
        {
            public PartnerDataTable() : base("Partner")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Column("RealZip", typeof(string));
                Column("RealCity", typeof(string));
                Column("RealStreet", typeof(string));
                Column("PostZip", typeof(string));
                Column("PostCity", typeof(string));
                Column("PostStreet", typeof(string));
                Key("Id");
            }
        }

        public class PartnerRow : TypedDataRow
        {
            internal PartnerRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Name { get { return Get<string>("Name"); } }
            public string RealZip { get { return Get<string>("RealZip"); } }
            public string RealCity { get { return Get<string>("RealCity"); } }
            public string RealStreet { get { return Get<string>("RealStreet"); } }
            public string PostZip { get { return Get<string>("PostZip"); } }
            public string PostCity { get { return Get<string>("PostCity"); } }
            public string PostStreet { get { return Get<string>("PostStreet"); } }
        }

        public class ContractInvoicingEventDataTable : TypedDataTable<ContractInvoicingEventRow>
        {
            public ContractInvoicingEventDataTable() : base("ContractInvoicingEvent")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("DueDate", typeof(DateTime));
                Column("InvoiceId", typeof(int));
                Key("Id");
            }
        }

        public class ContractInvoicingEventRow : TypedDataRow
        {
            internal ContractInvoicingEventRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int InvoiceId { get { return Get<int>("InvoiceId"); } set { Set("InvoiceId", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters
{
    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.ContractFileDataTable table)
        {
            return FillTable(table, "SELECT Id, Name FROM dbo.ContractFile ORDER BY Name");
        }
    }

    public class ContractIncoicingBrowserTableAdapter : TableAdapterBase
    {
        /// <summary>The contract file's invoicing events not yet invoiced and due by the given date.</summary>
        public int Fill(InvoiceGeneratingBrowserDataSet.ContractIncoicingBrowserDataTable table, DateTime dueDate, int contractFileId)
        {
            return FillTable(table,
                "SELECT e.Id, e.ContractId, c.VoucherNum, c.Name, c.Subject, ci.InvoicePartnerId AS PartnerId, p.Name AS PartnerName, "
                + "e.DueDate, ci.PaymentId, ci.FulfilmentType, 0 AS IsError, NULL AS ErrorMessage "
                + "FROM dbo.ContractInvoicingEvent e "
                + "JOIN dbo.Contract c ON c.Id = e.ContractId "
                + "JOIN dbo.ContractInvoicing ci ON ci.ContractId = e.ContractId "
                + "LEFT JOIN dbo.Partner p ON p.Id = ci.InvoicePartnerId "
                + "WHERE e.InvoiceId IS NULL AND e.DueDate <= @DueDate AND c.ContractFileId = @ContractFileId "
                + "ORDER BY c.VoucherNum, e.DueDate",
                "@DueDate", dueDate, "@ContractFileId", contractFileId);
        }
    }

    public class ContractFileInvoiceFileTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.ContractFileInvoiceFileDataTable table, int taxYearId, int contractFileId)
        {
            return FillTable(table,
                "SELECT ContractFileId, TaxYearId, InvoiceFileId FROM dbo.ContractFileInvoiceFile "
                + "WHERE TaxYearId = @TaxYearId AND ContractFileId = @ContractFileId",
                "@TaxYearId", taxYearId, "@ContractFileId", contractFileId);
        }
    }

    public class GetMaxIncoiceDateTableAdapter : TableAdapterBase
    {
        /// <summary>The latest invoice date of the invoice pad; the start of its tax year while the pad has no invoice.</summary>
        public int Fill(InvoiceGeneratingBrowserDataSet.GetMaxIncoiceDateDataTable table, int invoiceFileId)
        {
            return FillTable(table,
                "SELECT ISNULL(MAX(InvoiceDate), (SELECT t.StartDate FROM dbo.InvoiceFile f JOIN dbo.TaxYear t ON t.Id = f.TaxYearId "
                + "WHERE f.Id = @InvoiceFileId)) AS MaxIncoiceDate FROM dbo.Invoice WHERE InvoiceFileId = @InvoiceFileId",
                "@InvoiceFileId", invoiceFileId);
        }
    }

    public class InvoiceFileNoteTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.InvoiceFileNoteDataTable table, int invoiceFileId, string languageId)
        {
            return FillTable(table,
                "SELECT InvoiceFileId, LanguageId, HeadNote, FootNote FROM dbo.InvoiceFileNote "
                + "WHERE InvoiceFileId = @InvoiceFileId AND LanguageId = @LanguageId",
                "@InvoiceFileId", invoiceFileId, "@LanguageId", languageId);
        }
    }

    public class InvoiceFileTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.InvoiceFileDataTable table, int id)
        {
            return FillTable(table,
                "SELECT Id, DomesticTaxTypeId, RoundItem, RoundVat, RoundTotal FROM dbo.InvoiceFile WHERE Id = @Id", "@Id", id);
        }
    }

    public class InvoiceFileCurrencyTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.InvoiceFileCurrencyDataTable table, int invoiceFileId, string currencyId)
        {
            return FillTable(table,
                "SELECT InvoiceFileId, CurrencyId, BankAccountId, IsDefault FROM dbo.InvoiceFileCurrency "
                + "WHERE InvoiceFileId = @InvoiceFileId AND CurrencyId = @CurrencyId",
                "@InvoiceFileId", invoiceFileId, "@CurrencyId", currencyId);
        }
    }

    public class PaymentTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.PaymentDataTable table)
        {
            return FillTable(table, "SELECT Id, Prompt FROM dbo.Payment");
        }
    }

    public class ContractInvoicingItemTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.ContractInvoicingItemDataTable table, int contractId)
        {
            return FillTable(table,
                "SELECT i.Id, i.ContractInvoicingId, i.CN, i.Description, i.Quantity, i.Measure, i.UnitPrice, i.TaxId, i.Note "
                + "FROM dbo.ContractInvoicingItem i JOIN dbo.ContractInvoicing ci ON ci.Id = i.ContractInvoicingId "
                + "WHERE ci.ContractId = @ContractId ORDER BY i.Id",
                "@ContractId", contractId);
        }
    }

    public class TaxTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.TaxDataTable table)
        {
            return FillTable(table, "SELECT Id, Rate FROM dbo.Tax");
        }
    }

    public class PartnerTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.PartnerDataTable table, int id)
        {
            return FillTable(table,
                "SELECT Id, ISNULL(Name, '') AS Name, ISNULL(RealZip, '') AS RealZip, ISNULL(RealCity, '') AS RealCity, "
                + "ISNULL(RealStreet, '') AS RealStreet, ISNULL(PostZip, '') AS PostZip, ISNULL(PostCity, '') AS PostCity, "
                + "ISNULL(PostStreet, '') AS PostStreet FROM dbo.Partner WHERE Id = @Id",
                "@Id", id);
        }
    }

    public class ContractInvoicingEventTableAdapter : TableAdapterBase
    {
        public int Fill(InvoiceGeneratingBrowserDataSet.ContractInvoicingEventDataTable table, DateTime dueDate, int contractId)
        {
            return FillTable(table,
                "SELECT Id, ContractId, DueDate, InvoiceId FROM dbo.ContractInvoicingEvent "
                + "WHERE DueDate = @DueDate AND ContractId = @ContractId AND InvoiceId IS NULL ORDER BY Id",
                "@DueDate", dueDate, "@ContractId", contractId);
        }

        protected override string UpdateSql
        {
            get { return "UPDATE dbo.ContractInvoicingEvent SET InvoiceId = @InvoiceId WHERE Id = @Original_Id"; }
        }
    }
}
