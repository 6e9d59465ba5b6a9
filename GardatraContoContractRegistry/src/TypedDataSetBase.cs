using System;
using System.Data;
using System.Reflection;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The base of the module's typed tables: rows of type TRow, Count, the indexer, FindById and the
    /// column helper the tables declare their columns with.
    /// </summary>
    public abstract class TypedDataTable<TRow> : DataTable where TRow : DataRow
    {
        protected TypedDataTable(string name) : base(name)
        {
        }

        public int Count { get { return Rows.Count; } }

        public TRow this[int index] { get { return (TRow)Rows[index]; } }

        public TRow FindById(int id)
        {
            return (TRow)Rows.Find(id);
        }

        protected override Type GetRowType()
        {
            return typeof(TRow);
        }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return (TRow)Activator.CreateInstance(typeof(TRow), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, new object[] { builder }, null);
        }

        protected override DataTable CreateInstance()
        {
            return (DataTable)Activator.CreateInstance(GetType(), true);
        }

        /// <summary>Adds a column; "Id" with autoIncrement becomes the key counting down from -1 for new rows.</summary>
        protected DataColumn Column(string name, Type type, bool autoIncrement = false)
        {
            DataColumn column = Columns.Add(name, type);
            if (autoIncrement)
            {
                column.AutoIncrement = true;
                column.AutoIncrementSeed = -1;
                column.AutoIncrementStep = -1;
                PrimaryKey = new DataColumn[] { column };
            }
            return column;
        }

        protected DataColumn Key(string name)
        {
            DataColumn column = Columns[name];
            PrimaryKey = new DataColumn[] { column };
            return column;
        }
    }

    /// <summary>The base of the module's typed rows: typed getters that throw on DBNull, as generated rows do.</summary>
    public abstract class TypedDataRow : DataRow
    {
        protected TypedDataRow(DataRowBuilder builder) : base(builder)
        {
        }

        protected T Get<T>(string column)
        {
            object value = this[column];
            if (value == DBNull.Value)
                throw new StrongTypingException("The value for column '" + column + "' in table '" + Table.TableName + "' is DBNull.");
            return (T)value;
        }

        protected void Set(string column, object value)
        {
            this[column] = value ?? DBNull.Value;
        }
    }
}
