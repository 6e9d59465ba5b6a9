using System.Collections.Generic;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The right types of the RightTypeId columns (ContractUsers, ContractUserRight): no right, read only, and
    /// write (2, what a contract's creator gets).
    /// </summary>
    public static class RightTypes
    {
        public enum Value
        {
            NoRight = 0,
            ReadRight = 1,
            WriteRight = 2
        }

        public const string ValueMember = "Id";
        public const string DisplayMember = "Name";

        public static List<IdNameItem> Names
        {
            get
            {
                return new List<IdNameItem>
                {
                    new IdNameItem((int)Value.NoRight, "Nincs jog"),
                    new IdNameItem((int)Value.ReadRight, "Olvasás"),
                    new IdNameItem((int)Value.WriteRight, "Írás")
                };
            }
        }
    }
}
