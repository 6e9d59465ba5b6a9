// Stand-ins for the code lists of Gardatra.Conto.Data in the absent host libraries: TableType, CategoryType and
// ExchangeTypes (the ids are the values stored in the tables).
using System.Collections.Generic;

namespace Gardatra.Conto.Data
{
    /// <summary>The host's table-type codes of change logs and avatars; callers cast their own codes to it.</summary>
    public enum TableType
    {
    }

    /// <summary>Category kinds (Category.TypeId).</summary>
    public enum CategoryType
    {
        Product = 1
    }

    /// <summary>An id and its display name, for combo boxes.</summary>
    public class CodeName
    {
        public int Id { get; set; }
        public string Name { get; set; }

        public CodeName(int id, string name)
        {
            Id = id;
            Name = name;
        }
    }

    /// <summary>Exchange rate kinds.</summary>
    public static class ExchangeTypes
    {
        public static string ValueMember { get { return "Id"; } }
        public static string DisplayMember { get { return "Name"; } }

        public static List<CodeName> Names
        {
            get
            {
                return new List<CodeName>
                {
                    new CodeName(1, "MNB árfolyam"),
                    new CodeName(2, "Vételi árfolyam"),
                    new CodeName(3, "Eladási árfolyam"),
                    new CodeName(4, "Középárfolyam")
                };
            }
        }
    }
}
