// Stand-in for Gardatra.Custom.DataGridToolStrip of the absent host libraries: the toolbar of an editable
// CDataGrid with the buttons New row and Delete row. It works on DataGrid, or, when that is not set, on the
// CDataGrid beside it in the same container. The designers call BeginInit/EndInit on it.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class DataGridToolStrip : ToolStrip, ISupportInitialize
    {
        private readonly ToolStripButton mNewRowBtn;
        private readonly ToolStripButton mDeleteRowBtn;

        public DataGridToolStrip()
        {
            mNewRowBtn = new ToolStripButton("Új sor", Blank.Image, delegate { NewRow(); });
            mDeleteRowBtn = new ToolStripButton("Sor törlése", Blank.Image, delegate { DeleteRow(); });
            mNewRowBtn.ToolTipText = mNewRowBtn.Text;
            mDeleteRowBtn.ToolTipText = mDeleteRowBtn.Text;
            Items.Add(mNewRowBtn);
            Items.Add(mDeleteRowBtn);
        }

        public CDataGrid DataGrid { get; set; }

        public bool ImagesOnly
        {
            get { return mNewRowBtn.DisplayStyle == ToolStripItemDisplayStyle.Image; }
            set
            {
                mNewRowBtn.DisplayStyle = mDeleteRowBtn.DisplayStyle =
                    value ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
            }
        }

        private CDataGrid Grid
        {
            get
            {
                if (DataGrid != null || Parent == null)
                    return DataGrid;
                foreach (Control control in Parent.Controls)
                    if (control is CDataGrid)
                        return (CDataGrid)control;
                return null;
            }
        }

        private void NewRow()
        {
            CDataGrid grid = Grid;
            if (grid == null || grid.ReadOnly)
                return;
            // Going to the grid first ends the row of a grid left (such as the parent row of this grid's list).
            grid.Focus();
            BindingSource source = grid.DataSource as BindingSource;
            if (source != null)
            {
                // Mono's grid fails when a row reaches its list while its own new row is shown, so that row is
                // hidden meanwhile.
                bool allowAdd = grid.AllowUserToAddRows;
                grid.AllowUserToAddRows = false;
                source.AddNew();
                grid.AllowUserToAddRows = allowAdd;
            }
            else
                grid.Rows.Add();
            grid.Focus();
        }

        private void DeleteRow()
        {
            CDataGrid grid = Grid;
            if (grid == null || grid.ReadOnly || grid.CurrentRow == null || grid.CurrentRow.IsNewRow)
                return;
            BindingSource source = grid.DataSource as BindingSource;
            if (source != null)
            {
                source.Position = grid.CurrentRow.Index;
                source.RemoveCurrent();
            }
            else
                grid.Rows.Remove(grid.CurrentRow);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
