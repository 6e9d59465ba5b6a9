// Stand-in for Gardatra.Custom.CDataGrid of the absent host libraries: the editable grid (a DataGridView) that a
// DataGridToolStrip works on.
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CDataGrid : DataGridView
    {
        // Mono run-time mend: when a child list follows a new parent row, Mono's grid rebuilds its rows while the list's
        // position still points past the new list's end, and moving the current cell there fails; the list's own
        // reset right after moves it.
        protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress,
            bool validateCurrentCell, bool throughMouseClick)
        {
            BindingManagerBase list = DataSource == null || BindingContext == null ? null : BindingContext[DataSource, DataMember];
            if (rowIndex >= 0 && list != null && list.Position >= list.Count)
                return false;
            return base.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick);
        }
    }
}
