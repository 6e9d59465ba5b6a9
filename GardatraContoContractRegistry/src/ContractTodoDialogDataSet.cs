using System;
using System.Data;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The to-do dialog's data: one ContractTodo row and the users for the responsible-user combo.</summary>
    public class ContractTodoDialogDataSet : DataSet
    {
        public ContractTodoDialogDataSet()
        {
            DataSetName = "ContractTodoDialogDataSet";
            Tables.Add(new ContractTodoDataTable());
            Tables.Add(new ContoUserDataTable());
        }

        public ContractTodoDataTable ContractTodo { get { return (ContractTodoDataTable)Tables["ContractTodo"]; } }
        public ContoUserDataTable ContoUser { get { return (ContoUserDataTable)Tables["ContoUser"]; } }

        public class ContractTodoDataTable : TypedDataTable<ContractTodoRow>
        {
            public ContractTodoDataTable() : base("ContractTodo")
            {
                Column("Id", typeof(int), true);
                Column("ContractId", typeof(int));
                Column("Name", typeof(string));
                Column("EventDate", typeof(DateTime));
                Column("DeadLine", typeof(DateTime));
                Column("Note", typeof(string));
                Column("TypeId", typeof(int));
                Column("ResponsibleUser", typeof(int));
            }

            public DataColumn IdColumn { get { return Columns["Id"]; } }
            public DataColumn NameColumn { get { return Columns["Name"]; } }

            public ContractTodoRow NewContractTodoRow()
            {
                return (ContractTodoRow)NewRow();
            }

            public void AddContractTodoRow(ContractTodoRow row)
            {
                Rows.Add(row);
            }
        }

        public class ContractTodoRow : TypedDataRow
        {
            internal ContractTodoRow(DataRowBuilder builder) : base(builder)
            {
            }

            public int ContractId { get { return Get<int>("ContractId"); } set { Set("ContractId", value); } }
            public string Name { get { return Get<string>("Name"); } set { Set("Name", value); } }
            public DateTime EventDate { get { return Get<DateTime>("EventDate"); } set { Set("EventDate", value); } }
            public int TypeId { get { return Get<int>("TypeId"); } set { Set("TypeId", value); } }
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
    }
}

namespace Gardatra.Conto.ContractRegistry.ContractTodoDialogDataSetTableAdapters
{
    public class ContractTodoTableAdapter : TableAdapterBase
    {
        private const string Columns = "Id, ContractId, Name, EventDate, DeadLine, Note, TypeId, ResponsibleUser";

        public int Fill(ContractTodoDialogDataSet.ContractTodoDataTable table, int id)
        {
            return FillTable(table, "SELECT " + Columns + " FROM dbo.ContractTodo WHERE Id = @Id", "@Id", id);
        }

        protected override string InsertSql
        {
            get
            {
                return "INSERT INTO dbo.ContractTodo (ContractId, Name, EventDate, DeadLine, Note, TypeId, ResponsibleUser) "
                    + "VALUES (@ContractId, @Name, @EventDate, @DeadLine, @Note, @TypeId, @ResponsibleUser); "
                    + "SELECT " + Columns + " FROM dbo.ContractTodo WHERE Id = SCOPE_IDENTITY()";
            }
        }

        protected override string UpdateSql
        {
            get
            {
                return "UPDATE dbo.ContractTodo SET ContractId = @ContractId, Name = @Name, EventDate = @EventDate, DeadLine = @DeadLine, "
                    + "Note = @Note, TypeId = @TypeId, ResponsibleUser = @ResponsibleUser WHERE Id = @Original_Id; "
                    + "SELECT " + Columns + " FROM dbo.ContractTodo WHERE Id = @Id";
            }
        }
    }

    public class ContoUserTableAdapter : TableAdapterBase
    {
        public int Fill(ContractTodoDialogDataSet.ContoUserDataTable table)
        {
            return FillTable(table, "SELECT Id, FullName FROM dbo.ContoUser ORDER BY FullName");
        }
    }
}
