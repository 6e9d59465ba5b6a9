// Stand-in for System.Data.SqlClient.SqlCommand (SQL Server client): wraps MySqlConnector's MySqlCommand and
// rewrites its T-SQL for MariaDB (TSql) just before it runs. Database errors come out as SqlException.
using System.ComponentModel;
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlCommand : Component
    {
        private readonly MySqlCommand mInner = new MySqlCommand();
        private SqlConnection mConnection;
        private readonly SqlParameterCollection mParameters;

        public SqlCommand()
        {
            mParameters = new SqlParameterCollection(mInner.Parameters);
        }

        public SqlCommand(string commandText)
            : this()
        {
            CommandText = commandText;
        }

        public SqlCommand(string commandText, SqlConnection connection)
            : this(commandText)
        {
            Connection = connection;
        }

        /// <summary>The T-SQL as given; it is rewritten for MariaDB when the command runs.</summary>
        public string CommandText { get; set; }

        public SqlConnection Connection
        {
            get { return mConnection; }
            set
            {
                mConnection = value;
                mInner.Connection = value == null ? null : value.Inner;
            }
        }

        public SqlTransaction Transaction { get; set; }

        public SqlParameterCollection Parameters
        {
            get { return mParameters; }
        }

        public int ExecuteNonQuery()
        {
            Prepare();
            try
            {
                return mInner.ExecuteNonQuery();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public object ExecuteScalar()
        {
            Prepare();
            try
            {
                return mInner.ExecuteScalar();
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        public SqlDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public SqlDataReader ExecuteReader(CommandBehavior behavior)
        {
            Prepare();
            try
            {
                return new SqlDataReader(mInner.ExecuteReader(behavior));
            }
            catch (MySqlException ex)
            {
                throw new SqlException(ex);
            }
        }

        /// <summary>Hands the rewritten text and the transaction on to the MySqlCommand.</summary>
        public void Prepare()
        {
            mInner.CommandText = mInner.CommandType == CommandType.Text ? TSql.ToMariaDb(CommandText) : CommandText;
            mInner.Transaction = Transaction == null ? null : Transaction.Inner;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                mInner.Dispose();
            base.Dispose(disposing);
        }
    }
}
