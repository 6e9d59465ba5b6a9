using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// A user's right on a contract. The module's per-user right (Settings, table ContractUserRight) is the most
    /// a user may do in the contract registry; on an existing contract the user must also be on its access list
    /// (ContractUsers), and gets the lower of the two. A new contract (id 0) needs only the module right. No row
    /// means no right.
    /// </summary>
    public class ContractUserRight
    {
        public RightTypes.Value UserRight(int contractId, int userId)
        {
            using (SqlConnection connection = Gardatra.Db.ConnectionManager.GetSqlConnection())
            {
                connection.Open();
                int moduleRight = ReadRight(connection, "SELECT RightTypeId FROM ContractUserRight WHERE UserId = @UserId ORDER BY RightTypeId DESC",
                    userId, 0);
                if (contractId <= 0)
                    return (RightTypes.Value)moduleRight;
                int contractRight = ReadRight(connection,
                    "SELECT RightTypeId FROM ContractUsers WHERE ContractId = @ContractId AND UserId = @UserId ORDER BY RightTypeId DESC",
                    userId, contractId);
                return (RightTypes.Value)Math.Min(moduleRight, contractRight);
            }
        }

        private static int ReadRight(SqlConnection connection, string sql, int userId, int contractId)
        {
            using (SqlCommand command = new SqlCommand(sql, connection))
            {
                command.Parameters.Add(new SqlParameter("@UserId", userId));
                if (contractId > 0)
                    command.Parameters.Add(new SqlParameter("@ContractId", contractId));
                object value = command.ExecuteScalar();
                return value == null || value == DBNull.Value ? (int)RightTypes.Value.NoRight : Convert.ToInt32(value);
            }
        }
    }
}
