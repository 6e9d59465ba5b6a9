using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The contract relation browser's data: partners, a partner's contracts and a contract's related contracts.</summary>
    public class ShowContractRelationBrowserDataSet : DataSet
    {
        public ShowContractRelationBrowserDataSet()
        {
            DataSetName = "ShowContractRelationBrowserDataSet";
            Tables.Add(new PartnerDataTable());
            Tables.Add(new ContractDataTable());
            Tables.Add(new ContractRelationDataTable());
        }

        public PartnerDataTable Partner { get { return (PartnerDataTable)Tables["Partner"]; } }
        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public ContractRelationDataTable ContractRelation { get { return (ContractRelationDataTable)Tables["ContractRelation"]; } }

        public class PartnerDataTable : TypedDataTable<DataRow>
        {
            public PartnerDataTable() : base("Partner")
            {
                Column("Id", typeof(int));
                Column("PartnerName", typeof(string));
                Key("Id");
            }
        }

        public class ContractDataTable : TypedDataTable<DataRow>
        {
            public ContractDataTable() : base("Contract")
            {
                Column("Id", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("ContractFileId", typeof(int));
                Column("ProcessStatus", typeof(int));
                Key("Id");
            }
        }

        /// <summary>The contracts linked to one contract, in either direction (a pair may show twice, so no key).</summary>
        public class ContractRelationDataTable : TypedDataTable<DataRow>
        {
            public ContractRelationDataTable() : base("ContractRelation")
            {
                Column("RelationStatus", typeof(string));
                Column("RelationId", typeof(int));
                Column("RelationVoucher", typeof(string));
                Column("RelationName", typeof(string));
                Column("RelationProcessStatus", typeof(int));
                Column("ContractFileId", typeof(int));
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ShowContractRelationBrowserDataSetTableAdapters
{
    public class PartnerTableAdapter : TableAdapterBase
    {
        /// <summary>
        /// The partners having contracts; allPartner false keeps only those with a related contract; partnerId 0 takes
        /// every partner.
        /// </summary>
        public int Fill(ShowContractRelationBrowserDataSet.PartnerDataTable table, bool allPartner, int partnerId)
        {
            return FillTable(table,
                "SELECT p.Id, p.Name AS PartnerName FROM dbo.Partner p WHERE (@PartnerId = 0 OR p.Id = @PartnerId) "
                + "AND EXISTS (SELECT 1 FROM dbo.Contract c WHERE c.PartnerId = p.Id AND (@AllPartner = 1 OR EXISTS "
                + "(SELECT 1 FROM dbo.ContractToContract r WHERE r.FromContractId = c.Id OR r.ToContractId = c.Id))) "
                + "ORDER BY p.Name",
                "@PartnerId", partnerId, "@AllPartner", allPartner);
        }
    }

    public class ContractTableAdapter : TableAdapterBase
    {
        public int Fill(ShowContractRelationBrowserDataSet.ContractDataTable table, int? partnerId)
        {
            return FillTable(table,
                "SELECT Id, VoucherNum, Name, Subject, ContractFileId, ProcessStatus FROM dbo.Contract WHERE PartnerId = @PartnerId "
                + "ORDER BY VoucherNum",
                "@PartnerId", partnerId);
        }
    }

    public class ContractRelationTableAdapter : TableAdapterBase
    {
        public int Fill(ShowContractRelationBrowserDataSet.ContractRelationDataTable table, int contractId)
        {
            return FillTable(table,
                "SELECT '->' AS RelationStatus, c.Id AS RelationId, c.VoucherNum AS RelationVoucher, c.Name AS RelationName, "
                + "c.ProcessStatus AS RelationProcessStatus, c.ContractFileId FROM dbo.ContractToContract r "
                + "JOIN dbo.Contract c ON c.Id = r.ToContractId WHERE r.FromContractId = @ContractId "
                + "UNION ALL SELECT '<-', c.Id, c.VoucherNum, c.Name, c.ProcessStatus, c.ContractFileId FROM dbo.ContractToContract r "
                + "JOIN dbo.Contract c ON c.Id = r.FromContractId WHERE r.ToContractId = @ContractId",
                "@ContractId", contractId);
        }
    }
}
