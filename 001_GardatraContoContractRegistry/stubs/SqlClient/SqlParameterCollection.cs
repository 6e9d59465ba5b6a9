// Stand-in for System.Data.SqlClient.SqlParameterCollection (SQL Server client): keeps the SqlParameters and their
// MySqlParameters in step with the wrapped MySqlCommand's collection.
using System.Collections;
using System.Collections.Generic;
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlParameterCollection : IEnumerable<SqlParameter>
    {
        private readonly MySqlParameterCollection mInner;
        private readonly List<SqlParameter> mList = new List<SqlParameter>();

        internal SqlParameterCollection(MySqlParameterCollection inner)
        {
            mInner = inner;
        }

        public int Count
        {
            get { return mList.Count; }
        }

        public SqlParameter this[int index]
        {
            get { return mList[index]; }
        }

        public SqlParameter this[string parameterName]
        {
            get { return mList[IndexOf(parameterName)]; }
        }

        public SqlParameter Add(SqlParameter value)
        {
            mInner.Add(value.Inner);
            mList.Add(value);
            return value;
        }

        public SqlParameter Add(string parameterName, SqlDbType sqlDbType)
        {
            return Add(new SqlParameter(parameterName, sqlDbType));
        }

        public SqlParameter Add(string parameterName, SqlDbType sqlDbType, int size)
        {
            return Add(new SqlParameter(parameterName, sqlDbType, size));
        }

        public SqlParameter Add(string parameterName, SqlDbType sqlDbType, int size, string sourceColumn)
        {
            return Add(new SqlParameter(parameterName, sqlDbType, size, sourceColumn));
        }

        public SqlParameter AddWithValue(string parameterName, object value)
        {
            return Add(new SqlParameter(parameterName, value));
        }

        public void Clear()
        {
            mInner.Clear();
            mList.Clear();
        }

        public bool Contains(string parameterName)
        {
            return IndexOf(parameterName) >= 0;
        }

        public int IndexOf(string parameterName)
        {
            string name = Bare(parameterName);
            return mList.FindIndex(p => string.Equals(Bare(p.ParameterName), name, StringComparison.OrdinalIgnoreCase));
        }

        public void RemoveAt(int index)
        {
            mInner.Remove(mList[index].Inner);
            mList.RemoveAt(index);
        }

        public void RemoveAt(string parameterName)
        {
            RemoveAt(IndexOf(parameterName));
        }

        private static string Bare(string name)
        {
            return name == null ? string.Empty : name.TrimStart('@', '?');
        }

        public IEnumerator<SqlParameter> GetEnumerator()
        {
            return mList.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return mList.GetEnumerator();
        }
    }
}
