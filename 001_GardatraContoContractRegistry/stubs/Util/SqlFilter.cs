// Stand-in for Gardatra.Util.SqlFilter of the absent host libraries: turns the text of a filter editor and the
// match mode chosen in its FComboBox into the LIKE pattern the TableAdapters' Fill methods take ("%" when empty).
using Gardatra.Custom;

namespace Gardatra.Util
{
    public static class SqlFilter
    {
        public static string BuildFilter(FComboBox.FilterTypes filterType, string text)
        {
            if (string.IsNullOrEmpty(text)) return "%";
            switch (filterType)
            {
                case FComboBox.FilterTypes.StartsWith: return text + "%";
                case FComboBox.FilterTypes.EndsWith: return "%" + text;
                case FComboBox.FilterTypes.Exact: return text;
                default: return "%" + text + "%";
            }
        }
    }
}
