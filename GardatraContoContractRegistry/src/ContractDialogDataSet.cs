using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Typed DataSet of ContractDialog: one contract with its file, partner address, key words, users, approvals,
    /// to-dos, chat, events, messages, contacts and related contracts, and the key word and user lookups.
    /// The child tables that are saved with the contract hang on it through relations that carry the Id the
    /// database gives a new contract on to the still unsaved child rows.
    /// </summary>
    public class ContractDialogDataSet : DataSet
    {
        public ContractDialogDataSet()
        {
            DataSetName = "ContractDialogDataSet";
            Tables.Add(new ContractDataTable());
            Tables.Add(new ContractFileDataTable());
            Tables.Add(new PartnerAddressDataTable());
            Tables.Add(new KeyWordDataTable());
            Tables.Add(new ContractKeyWordDataTable());
            Tables.Add(new ContoUserDataTable());
            Tables.Add(new ContractUsersDataTable());
            Tables.Add(new ContractLicensingDataTable());
            Tables.Add(new ContractTodoDataTable());
            Tables.Add(new ContractBlogDataTable());
            Tables.Add(new ContractEventDataTable());
            Tables.Add(new ContractSmsDataTable());
            Tables.Add(new EmailDataTable());
            Tables.Add(new ShowPackagesDataTable());
            Tables.Add(new ContractContactDataTable());
            Tables.Add(new ContractToContractDataTable());
            AddChild("FK_Contract_ContractKeyWord", ContractKeyWord);
            AddChild("FK_Contract_ContractUsers", ContractUsers);
            AddChild("FK_Contract_ContractLicensing", ContractLicensing);
            AddChild("FK_Contract_ContractContact", ContractContact);
        }

        private void AddChild(string name, DataTable child)
        {
            DataRelation relation = Relations.Add(name, Contract.IdColumn, child.Columns["ContractId"]);
            relation.ChildKeyConstraint.UpdateRule = Rule.Cascade;
            relation.ChildKeyConstraint.DeleteRule = Rule.Cascade;
            relation.ChildKeyConstraint.AcceptRejectRule = AcceptRejectRule.None;
        }

        public ContractDataTable Contract { get { return (ContractDataTable)Tables["Contract"]; } }
        public ContractFileDataTable ContractFile { get { return (ContractFileDataTable)Tables["ContractFile"]; } }
        public PartnerAddressDataTable PartnerAddress { get { return (PartnerAddressDataTable)Tables["PartnerAddress"]; } }
        public KeyWordDataTable KeyWord { get { return (KeyWordDataTable)Tables["KeyWord"]; } }
        public ContractKeyWordDataTable ContractKeyWord { get { return (ContractKeyWordDataTable)Tables["ContractKeyWord"]; } }
        public ContoUserDataTable ContoUser { get { return (ContoUserDataTable)Tables["ContoUser"]; } }
        public ContractUsersDataTable ContractUsers { get { return (ContractUsersDataTable)Tables["ContractUsers"]; } }
        public ContractLicensingDataTable ContractLicensing { get { return (ContractLicensingDataTable)Tables["ContractLicensing"]; } }
        public ContractTodoDataTable ContractTodo { get { return (ContractTodoDataTable)Tables["ContractTodo"]; } }
        public ContractBlogDataTable ContractBlog { get { return (ContractBlogDataTable)Tables["ContractBlog"]; } }
        public ContractEventDataTable ContractEvent { get { return (ContractEventDataTable)Tables["ContractEvent"]; } }
        public ContractSmsDataTable ContractSms { get { return (ContractSmsDataTable)Tables["ContractSms"]; } }
        public EmailDataTable Email { get { return (EmailDataTable)Tables["Email"]; } }
        public ShowPackagesDataTable ShowPackages { get { return (ShowPackagesDataTable)Tables["ShowPackages"]; } }
        public ContractContactDataTable ContractContact { get { return (ContractContactDataTable)Tables["ContractContact"]; } }
        public ContractToContractDataTable ContractToContract { get { return (ContractToContractDataTable)Tables["ContractToContract"]; } }

        public class ContractDataTable : TypedDataTable<ContractRow>
        {
            public ContractDataTable() : base("Contract")
            {
                Column("Id", typeof(int), true);
                Column("AvatarId", typeof(int));
                Column("ContractFileId", typeof(int));
                Column("OrdinalNumber", typeof(int));
                Column("VoucherNum", typeof(string));
                Column("VoucherDate", typeof(DateTime));
                Column("Name", typeof(string));
                Column("Subject", typeof(string));
                Column("PartnerId", typeof(int));
                Column("DeadLine", typeof(DateTime));
                Column("ProcessStatus", typeof(int));
                Column("ResponsibleUser", typeof(int));
                Column("Note", typeof(string));
                Column("ProjectId", typeof(int));
                Column("timestamp", typeof(byte[]));
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
            public DataColumn AvatarIdColumn { get { return Columns["AvatarId"]; } }
            public DataColumn ProcessStatusColumn { get { return Columns["ProcessStatus"]; } }

            public ContractRow NewContractRow()
            {
                return (ContractRow)NewRow();
            }

            public void AddContractRow(ContractRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractRow : TypedDataRow
        {
            internal ContractRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } }
            public int ContractFileId { get { return Get<int>("ContractFileId"); } set { Set("ContractFileId", value); } }
            public int OrdinalNumber { get { return Get<int>("OrdinalNumber"); } set { Set("OrdinalNumber", value); } }
            public string VoucherNum { get { return Get<string>("VoucherNum"); } set { Set("VoucherNum", value); } }
            public DateTime VoucherDate { get { return Get<DateTime>("VoucherDate"); } set { Set("VoucherDate", value); } }
            public string Name { get { return Get<string>("Name"); } set { Set("Name", value); } }
            public string Subject { get { return Get<string>("Subject"); } set { Set("Subject", value); } }
            public int PartnerId { get { return Get<int>("PartnerId"); } }
            public int ProcessStatus { get { return Get<int>("ProcessStatus"); } set { Set("ProcessStatus", value); } }
            public int ResponsibleUser { get { return Get<int>("ResponsibleUser"); } set { Set("ResponsibleUser", value); } }
        }

        public class ContractFileDataTable : TypedDataTable<ContractFileRow>
        {
            public ContractFileDataTable() : base("ContractFile")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Column("VoucherSign", typeof(string));
                Column("IsGeneratedVoucher", typeof(bool));
                Column("CurrentCounter", typeof(int));
                Column("ExtraDataCategoryId", typeof(int));
                Key("Id");
            }
        }

        public class ContractFileRow : TypedDataRow
        {
            internal ContractFileRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string VoucherSign { get { return Get<string>("VoucherSign"); } }
            public int ExtraDataCategoryId { get { return Get<int>("ExtraDataCategoryId"); } }
            public bool IsExtraDataCategoryIdNull() { return IsNull("ExtraDataCategoryId"); }
        }

        public class PartnerAddressDataTable : TypedDataTable<PartnerAddressRow>
        {
            public PartnerAddressDataTable() : base("PartnerAddress")
            {
                Column("Id", typeof(int));
                Column("Zip", typeof(string));
                Column("City", typeof(string));
                Column("Street", typeof(string));
                Column("ClientNo", typeof(string));
            }
        }

        public class PartnerAddressRow : TypedDataRow
        {
            internal PartnerAddressRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class KeyWordDataTable : TypedDataTable<KeyWordRow>
        {
            public KeyWordDataTable() : base("KeyWord")
            {
                Column("Id", typeof(int));
                Column("Name", typeof(string));
                Key("Id");
            }
        }

        public class KeyWordRow : TypedDataRow
        {
            internal KeyWordRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractKeyWordDataTable : TypedDataTable<ContractKeyWordRow>
        {
            public ContractKeyWordDataTable() : base("ContractKeyWord")
            {
                Column("ContractId", typeof(int));
                Column("KeyWordId", typeof(int));
                PrimaryKey = new DataColumn[] { Columns["ContractId"], Columns["KeyWordId"] };
            }
        }

        public class ContractKeyWordRow : TypedDataRow
        {
            internal ContractKeyWordRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContoUserDataTable : TypedDataTable<ContoUserRow>
        {
            public ContoUserDataTable() : base("ContoUser")
            {
                Column("Id", typeof(int));
                Column("FullName", typeof(string));
                Key("Id");
            }
        }

        public class ContoUserRow : TypedDataRow
        {
            internal ContoUserRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractUsersDataTable : TypedDataTable<ContractUsersRow>
        {
            public ContractUsersDataTable() : base("ContractUsers")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("UserId", typeof(int));
                Column("RightTypeId", typeof(int));
            }

            public DataColumn RightTypeIdColumn { get { return Columns["RightTypeId"]; } }

            public ContractUsersRow NewContractUsersRow()
            {
                return (ContractUsersRow)NewRow();
            }

            public void AddContractUsersRow(ContractUsersRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractUsersRow : TypedDataRow
        {
            internal ContractUsersRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public int UserId { get { return Get<int>("UserId"); } set { Set("UserId", value); } }
            public int RightTypeId { get { return Get<int>("RightTypeId"); } set { Set("RightTypeId", value); } }
        }

        public class ContractLicensingDataTable : TypedDataTable<ContractLicensingRow>
        {
            public ContractLicensingDataTable() : base("ContractLicensing")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("UserId", typeof(int));
                Column("DeadLine", typeof(DateTime));
                Column("LicencingDate", typeof(DateTime));
                Column("IsLicenced", typeof(bool));
            }

            public DataColumn IsLicencedColumn { get { return Columns["IsLicenced"]; } }
        }

        public class ContractLicensingRow : TypedDataRow
        {
            internal ContractLicensingRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractTodoDataTable : TypedDataTable<ContractTodoRow>
        {
            public ContractTodoDataTable() : base("ContractTodo")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("Name", typeof(string));
                Column("EventDate", typeof(DateTime));
                Column("DeadLine", typeof(DateTime));
                Column("ResponsibleUser", typeof(int));
                Column("TypeId", typeof(int));
                Column("Note", typeof(string));
                Column("StornoNote", typeof(string));
                Key("Id");
            }
        }

        public class ContractTodoRow : TypedDataRow
        {
            internal ContractTodoRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } }
            public int TypeId { get { return Get<int>("TypeId"); } }
        }

        public class ContractBlogDataTable : TypedDataTable<ContractBlogRow>
        {
            public ContractBlogDataTable() : base("ContractBlog")
            {
                Column("Id", typeof(int));
                Column("ContactId", typeof(int));
                Column("UserId", typeof(int));
                Column("BlogText", typeof(string));
                Column("BlogRtf", typeof(string));
                Key("Id");
            }
        }

        public class ContractBlogRow : TypedDataRow
        {
            internal ContractBlogRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractEventDataTable : TypedDataTable<ContractEventRow>
        {
            public ContractEventDataTable() : base("ContractEvent")
            {
                Column("Id", typeof(int));
                Column("ContractId", typeof(int));
                Column("EventDate", typeof(DateTime));
                Column("ProcessStatusId", typeof(int));
                Column("Description", typeof(string));
                Column("IsGenerated", typeof(bool));
                Column("EventTypeId", typeof(int));
                Key("Id");
            }
        }

        public class ContractEventRow : TypedDataRow
        {
            internal ContractEventRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class ContractSmsDataTable : TypedDataTable<ContractSmsRow>
        {
            public ContractSmsDataTable() : base("ContractSms")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("Address", typeof(string));
                Column("Text", typeof(string));
                Column("SendDate", typeof(DateTime));
                Column("Status", typeof(int));
                Key("Id");
            }
        }

        public class ContractSmsRow : TypedDataRow
        {
            internal ContractSmsRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        public class EmailDataTable : TypedDataTable<EmailRow>
        {
            public EmailDataTable() : base("Email")
            {
                Column("Id", typeof(int));
                Column("AvatarId", typeof(int));
                Column("Address", typeof(string));
                Column("Subject", typeof(string));
                Column("Body", typeof(string));
                Column("SendDate", typeof(DateTime));
                Column("Status", typeof(int));
                Key("Id");
            }
        }

        public class EmailRow : TypedDataRow
        {
            internal EmailRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        /// <summary>SMS and e-mail messages in one list; no key, as their ids may be equal.</summary>
        public class ShowPackagesDataTable : TypedDataTable<ShowPackagesRow>
        {
            public ShowPackagesDataTable() : base("ShowPackages")
            {
                Column("Id", typeof(int));
                Column("PackageTypeId", typeof(int));
                Column("PackageType", typeof(string));
                Column("Date", typeof(DateTime));
                Column("Address", typeof(string));
                Column("Text", typeof(string));
            }
        }

        public class ShowPackagesRow : TypedDataRow
        {
            internal ShowPackagesRow(DataRowBuilder builder) : base(builder)
            {
            }

            public string Text { get { return Get<string>("Text"); } set { Set("Text", value); } }
        }

        public class ContractContactDataTable : TypedDataTable<ContractContactRow>
        {
            public ContractContactDataTable() : base("ContractContact")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("ContactId", typeof(int));
                Column("PhoneValue", typeof(string));
                Column("EmailValue", typeof(string));
                Column("MobilValue", typeof(string));
            }
        }

        public class ContractContactRow : TypedDataRow
        {
            internal ContractContactRow(DataRowBuilder builder) : base(builder)
            {
            }
        }

        /// <summary>The contracts related to this one, in both directions; RelationId is the other contract.</summary>
        public class ContractToContractDataTable : TypedDataTable<ContractToContractRow>
        {
            public ContractToContractDataTable() : base("ContractToContract")
            {
                Column("RelationId", typeof(int));
                Column("RelationStatus", typeof(string));
                Column("RelationVoucher", typeof(string));
                Column("RelationName", typeof(string));
                Column("PartnerName", typeof(string));
                Column("RelationProcessStatus", typeof(int));
            }
        }

        public class ContractToContractRow : TypedDataRow
        {
            internal ContractToContractRow(DataRowBuilder builder) : base(builder)
            {
            }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters
{
    /// <summary>
    /// One contract. The database gives a new one its avatar, the next number of its file as ordinal number and,
    /// in a file with generated voucher numbers, its voucher number; the row is read back after each write.
    /// </summary>
    public class ContractTableAdapter : TableAdapterBase
    {
        private const string ContractColumns = @"Id, AvatarId, ContractFileId, OrdinalNumber, VoucherNum, VoucherDate, Name, Subject,
            PartnerId, DeadLine, ProcessStatus, ResponsibleUser, Note, ProjectId, [timestamp]";

        public int Fill(ContractDialogDataSet.ContractDataTable dataTable, int Id)
        {
            return FillTable(dataTable, "SELECT " + ContractColumns + " FROM [dbo].[Contract] WHERE Id = @Id", "@Id", Id);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[Contract] (AvatarId, ContractFileId, OrdinalNumber, VoucherNum, VoucherDate, Name, Subject,
                        PartnerId, DeadLine, ProcessStatus, ResponsibleUser, Note, ProjectId)
                    VALUES (@AvatarId, @ContractFileId, @OrdinalNumber, @VoucherNum, @VoucherDate, @Name, @Subject,
                        @PartnerId, @DeadLine, @ProcessStatus, @ResponsibleUser, @Note, @ProjectId);
                    SELECT " + ContractColumns + " FROM [dbo].[Contract] WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[Contract] SET VoucherDate = @VoucherDate, Name = @Name, Subject = @Subject, PartnerId = @PartnerId,
                        DeadLine = @DeadLine, ProcessStatus = @ProcessStatus, ResponsibleUser = @ResponsibleUser, Note = @Note,
                        ProjectId = @ProjectId
                    WHERE Id = @Original_Id;
                    SELECT " + ContractColumns + " FROM [dbo].[Contract] WHERE Id = @Id";
            }
        }
    }

    public class ContractFileTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractFileDataTable dataTable, int Id)
        {
            return FillTable(dataTable,
                "SELECT Id, Name, VoucherSign, IsGeneratedVoucher, CurrentCounter, ExtraDataCategoryId FROM [dbo].[ContractFile] WHERE Id = @Id",
                "@Id", Id);
        }
    }

    /// <summary>The partner's address, with the partner's client number kept as the extra data ClientNoId.</summary>
    public class PartnerAddressTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.PartnerAddressDataTable dataTable, int ClientNoId, int PartnerId)
        {
            return FillTable(dataTable,
                @"SELECT p.Id, p.RealZip AS Zip, p.RealCity AS City, p.RealStreet AS Street,
                    (SELECT MIN(x.Value) FROM [dbo].[PartnerClientNo] x WHERE x.PartnerId = p.Id AND x.ClientNoId = @ClientNoId) AS ClientNo
                FROM [dbo].[Partner] p WHERE p.Id = @PartnerId",
                "@ClientNoId", ClientNoId, "@PartnerId", PartnerId);
        }
    }

    public class KeyWordTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.KeyWordDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, Name FROM [dbo].[KeyWord] ORDER BY Name");
        }
    }

    public class ContractKeyWordTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractKeyWordDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable, "SELECT ContractId, KeyWordId FROM [dbo].[ContractKeyWord] WHERE ContractId = @ContractId",
                "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get { return "INSERT INTO [dbo].[ContractKeyWord] (ContractId, KeyWordId) VALUES (@ContractId, @KeyWordId)"; }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractKeyWord] SET ContractId = @ContractId, KeyWordId = @KeyWordId
                    WHERE ContractId = @Original_ContractId AND KeyWordId = @Original_KeyWordId";
            }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractKeyWord] WHERE ContractId = @Original_ContractId AND KeyWordId = @Original_KeyWordId"; }
        }
    }

    public class ContoUserTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContoUserDataTable dataTable)
        {
            return FillTable(dataTable, "SELECT Id, FullName FROM [dbo].[ContoUser] ORDER BY FullName");
        }
    }

    public class ContractUsersTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractUsersDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable, "SELECT Id, ContractId, UserId, RightTypeId FROM [dbo].[ContractUsers] WHERE ContractId = @ContractId",
                "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractUsers] (ContractId, UserId, RightTypeId) VALUES (@ContractId, @UserId, @RightTypeId);
                    SELECT Id, ContractId, UserId, RightTypeId FROM [dbo].[ContractUsers] WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractUsers] SET ContractId = @ContractId, UserId = @UserId, RightTypeId = @RightTypeId
                    WHERE Id = @Original_Id";
            }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractUsers] WHERE Id = @Original_Id"; }
        }
    }

    public class ContractLicensingTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractLicensingDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                "SELECT Id, ContractId, UserId, DeadLine, LicencingDate, IsLicenced FROM [dbo].[ContractLicensing] WHERE ContractId = @ContractId",
                "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractLicensing] (ContractId, UserId, DeadLine, LicencingDate, IsLicenced)
                    VALUES (@ContractId, @UserId, @DeadLine, @LicencingDate, @IsLicenced);
                    SELECT Id, ContractId, UserId, DeadLine, LicencingDate, IsLicenced FROM [dbo].[ContractLicensing] WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return @"UPDATE [dbo].[ContractLicensing] SET ContractId = @ContractId, UserId = @UserId, DeadLine = @DeadLine,
                        LicencingDate = @LicencingDate, IsLicenced = @IsLicenced
                    WHERE Id = @Original_Id";
            }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractLicensing] WHERE Id = @Original_Id"; }
        }
    }

    public class ContractTodoTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractTodoDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT Id, ContractId, Name, EventDate, DeadLine, ResponsibleUser, TypeId, Note, StornoNote
                FROM [dbo].[ContractTodo] WHERE ContractId = @ContractId ORDER BY EventDate",
                "@ContractId", ContractId);
        }
    }

    public class ContractBlogTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractBlogDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable, "SELECT Id, ContactId, UserId, BlogText, BlogRtf FROM [dbo].[ContractBlog] WHERE ContactId = @ContractId",
                "@ContractId", ContractId);
        }
    }

    public class ContractEventTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractEventDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT Id, ContractId, EventDate, ProcessStatusId, Description, IsGenerated, EventTypeId
                FROM [dbo].[ContractEvent] WHERE ContractId = @ContractId ORDER BY EventDate",
                "@ContractId", ContractId);
        }
    }

    public class ContractSmsTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractSmsDataTable dataTable, int AvatarId)
        {
            return FillTable(dataTable,
                "SELECT Id, AvatarId, Address, Text, SendDate, Status FROM [dbo].[Sms] WHERE AvatarId = @AvatarId ORDER BY SendDate",
                "@AvatarId", AvatarId);
        }
    }

    public class EmailTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.EmailDataTable dataTable, int AvatarId)
        {
            return FillTable(dataTable,
                "SELECT Id, AvatarId, Address, Subject, Body, SendDate, Status FROM [dbo].[Email] WHERE AvatarId = @AvatarId ORDER BY SendDate",
                "@AvatarId", AvatarId);
        }
    }

    /// <summary>The SMS (type 0) and e-mail (type 1) messages of an avatar; Status -2 lists every state.</summary>
    public class ShowPackagesTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ShowPackagesDataTable dataTable, int AvatarId, int Status)
        {
            return FillTable(dataTable,
                @"SELECT Id, 0 AS PackageTypeId, 'SMS' AS PackageType, SendDate AS [Date], Address, ISNULL(Text, '') AS Text
                FROM [dbo].[Sms] WHERE AvatarId = @AvatarId AND (@Status = -2 OR Status = @Status)
                UNION ALL
                SELECT Id, 1 AS PackageTypeId, 'E-mail' AS PackageType, SendDate AS [Date], Address, ISNULL(Body, '') AS Text
                FROM [dbo].[Email] WHERE AvatarId = @AvatarId AND (@Status = -2 OR Status = @Status)
                ORDER BY [Date] DESC",
                "@AvatarId", AvatarId, "@Status", Status);
        }
    }

    /// <summary>The partner contacts of the contract, with their phone, e-mail and mobile (read only).</summary>
    public class ContractContactTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractContactDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT cc.Id, cc.ContractId, cc.ContactId, pc.Phone AS PhoneValue, pc.Email AS EmailValue, pc.Mobil AS MobilValue
                FROM [dbo].[ContractContact] cc LEFT JOIN [dbo].[PartnerContact] pc ON pc.Id = cc.ContactId
                WHERE cc.ContractId = @ContractId",
                "@ContractId", ContractId);
        }

        protected override string InsertSql
        {
            get
            {
                return @"INSERT INTO [dbo].[ContractContact] (ContractId, ContactId) VALUES (@ContractId, @ContactId);
                    SELECT cc.Id, cc.ContractId, cc.ContactId, pc.Phone AS PhoneValue, pc.Email AS EmailValue, pc.Mobil AS MobilValue
                    FROM [dbo].[ContractContact] cc LEFT JOIN [dbo].[PartnerContact] pc ON pc.Id = cc.ContactId
                    WHERE cc.Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get { return "UPDATE [dbo].[ContractContact] SET ContractId = @ContractId, ContactId = @ContactId WHERE Id = @Original_Id"; }
        }

        protected override string DeleteSql
        {
            get { return "DELETE FROM [dbo].[ContractContact] WHERE Id = @Original_Id"; }
        }
    }

    /// <summary>The contracts this one points to (→) and those pointing to it (←).</summary>
    public class ContractToContractTableAdapter : TableAdapterBase
    {
        public int Fill(ContractDialogDataSet.ContractToContractDataTable dataTable, int ContractId)
        {
            return FillTable(dataTable,
                @"SELECT c.Id AS RelationId, '→' AS RelationStatus, c.VoucherNum AS RelationVoucher, c.Name AS RelationName,
                    p.Name AS PartnerName, c.ProcessStatus AS RelationProcessStatus
                FROM [dbo].[ContractToContract] r INNER JOIN [dbo].[Contract] c ON c.Id = r.ToContractId
                    LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE r.FromContractId = @ContractId
                UNION ALL
                SELECT c.Id AS RelationId, '←' AS RelationStatus, c.VoucherNum AS RelationVoucher, c.Name AS RelationName,
                    p.Name AS PartnerName, c.ProcessStatus AS RelationProcessStatus
                FROM [dbo].[ContractToContract] r INNER JOIN [dbo].[Contract] c ON c.Id = r.FromContractId
                    LEFT JOIN [dbo].[Partner] p ON p.Id = c.PartnerId
                WHERE r.ToContractId = @ContractId",
                "@ContractId", ContractId);
        }
    }
}
