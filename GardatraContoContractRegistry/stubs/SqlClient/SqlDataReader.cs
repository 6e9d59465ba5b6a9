// Stand-in for System.Data.SqlClient.SqlDataReader (SQL Server client): a DbDataReader (so also IDataReader, for
// DataTable.Load) over MySqlConnector's MySqlDataReader.
using System.Collections;
using System.Data.Common;
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlDataReader : DbDataReader
    {
        private readonly MySqlDataReader mInner;

        internal SqlDataReader(MySqlDataReader inner)
        {
            mInner = inner;
        }

        public override bool Read()
        {
            try
            {
                return mInner.Read();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public override bool NextResult()
        {
            try
            {
                return mInner.NextResult();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public override void Close()
        {
            mInner.Close();
        }

        public override DataTable GetSchemaTable()
        {
            return mInner.GetSchemaTable();
        }

        public override object this[int ordinal] { get { return mInner[ordinal]; } }
        public override object this[string name] { get { return mInner[name]; } }
        public override int Depth { get { return mInner.Depth; } }
        public override int FieldCount { get { return mInner.FieldCount; } }
        public override bool HasRows { get { return mInner.HasRows; } }
        public override bool IsClosed { get { return mInner.IsClosed; } }
        public override int RecordsAffected { get { return mInner.RecordsAffected; } }
        public override bool GetBoolean(int ordinal) { return mInner.GetBoolean(ordinal); }
        public override byte GetByte(int ordinal) { return mInner.GetByte(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return mInner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override char GetChar(int ordinal) { return mInner.GetChar(ordinal); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return mInner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override string GetDataTypeName(int ordinal) { return mInner.GetDataTypeName(ordinal); }
        public override DateTime GetDateTime(int ordinal) { return mInner.GetDateTime(ordinal); }
        public override decimal GetDecimal(int ordinal) { return mInner.GetDecimal(ordinal); }
        public override double GetDouble(int ordinal) { return mInner.GetDouble(ordinal); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
        public override Type GetFieldType(int ordinal) { return mInner.GetFieldType(ordinal); }
        public override float GetFloat(int ordinal) { return mInner.GetFloat(ordinal); }
        public override Guid GetGuid(int ordinal) { return mInner.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return mInner.GetInt16(ordinal); }
        public override int GetInt32(int ordinal) { return mInner.GetInt32(ordinal); }
        public override long GetInt64(int ordinal) { return mInner.GetInt64(ordinal); }
        public override string GetName(int ordinal) { return mInner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return mInner.GetOrdinal(name); }
        public override string GetString(int ordinal) { return mInner.GetString(ordinal); }
        public override object GetValue(int ordinal) { return mInner.GetValue(ordinal); }
        public override int GetValues(object[] values) { return mInner.GetValues(values); }
        public override bool IsDBNull(int ordinal) { return mInner.IsDBNull(ordinal); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                mInner.Dispose();
            base.Dispose(disposing);
        }
    }
}
