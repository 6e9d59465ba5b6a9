using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry.Report
{
    /// <summary>The PluginParam row that holds the contract text templates as XML.</summary>
    public class ContractTextDialogDataSet : DataSet
    {
        public ContractTextDialogDataSet()
        {
            DataSetName = "ContractTextDialogDataSet";
            Tables.Add(new PluginParamDataTable());
        }

        public PluginParamDataTable PluginParam { get { return (PluginParamDataTable)Tables["PluginParam"]; } }

        public class PluginParamDataTable : TypedDataTable<PluginParamRow>
        {
            public PluginParamDataTable() : base("PluginParam")
            {
                Column("Id", typeof(Guid));
                Column("Value", typeof(string));
                Key("Id");
            }

            public PluginParamRow NewPluginParamRow()
            {
                return (PluginParamRow)NewRow();
            }

            public void AddPluginParamRow(PluginParamRow row)
            {
                Rows.Add(row);
            }
        }

        public class PluginParamRow : TypedDataRow
        {
            internal PluginParamRow(DataRowBuilder builder) : base(builder)
            {
            }

            public Guid Id { get { return Get<Guid>("Id"); } set { Set("Id", value); } }
            public string Value { get { return Get<string>("Value"); } set { Set("Value", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.Report.ContractTextDialogDataSetTableAdapters
{
    public class PluginParamTableAdapter : TableAdapterBase
    {
        public int Fill(ContractTextDialogDataSet.PluginParamDataTable table, Guid id)
        {
            return FillTable(table, "SELECT Id, Value FROM dbo.PluginParam WHERE Id = @Id", "@Id", id);
        }

        protected override string InsertSql { get { return "INSERT INTO dbo.PluginParam (Id, Value) VALUES (@Id, @Value)"; } }
        protected override string UpdateSql { get { return "UPDATE dbo.PluginParam SET Value = @Value WHERE Id = @Original_Id"; } }
    }
}
