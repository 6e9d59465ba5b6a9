using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The settings kept as XML (with its schema) in the module's PluginParam row: one ContractSettingMore row.
    /// </summary>
    public class SettingsParamDataSet : DataSet
    {
        public SettingsParamDataSet()
        {
            DataSetName = "SettingsParamDataSet";
            Tables.Add(new ContractSettingMoreDataTable());
        }

        public ContractSettingMoreDataTable ContractSettingMore { get { return (ContractSettingMoreDataTable)Tables["ContractSettingMore"]; } }

        public class ContractSettingMoreDataTable : TypedDataTable<ContractSettingMoreRow>
        {
            public ContractSettingMoreDataTable() : base("ContractSettingMore")
            {
                Column("IsMustDefaultAttachement", typeof(bool));
                Column("SignatureImage", typeof(byte[]));
                Column("ArchiveDb", typeof(string));
            }

            public ContractSettingMoreRow NewContractSettingMoreRow()
            {
                return (ContractSettingMoreRow)NewRow();
            }

            public void AddContractSettingMoreRow(ContractSettingMoreRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractSettingMoreRow : TypedDataRow
        {
            internal ContractSettingMoreRow(DataRowBuilder builder) : base(builder)
            {
            }

            public bool IsMustDefaultAttachement { get { return Get<bool>("IsMustDefaultAttachement"); } set { Set("IsMustDefaultAttachement", value); } }
            public byte[] SignatureImage { get { return Get<byte[]>("SignatureImage"); } set { Set("SignatureImage", value); } }
            public string ArchiveDb { get { return Get<string>("ArchiveDb"); } set { Set("ArchiveDb", value); } }

            public bool IsIsMustDefaultAttachementNull() { return IsNull("IsMustDefaultAttachement"); }
            public bool IsSignatureImageNull() { return IsNull("SignatureImage"); }
            public void SetSignatureImageNull() { Set("SignatureImage", null); }
            public bool IsArchiveDbNull() { return IsNull("ArchiveDb"); }
        }
    }
}
