// Stand-in for Gardatra.Custom.CDataGrid of the absent host libraries: the editable grid (a DataGridView) that a
// DataGridToolStrip works on.
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CDataGrid : DataGridView
    {
    }
}
