using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The settings form's data: the stored plug-in parameter row, the contract settings row, the user rights with
    /// their channels, and the lookup lists the form's combos read.
    /// </summary>
    public class SettingsDataSet : DataSet
    {
        public SettingsDataSet()
        {
            DataSetName = "SettingsDataSet";
            Tables.Add(new PluginParamDataTable());
            Tables.Add(new ChannelDataTable());
            Tables.Add(new ContoUserDataTable());
            Tables.Add(new ContractUserRightDataTable());
            Tables.Add(new ContractUserChannelDataTable());
            Tables.Add(new ClientNoDataTable());
            Tables.Add(new ContractRowCountDataTable());
            Tables.Add(new ContractSettingDataTable());
            // A new right's Id, refreshed on insert, flows into its channels; deleting a right deletes its channels.
            Relations.Add(new DataRelation("fContractUserChannelContractUserRight",
                ContractUserRight.Columns["Id"], ContractUserChannel.Columns["ContractUserRightId"]));
        }

        public PluginParamDataTable PluginParam { get { return (PluginParamDataTable)Tables["PluginParam"]; } }
        public ChannelDataTable Channel { get { return (ChannelDataTable)Tables["Channel"]; } }
        public ContoUserDataTable ContoUser { get { return (ContoUserDataTable)Tables["ContoUser"]; } }
        public ContractUserRightDataTable ContractUserRight { get { return (ContractUserRightDataTable)Tables["ContractUserRight"]; } }
        public ContractUserChannelDataTable ContractUserChannel { get { return (ContractUserChannelDataTable)Tables["ContractUserChannel"]; } }
        public ClientNoDataTable ClientNo { get { return (ClientNoDataTable)Tables["ClientNo"]; } }
        public ContractRowCountDataTable ContractRowCount { get { return (ContractRowCountDataTable)Tables["ContractRowCount"]; } }
        public ContractSettingDataTable ContractSetting { get { return (ContractSettingDataTable)Tables["ContractSetting"]; } }

        public class PluginParamDataTable : TypedDataTable<PluginParamRow>
        {
            public PluginParamDataTable() : base("PluginParam")
            {
                Column("Id", typeof(Guid));
                Column("Value", typeof(string));
                Key("Id");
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

        public class ChannelDataTable : TypedDataTable<DataRow>
        {
            public ChannelDataTable() : base("Channel")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class ContoUserDataTable : TypedDataTable<DataRow>
        {
            public ContoUserDataTable() : base("ContoUser")
            {
                Column("Id", typeof(int));
                Column("FullName", typeof(string));
                Key("Id");
            }
        }

        public class ContractUserRightDataTable : TypedDataTable<DataRow>
        {
            public ContractUserRightDataTable() : base("ContractUserRight")
            {
                Column("Id", typeof(int), true);
                Column("UserId", typeof(int));
                Column("RightTypeId", typeof(int));
            }
        }

        public class ContractUserChannelDataTable : TypedDataTable<DataRow>
        {
            public ContractUserChannelDataTable() : base("ContractUserChannel")
            {
                Column("Id", typeof(int), true);
                Column("ContractUserRightId", typeof(int));
                Column("ChannelId", typeof(int));
                Column("Value", typeof(string));
            }
        }

        public class ClientNoDataTable : TypedDataTable<DataRow>
        {
            public ClientNoDataTable() : base("ClientNo")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class ContractRowCountDataTable : TypedDataTable<DataRow>
        {
            public ContractRowCountDataTable() : base("ContractRowCount")
            {
                Column("RowNumber", typeof(int));
            }

            public DataColumn RowNumberColumn { get { return Columns["RowNumber"]; } }
        }

        public class ContractSettingDataTable : TypedDataTable<ContractSettingRow>
        {
            public ContractSettingDataTable() : base("ContractSetting")
            {
                Column("Id", typeof(int), true);
                Column("VoucherFormat", typeof(int));
                Column("VoucherDigits", typeof(int));
                Column("VoucherSepFirst", typeof(string));
                Column("VoucherSepLast", typeof(string));
                Column("YearNum", typeof(int));
                Column("ClientNoId", typeof(int));
                Column("HeaderLogo", typeof(byte[]));
                Column("IsDraftDeletable", typeof(bool));
                Column("IsLog", typeof(bool));
                Column("HeightLogo", typeof(int));
                Column("WidthLogo", typeof(int));
                Column("DeadlineDay", typeof(int));
            }

            public ContractSettingRow NewContractSettingRow()
            {
                return (ContractSettingRow)NewRow();
            }

            public void AddContractSettingRow(ContractSettingRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractSettingRow : TypedDataRow
        {
            internal ContractSettingRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int VoucherFormat { get { return Get<int>("VoucherFormat"); } set { Set("VoucherFormat", value); } }
            public int VoucherDigits { get { return Get<int>("VoucherDigits"); } set { Set("VoucherDigits", value); } }
            public string VoucherSepFirst { get { return Get<string>("VoucherSepFirst"); } set { Set("VoucherSepFirst", value); } }
            public string VoucherSepLast { get { return Get<string>("VoucherSepLast"); } set { Set("VoucherSepLast", value); } }
            public int YearNum { get { return Get<int>("YearNum"); } set { Set("YearNum", value); } }
            public int ClientNoId { get { return Get<int>("ClientNoId"); } set { Set("ClientNoId", value); } }
            public byte[] HeaderLogo { get { return Get<byte[]>("HeaderLogo"); } set { Set("HeaderLogo", value); } }
            public bool IsDraftDeletable { get { return Get<bool>("IsDraftDeletable"); } set { Set("IsDraftDeletable", value); } }
            public bool IsLog { get { return Get<bool>("IsLog"); } set { Set("IsLog", value); } }
            public int HeightLogo { get { return Get<int>("HeightLogo"); } set { Set("HeightLogo", value); } }
            public int WidthLogo { get { return Get<int>("WidthLogo"); } set { Set("WidthLogo", value); } }
            public int DeadlineDay { get { return Get<int>("DeadlineDay"); } set { Set("DeadlineDay", value); } }

            public bool IsVoucherSepFirstNull() { return IsNull("VoucherSepFirst"); }
            public bool IsVoucherSepLastNull() { return IsNull("VoucherSepLast"); }
            public bool IsHeaderLogoNull() { return IsNull("HeaderLogo"); }
            public void SetHeaderLogoNull() { Set("HeaderLogo", null); }
            public void SetHeightLogoNull() { Set("HeightLogo", null); }
            public void SetWidthLogoNull() { Set("WidthLogo", null); }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters
{
    public class PluginParamTableAdapter : TableAdapterBase
    {
        public int Fill(SettingsDataSet.PluginParamDataTable table, Guid id)
        {
            return FillTable(table, "SELECT Id, Value FROM dbo.PluginParam WHERE Id = @Id", "@Id", id);
        }

        protected override string InsertSql { get { return "INSERT INTO dbo.PluginParam (Id, Value) VALUES (@Id, @Value)"; } }
        protected override string UpdateSql { get { return "UPDATE dbo.PluginParam SET Value = @Value WHERE Id = @Original_Id"; } }
        protected override string DeleteSql { get { return "DELETE FROM dbo.PluginParam WHERE Id = @Original_Id"; } }
    }

    public class ChannelTableAdapter : TableAdapterBase
    {
        public int Fill(SettingsDataSet.ChannelDataTable table)
        {
            return FillTable(table, "SELECT Id, Name FROM dbo.Channel ORDER BY Name");
        }
    }

    public class ContoUserTableAdapter : TableAdapterBase
    {
        public int Fill(SettingsDataSet.ContoUserDataTable table)
        {
            return FillTable(table, "SELECT Id, FullName FROM dbo.ContoUser ORDER BY FullName");
        }
    }

    public class ContractUserRightTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, UserId, RightTypeId";

        public int Fill(SettingsDataSet.ContractUserRightDataTable table)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.ContractUserRight ORDER BY Id");
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.ContractUserRight (UserId, RightTypeId) VALUES (@UserId, @RightTypeId); "
                    + "SELECT " + Columns + " FROM dbo.ContractUserRight WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE dbo.ContractUserRight SET UserId = @UserId, RightTypeId = @RightTypeId WHERE Id = @Original_Id; "
                    + "SELECT " + Columns + " FROM dbo.ContractUserRight WHERE Id = @Id";
            }
        }

        protected override string DeleteSql { get { return "DELETE FROM dbo.ContractUserRight WHERE Id = @Original_Id"; } }
    }

    public class ContractUserChannelTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, ContractUserRightId, ChannelId, Value";

        public int Fill(SettingsDataSet.ContractUserChannelDataTable table)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.ContractUserChannel ORDER BY Id");
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.ContractUserChannel (ContractUserRightId, ChannelId, Value) VALUES (@ContractUserRightId, @ChannelId, @Value); "
                    + "SELECT " + Columns + " FROM dbo.ContractUserChannel WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE dbo.ContractUserChannel SET ContractUserRightId = @ContractUserRightId, ChannelId = @ChannelId, Value = @Value "
                    + "WHERE Id = @Original_Id; SELECT " + Columns + " FROM dbo.ContractUserChannel WHERE Id = @Id";
            }
        }

        protected override string DeleteSql { get { return "DELETE FROM dbo.ContractUserChannel WHERE Id = @Original_Id"; } }
    }

    public class ClientNoTableAdapter : TableAdapterBase
    {
        public int Fill(SettingsDataSet.ClientNoDataTable table)
        {
            return FillTable(table, "SELECT Id, Name FROM dbo.ClientNo ORDER BY Id");
        }
    }

    public class ContractRowCountTableAdapter : TableAdapterBase
    {
        public int Fill(SettingsDataSet.ContractRowCountDataTable table)
        {
            return FillTable(table, "SELECT COUNT(*) AS RowNumber FROM dbo.Contract");
        }
    }

    public class ContractSettingTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, VoucherFormat, VoucherDigits, VoucherSepFirst, VoucherSepLast, YearNum, ClientNoId, HeaderLogo, "
            + "IsDraftDeletable, IsLog, HeightLogo, WidthLogo, DeadlineDay";

        public int Fill(SettingsDataSet.ContractSettingDataTable table)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.ContractSetting ORDER BY Id");
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.ContractSetting (VoucherFormat, VoucherDigits, VoucherSepFirst, VoucherSepLast, YearNum, ClientNoId, "
                    + "HeaderLogo, IsDraftDeletable, IsLog, HeightLogo, WidthLogo, DeadlineDay) VALUES (@VoucherFormat, @VoucherDigits, "
                    + "@VoucherSepFirst, @VoucherSepLast, @YearNum, @ClientNoId, @HeaderLogo, @IsDraftDeletable, @IsLog, @HeightLogo, "
                    + "@WidthLogo, @DeadlineDay); SELECT " + Columns + " FROM dbo.ContractSetting WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE dbo.ContractSetting SET VoucherFormat = @VoucherFormat, VoucherDigits = @VoucherDigits, "
                    + "VoucherSepFirst = @VoucherSepFirst, VoucherSepLast = @VoucherSepLast, YearNum = @YearNum, ClientNoId = @ClientNoId, "
                    + "HeaderLogo = @HeaderLogo, IsDraftDeletable = @IsDraftDeletable, IsLog = @IsLog, HeightLogo = @HeightLogo, "
                    + "WidthLogo = @WidthLogo, DeadlineDay = @DeadlineDay WHERE Id = @Original_Id; "
                    + "SELECT " + Columns + " FROM dbo.ContractSetting WHERE Id = @Id";
            }
        }
    }
}
