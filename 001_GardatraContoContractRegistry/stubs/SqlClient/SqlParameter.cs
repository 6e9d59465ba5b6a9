// Stand-in for System.Data.SqlClient.SqlParameter (SQL Server client): wraps MySqlConnector's MySqlParameter;
// the SqlDbType is mapped onto the MySqlDbType that stores the same values.
using MySqlConnector;

namespace System.Data.SqlClient
{
    public sealed class SqlParameter
    {
        private SqlDbType mSqlDbType = SqlDbType.NVarChar;

        public SqlParameter()
        {
            Inner = new MySqlParameter();
        }

        public SqlParameter(string parameterName, object value)
        {
            Inner = new MySqlParameter(parameterName, value);
        }

        public SqlParameter(string parameterName, SqlDbType dbType)
            : this()
        {
            ParameterName = parameterName;
            SqlDbType = dbType;
        }

        public SqlParameter(string parameterName, SqlDbType dbType, int size)
            : this(parameterName, dbType)
        {
            Size = size;
        }

        public SqlParameter(string parameterName, SqlDbType dbType, int size, string sourceColumn)
            : this(parameterName, dbType, size)
        {
            SourceColumn = sourceColumn;
        }

        internal MySqlParameter Inner { get; private set; }

        public string ParameterName
        {
            get { return Inner.ParameterName; }
            set { Inner.ParameterName = value; }
        }

        public object Value
        {
            get { return Inner.Value; }
            set { Inner.Value = value; }
        }

        public SqlDbType SqlDbType
        {
            get { return mSqlDbType; }
            set
            {
                mSqlDbType = value;
                Inner.MySqlDbType = ToMySql(value);
            }
        }

        public DbType DbType
        {
            get { return Inner.DbType; }
            set { Inner.DbType = value; }
        }

        public int Size
        {
            get { return Inner.Size; }
            set { Inner.Size = value; }
        }

        public ParameterDirection Direction
        {
            get { return Inner.Direction; }
            set { Inner.Direction = value; }
        }

        public string SourceColumn
        {
            get { return Inner.SourceColumn; }
            set { Inner.SourceColumn = value; }
        }

        public override string ToString()
        {
            return ParameterName;
        }

        private static MySqlDbType ToMySql(SqlDbType type)
        {
            switch (type)
            {
                case SqlDbType.BigInt: return MySqlDbType.Int64;
                case SqlDbType.Int: return MySqlDbType.Int32;
                case SqlDbType.SmallInt: return MySqlDbType.Int16;
                case SqlDbType.TinyInt: return MySqlDbType.UByte;
                case SqlDbType.Bit: return MySqlDbType.Bool;
                case SqlDbType.Decimal:
                case SqlDbType.Money:
                case SqlDbType.SmallMoney: return MySqlDbType.Decimal;
                case SqlDbType.Float: return MySqlDbType.Double;
                case SqlDbType.Real: return MySqlDbType.Float;
                case SqlDbType.Date: return MySqlDbType.Date;
                case SqlDbType.Time: return MySqlDbType.Time;
                case SqlDbType.DateTime:
                case SqlDbType.DateTime2:
                case SqlDbType.SmallDateTime:
                case SqlDbType.DateTimeOffset: return MySqlDbType.DateTime;
                case SqlDbType.Binary:
                case SqlDbType.Timestamp: return MySqlDbType.Binary;
                case SqlDbType.VarBinary:
                case SqlDbType.Image: return MySqlDbType.LongBlob;
                case SqlDbType.UniqueIdentifier: return MySqlDbType.Guid;
                case SqlDbType.Text:
                case SqlDbType.NText:
                case SqlDbType.Xml: return MySqlDbType.LongText;
                case SqlDbType.Char:
                case SqlDbType.NChar: return MySqlDbType.String;
                default: return MySqlDbType.VarChar;
            }
        }
    }
}
