// Stand-ins for InvoiceWriter, InvoiceItemRow and InvoiceAddress of the absent host library
// Gardatra.Conto.Invoice.InvoiceBuilder: an invoice of an invoice pad with its items, written inside the
// caller's transaction into the host tables Invoice and InvoiceItem.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using Gardatra.Util;

namespace Gardatra.Conto.Invoice.InvoiceBuilder
{
    /// <summary>A partner address printed on an invoice.</summary>
    public class InvoiceAddress
    {
        public int PartnerId { get; set; }
        public int DepartmentId { get; set; }
        public string Name { get; set; }
        public string Zip { get; set; }
        public string City { get; set; }
        public string Street { get; set; }
    }

    /// <summary>An invoice item; Amount is net, Tax the tax on it, Total both.</summary>
    public class InvoiceItemRow
    {
        public int ItemNr { get; set; }
        public string CN { get; set; }
        public string MeasureDefault { get; set; }
        public string DescriptionDefault { get; set; }
        public string NoteDefault { get; set; }
        public decimal Quantity { get; set; }
        public decimal UnitPrice { get; set; }
        public decimal? Amount { get; set; }
        public decimal? Tax { get; set; }
        public decimal? Total { get; set; }
        public int TaxId { get; set; }
        public int TaxTypeId { get; set; }
    }

    public class InvoiceWriter
    {
        private readonly int mInvoiceFileId;
        private readonly SqlConnection mConnection;
        private readonly SqlTransaction mTransaction;
        private readonly List<InvoiceItemRow> mInvoiceItems = new List<InvoiceItemRow>();
        private readonly InvoiceAddress mInvoiceAddress = new InvoiceAddress();
        private readonly InvoiceAddress mPostalAddress = new InvoiceAddress();

        /// <summary>An invoice of the invoice pad invoiceFileId, to be written on the connection and transaction.</summary>
        public InvoiceWriter(int invoiceFileId, SqlConnection connection, SqlTransaction transaction)
        {
            mInvoiceFileId = invoiceFileId;
            mConnection = connection;
            mTransaction = transaction;
        }

        /// <summary>The new invoice's Id after Save.</summary>
        public int Id { get; private set; }

        public DateTime DueDate { get; set; }
        public DateTime InvoiceDate { get; set; }
        public DateTime FulfilmentDate { get; set; }
        public DateTime CompletionDate { get; set; }
        public bool ContinousFulfilment { get; set; }
        public bool Deposit { get; set; }
        public bool Electronic { get; set; }
        public string CurrencyId { get; set; }
        public int BankAccountId { get; set; }
        public int PaymentId { get; set; }
        public decimal CurrencyRate { get; set; }
        public decimal TaxCurrencyRate { get; set; }
        public string HeadNoteDefault { get; set; }
        public string FootNoteDefault { get; set; }

        public List<InvoiceItemRow> InvoiceItems
        {
            get { return mInvoiceItems; }
        }

        public InvoiceAddress InvoiceAddress
        {
            get { return mInvoiceAddress; }
        }

        public InvoiceAddress PostalAddress
        {
            get { return mPostalAddress; }
        }

