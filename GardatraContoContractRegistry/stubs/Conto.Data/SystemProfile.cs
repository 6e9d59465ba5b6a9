// Stand-in for SystemProfile of the absent host libraries (in Gardatra.Conto.Data, the namespace every
// caller's usings allow): system-wide settings read from the host table SystemProfile (Name, Value).
namespace Gardatra.Conto.Data
{
    public static class SystemProfile
    {
        /// <summary>The value stored under key (e.g. "Data.Language.Default"), or null when there is none.</summary>
        public static string GetValueAsString(string key)
        {
            object value = Gardatra.Util.HostSql.Scalar("SELECT Value FROM SystemProfile WHERE Name = @Name", "@Name", key);
            return value == null ? null : value.ToString();
        }
    }
}
