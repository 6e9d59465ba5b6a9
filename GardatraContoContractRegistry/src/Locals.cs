namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Module constants: the data space the rights are checked against and the module's own table-type ids.
    /// </summary>
    public static class Locals
    {
        /// <summary>The module's data space, the key of its detail right (ContoUser.HasDetailRight).</summary>
        public const string DataSpaceName = "ContractRegistry";

        /// <summary>The module's table types, numbered after its module code (830) so they meet no host table type.</summary>
        public enum TableType
        {
            CONTRACT_FILE = 8301
        }
    }
}
