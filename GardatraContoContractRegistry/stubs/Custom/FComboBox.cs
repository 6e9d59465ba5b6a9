// Stand-in for Gardatra.Custom.FComboBox of the absent host libraries: the match-mode chooser beside a filter
// editor. It fills its own items; FilterType (enum FComboBox.FilterTypes) is the chosen mode, which
// Gardatra.Util.SqlFilter.BuildFilter turns into a LIKE pattern.
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class FComboBox : ComboBox
    {
        /// <summary>How the typed text is matched.</summary>
        public enum FilterTypes
        {
            Contains = 0,
            StartsWith = 1,
            EndsWith = 2,
            Exact = 3
        }

        public FComboBox()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            Items.AddRange(new object[] { "Tartalmazza", "Kezdődik", "Végződik", "Egyenlő" });
            SelectedIndex = 0;
        }

        public FilterTypes FilterType
        {
            get { return SelectedIndex < 0 ? FilterTypes.Contains : (FilterTypes)SelectedIndex; }
            set { SelectedIndex = (int)value; }
        }
    }
}
