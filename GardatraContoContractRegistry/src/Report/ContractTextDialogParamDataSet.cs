using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry.Report
{
    /// <summary>
    /// The contract text templates, kept as XML (with its schema) in one PluginParam row: a Param row (Id, Name) per
    /// template and a ParamItem row with its texts and settings. The two tables are paired by ParamId in code only.
    /// </summary>
    public class ContractTextDialogParamDataSet : DataSet
    {
        public ContractTextDialogParamDataSet()
        {
            DataSetName = "ContractTextDialogParamDataSet";
            Tables.Add(new ParamDataTable());
            Tables.Add(new ParamItemDataTable());
        }

        public ParamDataTable Param { get { return (ParamDataTable)Tables["Param"]; } }
        public ParamItemDataTable ParamItem { get { return (ParamItemDataTable)Tables["ParamItem"]; } }

        public class ParamDataTable : TypedDataTable<ParamRow>
        {
            public ParamDataTable() : base("Param")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
            public DataColumn NameColumn { get { return Columns["Name"]; } }

            public ParamRow NewParamRow()
            {
                return (ParamRow)NewRow();
            }
        }

        public class ParamRow : TypedDataRow
        {
            internal ParamRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } set { Set("Id", value); } }
            public string Name { get { return Get<string>("Name"); } set { Set("Name", value); } }
        }

        public class ParamItemDataTable : TypedDataTable<ParamItemRow>
        {
            public ParamItemDataTable() : base("ParamItem")
            {
                Column("ParamId", typeof(int));
                Column("ContractTitle", typeof(string));
                Column("ContractBody", typeof(string));
                Column("ContractSubscriber", typeof(string));
                Column("IsExtraData", typeof(bool));
                Column("City", typeof(string));
                Column("ExtraDataHeader", typeof(string));
                Column("FirmRole", typeof(string));
                Column("PartnerRole", typeof(string));
                Column("FontSize", typeof(int));
                Column("FontType", typeof(int));
            }

            public DataColumn ParamIdColumn { get { return Columns["ParamId"]; } }

            public ParamItemRow NewParamItemRow()
            {
                return (ParamItemRow)NewRow();
            }

            public void AddParamItemRow(ParamItemRow row)
            {
                Rows.Add(row);
            }
        }

        public class ParamItemRow : TypedDataRow
        {
            internal ParamItemRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ParamId { get { return Get<int>("ParamId"); } set { Set("ParamId", value); } }
            public string ContractTitle { get { return Get<string>("ContractTitle"); } set { Set("ContractTitle", value); } }
            public string ContractBody { get { return Get<string>("ContractBody"); } set { Set("ContractBody", value); } }
            public string ContractSubscriber { get { return Get<string>("ContractSubscriber"); } set { Set("ContractSubscriber", value); } }
            public bool IsExtraData { get { return Get<bool>("IsExtraData"); } set { Set("IsExtraData", value); } }
            public string City { get { return Get<string>("City"); } set { Set("City", value); } }
            public string ExtraDataHeader { get { return Get<string>("ExtraDataHeader"); } set { Set("ExtraDataHeader", value); } }
            public string FirmRole { get { return Get<string>("FirmRole"); } set { Set("FirmRole", value); } }
            public string PartnerRole { get { return Get<string>("PartnerRole"); } set { Set("PartnerRole", value); } }
            public int FontSize { get { return Get<int>("FontSize"); } set { Set("FontSize", value); } }
            public int FontType { get { return Get<int>("FontType"); } set { Set("FontType", value); } }

            public bool IsIsExtraDataNull() { return IsNull("IsExtraData"); }
            public bool IsCityNull() { return IsNull("City"); }
            public void SetCityNull() { Set("City", null); }
            public bool IsExtraDataHeaderNull() { return IsNull("ExtraDataHeader"); }
            public bool IsFirmRoleNull() { return IsNull("FirmRole"); }
            public void SetFirmRoleNull() { Set("FirmRole", null); }
            public bool IsPartnerRoleNull() { return IsNull("PartnerRole"); }
            public void SetPartnerRoleNull() { Set("PartnerRole", null); }
            public bool IsFontSizeNull() { return IsNull("FontSize"); }
            public void SetFontSizeNull() { Set("FontSize", null); }
            public bool IsFontTypeNull() { return IsNull("FontType"); }
            public void SetFontTypeNull() { Set("FontType", null); }
        }
    }
}
