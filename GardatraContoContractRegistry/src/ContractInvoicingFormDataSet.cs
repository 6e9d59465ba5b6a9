using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Typed DataSet of ContractInvoicingForm: the contract's header, its invoicing settings with their items,
    /// the billing dates, and the currency, tax and payment lists.
    /// </summary>
    public class ContractInvoicingFormDataSet : DataSet
    {
        public ContractInvoicingFormDataSet()
        {
            DataSetName = "ContractInvoicingFormDataSet";
            Tables.Add(new ContractDataTable());
            Tables.Add(new ContractInvoicingDataTable());
            Tables.Add(new ContractInvoicingItemDataTable());
            Tables.Add(new InvoicingEventBrowserDataTable());
            Tables.Add(new ContractInvoicingEventDataTable());
            Tables.Add(new CurrencyDataTable());
            Tables.Add(new TaxDataTable());
            Tables.Add(new PaymentDataTable());
            // A new header's Id, refreshed when it is saved, reaches its still unsaved items.
            Relations.Add("fContractInvoicingItemContractInvoicing", ContractInvoicing.Columns["Id"], ContractInvoicingItem.Columns["ContractInvoicingId"]);
        }

        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public ContractInvoicingDataTable ContractInvoicing { get { return (ContractInvoicingDataTable)Tables["ContractInvoicing"]; } }
        public ContractInvoicingItemDataTable ContractInvoicingItem { get { return (ContractInvoicingItemDataTable)Tables["ContractInvoicingItem"]; } }
        public InvoicingEventBrowserDataTable InvoicingEventBrowser { get { return (InvoicingEventBrowserDataTable)Tables["InvoicingEventBrowser"]; } }
        public ContractInvoicingEventDataTable ContractInvoicingEvent { get { return (ContractInvoicingEventDataTable)Tables["ContractInvoicingEvent"]; } }
        public CurrencyDataTable Currency { get { return (CurrencyDataTable)Tables["Currency"]; } }
        public TaxDataTable Tax { get { return (TaxDataTable)Tables["Tax"]; } }
        public PaymentDataTable Payment { get { return (PaymentDataTable)Tables["Payment"]; } }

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

        public class ContractInvoicingDataTable : TypedDataTable<ContractInvoicingRow>
        {
            public ContractInvoicingDataTable() : base("ContractInvoicing")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("InvoicePartnerId", typeof(int));
                Column("InvoiceCurrencyId", typeof(string));
                Column("FirstInvoicing", typeof(DateTime));
                Column("LastInvoicing", typeof(DateTime));
                Column("PeriodTypeId", typeof(int));
                Column("RateTypeId", typeof(int));
                Column("FulfilmentType", typeof(int));
                Column("PaymentId", typeof(int));
                Column("InvoiceHeaderNote", typeof(string));
                Column("InvoiceFooterNote", typeof(string));
            }

            public DataColumn PeriodTypeIdColumn { get { return Columns["PeriodTypeId"]; } }

            public ContractInvoicingRow NewContractInvoicingRow()
            {
                return (ContractInvoicingRow)NewRow();
            }

            public void AddContractInvoicingRow(ContractInvoicingRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractInvoicingRow : TypedDataRow
        {
            internal ContractInvoicingRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public int InvoicePartnerId { get { return Get<int>("InvoicePartnerId"); } set { Set("InvoicePartnerId", value); } }
            public string InvoiceCurrencyId { get { return Get<string>("InvoiceCurrencyId"); } set { Set("InvoiceCurrencyId", value); } }
            public DateTime FirstInvoicing { get { return Get<DateTime>("FirstInvoicing"); } set { Set("FirstInvoicing", value); } }
            public int PeriodTypeId { get { return Get<int>("PeriodTypeId"); } set { Set("PeriodTypeId", value); } }
            public int RateTypeId { get { return Get<int>("RateTypeId"); } set { Set("RateTypeId", value); } }
            public int FulfilmentType { get { return Get<int>("FulfilmentType"); } set { Set("FulfilmentType", value); } }
            public int PaymentId { get { return Get<int>("PaymentId"); } set { Set("PaymentId", value); } }
        }

        public class ContractInvoicingItemDataTable : TypedDataTable<ContractInvoicingItemRow>
        {
            public ContractInvoicingItemDataTable() : base("ContractInvoicingItem")
            {
                Column("Id", typeof(int), true);
                Column("ContractInvoicingId", typeof(int));
                Column("CN", typeof(string));
                Column("Description", typeof(string));
                Column("Quantity", typeof(decimal));
                Column("Measure", typeof(string));
                Column("UnitPrice", typeof(decimal));
                Column("TaxId", typeof(int));
                Column("Note", typeof(string));
            }
        }

        public class ContractInvoicingItemRow : TypedDataRow
        {
            internal ContractInvoicingItemRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class InvoicingEventBrowserDataTable : TypedDataTable<InvoicingEventBrowserRow>
        {
            public InvoicingEventBrowserDataTable() : base("InvoicingEventBrowser")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("DueDate", typeof(DateTime));
                Column("InvoiceId", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("InvoiceDate", typeof(DateTime));
                Key("Id");
            }
        }

        public class InvoicingEventBrowserRow : TypedDataRow
        {
            internal InvoicingEventBrowserRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractInvoicingEventDataTable : TypedDataTable<ContractInvoicingEventRow>
        {
            public ContractInvoicingEventDataTable() : base("ContractInvoicingEvent")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("DueDate", typeof(DateTime));
                Column("InvoiceId", typeof(int));
            }

            public DataColumn DueDateColumn { get { return Columns["DueDate"]; } }

            public ContractInvoicingEventRow NewContractInvoicingEventRow()
            {
                return (ContractInvoicingEventRow)NewRow();
            }

            public void AddContractInvoicingEventRow(ContractInvoicingEventRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractInvoicingEventRow : TypedDataRow
        {
            internal ContractInvoicingEventRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public DateTime DueDate { get { return Get<DateTime>("DueDate"); } set { Set("DueDate", value); } }

            public bool IsInvoiceIdNull()
            {
                return IsNull("InvoiceId");
            }
        }

        public class CurrencyDataTable : TypedDataTable<CurrencyRow>
        {
            public CurrencyDataTable() : base("Currency")
            {
                Column("Id", typeof(string));
                Key("Id");
            }
        }

        public class CurrencyRow : TypedDataRow
        {
            internal CurrencyRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class TaxDataTable : TypedDataTable<TaxRow>
        {
            public TaxDataTable() : base("Tax")
            {
                Column("Id", typeof(int));
                Column("ShortName", typeof(string));
                Key("Id");
            }
        }

        public class TaxRow : TypedDataRow
        {
            internal TaxRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class PaymentDataTable : TypedDataTable<PaymentRow>
        {
            public PaymentDataTable() : base("Payment")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class PaymentRow : TypedDataRow
        {
            internal PaymentRow(DataRowBuilder builder) : base(builder)
            {
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractInvoicingFormDataSetTableAdapters
{
    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractInvoicingFormDataSet.ContractDataTable dataTable, int Id)
        {
            return FillTable(dataTable,
                @"SELECT c.Id, c.VoucherNum, c.Name, c.Subject, p.Name AS PartnerName
                FROM [dbo].[Contract] c LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE c.Id = @Id",
                "@Id", Id);
        }
    }

    /// <summary>The invoicing settings of a contract (one row per contract).</summary>
    public class ContractInvoicingTableAdapter : TableAdapterBase
    {
        private const string SelectSql = @"SELECT Id, ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, LastInvoicing,
            PeriodTypeId, RateTypeId, FulfilmentType, PaymentId, InvoiceHeaderNote, InvoiceFooterNote FROM [dbo].[ContractInvoicing]";

        public int Fill(ContractInvoicingFormDataSet.ContractInvoicingDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable, SelectSql + " WHERE ContractId = @ContractId", "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractInvoicing] (ContractId, InvoicePartnerId, InvoiceCurrencyId, FirstInvoicing, LastInvoicing,
                        PeriodTypeId, RateTypeId, FulfilmentType, PaymentId, InvoiceHeaderNote, InvoiceFooterNote)
                    VALUES (@ContractId, @InvoicePartnerId, @InvoiceCurrencyId, @FirstInvoicing, @LastInvoicing,
                        @PeriodTypeId, @RateTypeId, @FulfilmentType, @PaymentId, @InvoiceHeaderNote, @InvoiceFooterNote);
                    " + SelectSql + " WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractInvoicing] SET ContractId = @ContractId, InvoicePartnerId = @InvoicePartnerId,
                        InvoiceCurrencyId = @InvoiceCurrencyId, FirstInvoicing = @FirstInvoicing, LastInvoicing = @LastInvoicing,
                        PeriodTypeId = @PeriodTypeId, RateTypeId = @RateTypeId, FulfilmentType = @FulfilmentType, PaymentId = @PaymentId,
                        InvoiceHeaderNote = @InvoiceHeaderNote, InvoiceFooterNote = @InvoiceFooterNote
                    WHERE Id = @Original_Id;
                    " + SelectSql + " WHERE Id = @Id";
            }
        }
    }

    /// <summary>The items invoiced for a contract.</summary>
    public class ContractInvoicingItemTableAdapter : TableAdapterBase
    {
        private const string SelectSql = @"SELECT Id, ContractInvoicingId, CN, Description, Quantity, Measure, UnitPrice, TaxId, Note
            FROM [dbo].[ContractInvoicingItem]";

        public int Fill(ContractInvoicingFormDataSet.ContractInvoicingItemDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT i.Id, i.ContractInvoicingId, i.CN, i.Description, i.Quantity, i.Measure, i.UnitPrice, i.TaxId, i.Note
                FROM [dbo].[ContractInvoicingItem] i INNER JOIN [dbo].[ContractInvoicing] h ON h.Id = i.ContractInvoicingId
                WHERE h.ContractId = @ContractId
                ORDER BY i.Id",
                "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractInvoicingItem] (ContractInvoicingId, CN, Description, Quantity, Measure, UnitPrice, TaxId, Note)
                    VALUES (@ContractInvoicingId, @CN, @Description, @Quantity, @Measure, @UnitPrice, @TaxId, @Note);
                    " + SelectSql + " WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractInvoicingItem] SET ContractInvoicingId = @ContractInvoicingId, CN = @CN,
                        Description = @Description, Quantity = @Quantity, Measure = @Measure, UnitPrice = @UnitPrice, TaxId = @TaxId,
                        Note = @Note
                    WHERE Id = @Original_Id;
                    " + SelectSql + " WHERE Id = @Id";
            }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractInvoicingItem] WHERE Id = @Original_Id"; }
        }
    }

    /// <summary>The billing dates of a contract with the number and date of the invoice made for each.</summary>
    public class InvoicingEventBrowserTableAdapter : TableAdapterBase
    {
        public int Fill(ContractInvoicingFormDataSet.InvoicingEventBrowserDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT e.Id, e.ContractId, e.DueDate, e.InvoiceId, inv.VoucherNum, inv.InvoiceDate
                FROM [dbo].[ContractInvoicingEvent] e LEFT JOIN [dbo].[Invoice] inv ON inv.Id = e.InvoiceId
                WHERE e.ContractId = @ContractId
                ORDER BY e.DueDate",
                "@ContractId", ContractId);
        }
    }

    /// <summary>The billing dates of a contract in date order: the form counts on from the last one.</summary>
    public class ContractInvoicingEventTableAdapter : TableAdapterBase
    {
        private const string SelectSql = "SELECT Id, ContractId, DueDate, InvoiceId FROM [dbo].[ContractInvoicingEvent]";

        public int Fill(ContractInvoicingFormDataSet.ContractInvoicingEventDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable, SelectSql + " WHERE ContractId = @ContractId ORDER BY DueDate", "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractInvoicingEvent] (ContractId, DueDate, InvoiceId) VALUES (@ContractId, @DueDate, @InvoiceId);
                    " + SelectSql + " WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractInvoicingEvent] SET ContractId = @ContractId, DueDate = @DueDate, InvoiceId = @InvoiceId
                    WHERE Id = @Original_Id;
                    " + SelectSql + " WHERE Id = @Id";
            }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractInvoicingEvent] WHERE Id = @Original_Id"; }
        }
    }

    public class CurrencyTableAdapter : TableAdapterBase
    {
        public int Fill(ContractInvoicingFormDataSet.CurrencyDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id FROM [dbo].[Currency] ORDER BY Id");
        }
    }

    /// <summary>The tax rates in force on a day.</summary>
    public class TaxTableAdapter : TableAdapterBase
    {
        public int Fill(ContractInvoicingFormDataSet.TaxDataTable dataTable, DateTime Date)
        {
            return FillTable(dataTable,
                @"SELECT Id, ShortName FROM [dbo].[Tax]
                WHERE (ValidFrom IS NULL OR ValidFrom <= @Date) AND (ValidTo IS NULL OR ValidTo >= @Date)
                ORDER BY ShortName",
                "@Date", Date);
        }
    }

    public class PaymentTableAdapter : TableAdapterBase
    {
        public int Fill(ContractInvoicingFormDataSet.PaymentDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[Payment] ORDER BY Name");
        }
    }
}
