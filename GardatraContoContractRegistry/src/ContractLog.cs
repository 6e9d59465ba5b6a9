using System;
using System.Data.SqlClient;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Writes the contract log (table ContractLog) that ShowContractLog lists: contract, user, time and text.
    /// Nothing is written while the module setting "Változás napló (Log) vezetése" (ContractSetting.IsLog) is off.
    /// </summary>
    public class ContractLog : TableAdapterBase
    {
        /// <summary>Writes the entry on a connection of its own.</summary>
        public void AddNewLog(int contractId, int userId, string text)
        {
            AddNewLog(contractId, userId, text, Connection, null);
        }

        /// <summary>Writes the entry inside the caller's transaction, on its open connection.</summary>
        public void AddNewLog(int contractId, int userId, string text, SqlConnection connection, SqlTransaction transaction)
        {
            Connection = connection;
            Transaction = transaction;
            object isLog = Scalar("SELECT IsLog FROM ContractSetting ORDER BY Id");
            if (isLog != null && !Convert.ToBoolean(isLog))
                return;
            Scalar("INSERT INTO ContractLog (ContractId, UserId, LogDate, LogText) VALUES (@ContractId, @UserId, @LogDate, @LogText)",
                "@ContractId", contractId, "@UserId", userId, "@LogDate", DateTime.Now, "@LogText", text ?? string.Empty);
        }
    }
}
