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

        public SqlParameter Add(SqlParameter value)
        {
            mInner.Add(value.Inner);
            mList.Add(value);
            return value;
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
