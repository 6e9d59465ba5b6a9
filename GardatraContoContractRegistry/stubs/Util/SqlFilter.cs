// Stand-in for Gardatra.Util.SqlFilter of the absent host libraries: turns a filter text and its match mode into
// a SQL LIKE pattern.
using Gardatra.Custom;

namespace Gardatra.Util
{
    public static class SqlFilter
    {
        /// <summary>
        /// The LIKE pattern of text in the match mode: "%t%" contains, "t%" starts with, "%t" ends with, "t" exact;
        /// an empty text matches everything ("%").
        /// </summary>
        public static string BuildFilter(FComboBox.FilterTypes filterType, string text)
        {
            if (string.IsNullOrEmpty(text))
                return "%";
            switch (filterType)
            {
                case FComboBox.FilterTypes.StartsWith:
                    return text + "%";
                case FComboBox.FilterTypes.EndsWith:
                    return "%" + text;
                case FComboBox.FilterTypes.Exact:
                    return text;
                default:
                    return "%" + text + "%";
            }
        }
    }
}
