using System;
using System.Data;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Writes the contract log (table ContractLog) that ShowContractLog lists: contract, user, time and text.
    /// Nothing is written while the module setting "Változás napló (Log) vezetése" (ContractSetting.IsLog) is off.
    /// </summary>
    public class ContractLog
    {
        /// <summary>Writes the entry on a connection of its own.</summary>
        public void AddNewLog(int contractId, int userId, string text)
        {
            using (SqlConnection connection = Gardatra.Db.ConnectionManager.GetSqlConnection())
            {
                connection.Open();
                AddNewLog(contractId, userId, text, connection, null);
            }
        }

        /// <summary>Writes the entry inside the caller's transaction, on its open connection.</summary>
        public void AddNewLog(int contractId, int userId, string text, SqlConnection connection, SqlTransaction transaction)
        {
            using (SqlCommand command = new SqlCommand())
            {
                command.Connection = connection;
                command.Transaction = transaction;
                command.CommandText = "SELECT IsLog FROM ContractSetting ORDER BY Id";
                object isLog = command.ExecuteScalar();
                if (isLog != null && isLog != DBNull.Value && !Convert.ToBoolean(isLog))
                    return;

                command.CommandText = "INSERT INTO ContractLog (ContractId, UserId, LogDate, LogText) VALUES (@ContractId, @UserId, @LogDate, @LogText)";
                command.Parameters.Add(new SqlParameter("@ContractId", contractId));
                command.Parameters.Add(new SqlParameter("@UserId", userId));
                command.Parameters.Add(new SqlParameter("@LogDate", DateTime.Now));
                command.Parameters.Add(new SqlParameter("@LogText", (object)text ?? string.Empty));
                command.ExecuteNonQuery();
            }
        }
    }
}
