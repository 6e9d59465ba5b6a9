using System;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// A user's right on a contract. The module's per-user right (Settings, table ContractUserRight) is the most
    /// a user may do in the contract registry; on an existing contract the user must also be on its access list
    /// (ContractUsers), and gets the lower of the two. A new contract (id 0) needs only the module right. No row
    /// means no right.
    /// </summary>
    public class ContractUserRight : TableAdapterBase
    {
        public RightTypes.Value UserRight(int contractId, int userId)
        {
            int moduleRight = ReadRight(Scalar("SELECT RightTypeId FROM ContractUserRight WHERE UserId = @UserId ORDER BY RightTypeId DESC",
                "@UserId", userId));
            if (contractId <= 0)
                return (RightTypes.Value)moduleRight;
            int contractRight = ReadRight(Scalar(
                "SELECT RightTypeId FROM ContractUsers WHERE ContractId = @ContractId AND UserId = @UserId ORDER BY RightTypeId DESC",
                "@UserId", userId, "@ContractId", contractId));
            return (RightTypes.Value)Math.Min(moduleRight, contractRight);
        }

        private static int ReadRight(object value)
        {
            return value == null ? (int)RightTypes.Value.NoRight : Convert.ToInt32(value);
        }
    }
}