        /// <summary>
        /// Writes the invoice and its items; Id is the new invoice's Id. The voucher number is the pad's next
        /// number: its counter raised by one, after the pad's sign (e.g. SZA-000001).
        /// </summary>
        public void Save()
        {
            HostSql.Execute(mConnection, mTransaction, "UPDATE InvoiceFile SET CurrentCounter = CurrentCounter + 1 WHERE Id = @Id", "@Id", mInvoiceFileId);
            System.Data.DataTable file = HostSql.Query(mConnection, mTransaction, "SELECT VoucherSign, CurrentCounter FROM InvoiceFile WHERE Id = @Id", "@Id", mInvoiceFileId);
            if (file.Rows.Count == 0)
                throw new InvalidOperationException("A számlatömb nem található: " + mInvoiceFileId);
            string voucherNum = file.Rows[0]["VoucherSign"] + "-" + Convert.ToInt32(file.Rows[0]["CurrentCounter"]).ToString("D6");
            Id = Convert.ToInt32(HostSql.Scalar(mConnection, mTransaction,
                "INSERT INTO Invoice (InvoiceFileId, VoucherNum, InvoiceDate, DueDate, FulfilmentDate, CompletionDate, ContinousFulfilment, "
                + "Deposit, Electronic, CurrencyId, CurrencyRate, TaxCurrencyRate, BankAccountId, PaymentId, PartnerId, InvoiceName, InvoiceZip, "
                + "InvoiceCity, InvoiceStreet, PostName, PostZip, PostCity, PostStreet, HeadNote, FootNote) "
                + "VALUES (@InvoiceFileId, @VoucherNum, @InvoiceDate, @DueDate, @FulfilmentDate, @CompletionDate, @ContinousFulfilment, "
                + "@Deposit, @Electronic, @CurrencyId, @CurrencyRate, @TaxCurrencyRate, @BankAccountId, @PaymentId, @PartnerId, @InvoiceName, "
                + "@InvoiceZip, @InvoiceCity, @InvoiceStreet, @PostName, @PostZip, @PostCity, @PostStreet, @HeadNote, @FootNote); "
                + "SELECT SCOPE_IDENTITY()",
                "@InvoiceFileId", mInvoiceFileId, "@VoucherNum", voucherNum, "@InvoiceDate", InvoiceDate, "@DueDate", Date(DueDate),
                "@FulfilmentDate", Date(FulfilmentDate), "@CompletionDate", Date(CompletionDate), "@ContinousFulfilment", ContinousFulfilment,
                "@Deposit", Deposit, "@Electronic", Electronic, "@CurrencyId", CurrencyId, "@CurrencyRate", CurrencyRate,
                "@TaxCurrencyRate", TaxCurrencyRate, "@BankAccountId", BankAccountId, "@PaymentId", PaymentId,
                "@PartnerId", mInvoiceAddress.PartnerId == 0 ? (object)null : mInvoiceAddress.PartnerId, "@InvoiceName", mInvoiceAddress.Name,
                "@InvoiceZip", mInvoiceAddress.Zip, "@InvoiceCity", mInvoiceAddress.City, "@InvoiceStreet", mInvoiceAddress.Street,
                "@PostName", mPostalAddress.Name, "@PostZip", mPostalAddress.Zip, "@PostCity", mPostalAddress.City,
                "@PostStreet", mPostalAddress.Street, "@HeadNote", HeadNoteDefault, "@FootNote", FootNoteDefault));
            foreach (InvoiceItemRow item in mInvoiceItems)
            {
                HostSql.Execute(mConnection, mTransaction,
                    "INSERT INTO InvoiceItem (InvoiceId, ItemNr, CN, Measure, Description, Note, Quantity, UnitPrice, Amount, Tax, Total, "
                    + "TaxId, TaxTypeId) VALUES (@InvoiceId, @ItemNr, @CN, @Measure, @Description, @Note, @Quantity, @UnitPrice, @Amount, "
                    + "@Tax, @Total, @TaxId, @TaxTypeId)",
                    "@InvoiceId", Id, "@ItemNr", item.ItemNr, "@CN", item.CN, "@Measure", item.MeasureDefault,
                    "@Description", item.DescriptionDefault, "@Note", item.NoteDefault, "@Quantity", item.Quantity, "@UnitPrice", item.UnitPrice,
                    "@Amount", item.Amount, "@Tax", item.Tax, "@Total", item.Total, "@TaxId", item.TaxId, "@TaxTypeId", item.TaxTypeId);
            }
        }

        /// <summary>A date that was never set is stored as NULL.</summary>
        private static object Date(DateTime date)
        {
            return date == DateTime.MinValue ? (object)null : date;
        }
    }
}
