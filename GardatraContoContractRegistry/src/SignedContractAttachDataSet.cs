using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The signed contract files being attached (FileStore) and their attachment links.</summary>
    public class SignedContractAttachDataSet : DataSet
    {
        public SignedContractAttachDataSet()
        {
            DataSetName = "SignedContractAttachDataSet";
            Tables.Add(new FileStoreDataTable());
            Tables.Add(new AttachmentDataTable());
        }

        public FileStoreDataTable FileStore { get { return (FileStoreDataTable)Tables["FileStore"]; } }
        public AttachmentDataTable Attachment { get { return (AttachmentDataTable)Tables["Attachment"]; } }

        public class FileStoreDataTable : TypedDataTable<FileStoreRow>
        {
            public FileStoreDataTable() : base("FileStore")
            {
                Column("Id", typeof(int), true);
                Column("GUID", typeof(Guid));
                Column("SrcAvatarId", typeof(int));
                Column("CreateDate", typeof(DateTime));
                Column("AccessLevelId", typeof(int));
                Column("IsGenerated", typeof(bool));
                Column("IsArchiveable", typeof(bool));
                Column("IsArchived", typeof(bool));
                Column("IsSigned", typeof(bool));
                Column("Name", typeof(string));
                Column("FileExtension", typeof(string));
                Column("FileContent", typeof(byte[]));
                Column("OriginalName", typeof(string));
                Column("OriginalDate", typeof(DateTime));
            }

            public FileStoreRow NewFileStoreRow()
            {
                return (FileStoreRow)NewRow();
            }

            public void AddFileStoreRow(FileStoreRow row)
            {
                Rows.Add(row);
            }
        }

        public class FileStoreRow : TypedDataRow
        {
            internal FileStoreRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int Id { get { return Get<int>("Id"); } }
            public Guid GUID { get { return Get<Guid>("GUID"); } set { Set("GUID", value); } }
            public int SrcAvatarId { get { return Get<int>("SrcAvatarId"); } set { Set("SrcAvatarId", value); } }
            public DateTime CreateDate { get { return Get<DateTime>("CreateDate"); } set { Set("CreateDate", value); } }
            public int AccessLevelId { get { return Get<int>("AccessLevelId"); } set { Set("AccessLevelId", value); } }
            public bool IsGenerated { get { return Get<bool>("IsGenerated"); } set { Set("IsGenerated", value); } }
            public bool IsArchiveable { get { return Get<bool>("IsArchiveable"); } set { Set("IsArchiveable", value); } }
            public bool IsArchived { get { return Get<bool>("IsArchived"); } set { Set("IsArchived", value); } }
            public bool IsSigned { get { return Get<bool>("IsSigned"); } set { Set("IsSigned", value); } }
            public string Name { get { return Get<string>("Name"); } set { Set("Name", value); } }
            public string FileExtension { get { return Get<string>("FileExtension"); } set { Set("FileExtension", value); } }
            public byte[] FileContent { get { return Get<byte[]>("FileContent"); } set { Set("FileContent", value); } }
            public string OriginalName { get { return Get<string>("OriginalName"); } set { Set("OriginalName", value); } }
            public DateTime OriginalDate { get { return Get<DateTime>("OriginalDate"); } set { Set("OriginalDate", value); } }
        }

        public class AttachmentDataTable : TypedDataTable<AttachmentRow>
        {
            public AttachmentDataTable() : base("Attachment")
            {
                Column("Id", typeof(int), true);
                Column("FromAvatarId", typeof(int));
                Column("ToFileStoreId", typeof(int));
                Column("IsGenerated", typeof(bool));
                Column("IsDefault", typeof(bool));
            }

            public AttachmentRow NewAttachmentRow()
            {
                return (AttachmentRow)NewRow();
            }

            public void AddAttachmentRow(AttachmentRow row)
            {
                Rows.Add(row);
            }
        }

        public class AttachmentRow : TypedDataRow
        {
            internal AttachmentRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int FromAvatarId { get { return Get<int>("FromAvatarId"); } set { Set("FromAvatarId", value); } }
            public int ToFileStoreId { get { return Get<int>("ToFileStoreId"); } set { Set("ToFileStoreId", value); } }
            public bool IsGenerated { get { return Get<bool>("IsGenerated"); } set { Set("IsGenerated", value); } }
            public bool IsDefault { get { return Get<bool>("IsDefault"); } set { Set("IsDefault", value); } }
        }
    }
}

namespace Gardatra.Conto.ContractRegistry.SignedContractAttachDataSetTableAdapters
{
    public class FileStoreTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, GUID, SrcAvatarId, CreateDate, AccessLevelId, IsGenerated, IsArchiveable, IsArchived, IsSigned, "
            + "Name, FileExtension, OriginalName, OriginalDate";

        /// <summary>The files stored for an avatar, without their contents.</summary>
        public int Fill(SignedContractAttachDataSet.FileStoreDataTable table, int srcAvatarId)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.FileStore WHERE SrcAvatarId = @SrcAvatarId ORDER BY Id",
                "@SrcAvatarId", srcAvatarId);
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.FileStore (GUID, SrcAvatarId, CreateDate, AccessLevelId, IsGenerated, IsArchiveable, IsArchived, "
                    + "IsSigned, Name, FileExtension, FileContent, OriginalName, OriginalDate) VALUES (@GUID, @SrcAvatarId, @CreateDate, "
                    + "@AccessLevelId, @IsGenerated, @IsArchiveable, @IsArchived, @IsSigned, @Name, @FileExtension, @FileContent, "
                    + "@OriginalName, @OriginalDate); SELECT " + Columns + " FROM dbo.FileStore WHERE Id = SCOPE_IDENTITY()";
            }
        }
    }

    public class AttachmentTableAdapter : TableAdapterBase
    {
        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.Attachment (FromAvatarId, ToFileStoreId, IsGenerated, IsDefault) "
                    + "VALUES (@FromAvatarId, @ToFileStoreId, @IsGenerated, @IsDefault); "
                    + "SELECT Id FROM dbo.Attachment WHERE Id = SCOPE_IDENTITY()";
            }
        }
    }
}
