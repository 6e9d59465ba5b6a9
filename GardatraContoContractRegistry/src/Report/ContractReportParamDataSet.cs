using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry.Report
{
    /// <summary>The contract report dialog's saved choices, read as XML: one ContractSheetParam row.</summary>
    public class ContractReportParamDataSet : DataSet
    {
        public ContractReportParamDataSet()
        {
            DataSetName = "ContractReportParamDataSet";
            Tables.Add(new ContractSheetParamDataTable());
        }

        public ContractSheetParamDataTable ContractSheetParam { get { return (ContractSheetParamDataTable)Tables["ContractSheetParam"]; } }

        public class ContractSheetParamDataTable : TypedDataTable<ContractSheetParamRow>
        {
            public ContractSheetParamDataTable() : base("ContractSheetParam")
            {
                Column("TemplateId", typeof(int));
                Column("TemplateName", typeof(string));
                Column("FirmRole", typeof(string));
                Column("PartnerRole", typeof(string));
                Column("City", typeof(string));
                Column("Date", typeof(DateTime));
                Column("IsExtraData", typeof(bool));
                Column("ExtraDataHeader", typeof(string));
                Column("FontType", typeof(int));
                Column("FontSize", typeof(int));
            }
        }

        public class ContractSheetParamRow : TypedDataRow
        {
            internal ContractSheetParamRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int TemplateId { get { return Get<int>("TemplateId"); } }
            public string TemplateName { get { return Get<string>("TemplateName"); } }
            public string FirmRole { get { return Get<string>("FirmRole"); } }
            public string PartnerRole { get { return Get<string>("PartnerRole"); } }
            public string City { get { return Get<string>("City"); } }
            public DateTime Date { get { return Get<DateTime>("Date"); } }
            public bool IsExtraData { get { return Get<bool>("IsExtraData"); } }
            public string ExtraDataHeader { get { return Get<string>("ExtraDataHeader"); } }
            public int FontType { get { return Get<int>("FontType"); } }
            public int FontSize { get { return Get<int>("FontSize"); } }
        }
    }
}
