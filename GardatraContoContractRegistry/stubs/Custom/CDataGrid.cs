// Stand-in for Gardatra.Custom.CDataGrid of the absent host libraries: the editable grid (a DataGridView) that a
// DataGridToolStrip works on.
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CDataGrid : DataGridView
    {
        // when a child list follows a new parent row, Mono's grid rebuilds its rows while the list's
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

        // when a new row's edit ends, Mono's DataView announces the row again, and Mono's grid adds
        // an unbound row past the list's end (editing it fails); that row is dropped.
        protected override void OnDataSourceChanged(EventArgs e)
        {
            base.OnDataSourceChanged(e);
            BindingSource source = DataSource as BindingSource;
            if (source != null)
            {
                source.ListChanged -= DropUnboundRow;
                source.ListChanged += DropUnboundRow;
            }
            BindingSource parent = source == null ? null : source.DataSource as BindingSource;
            if (parent != null)
            {
                parent.CurrentChanged -= FirstChildRow;
                parent.CurrentChanged += FirstChildRow;
            }
        }

        // when the parent row changes, Mono's list keeps its position while the grid rebuilds its rows
        // for the new child list, and moving to a row past that list's end fails; the list goes to its first row before.
        private void FirstChildRow(object sender, EventArgs e)
        {
            BindingSource source = DataSource as BindingSource;
            if (source != null && source.Position > 0)
                source.Position = 0;
        }

        private void DropUnboundRow(object sender, ListChangedEventArgs e)
        {
            BindingSource source = (BindingSource)sender;
            if (e.ListChangedType == ListChangedType.ItemAdded && DataSource == source && Rows.Count > source.Count
                && !Rows[source.Count].IsNewRow)
                Rows.RemoveAt(source.Count);
        }

        // leaving Mono's grid ends its cell's edit but not its row's; the row is ended in its list.
        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            try
            {
                if (DataSource != null && BindingContext != null)
                    BindingContext[DataSource, DataMember].EndCurrentEdit();
            }
            catch (DataException)
            {
                // A row its table refuses (a required value not picked) stays in edit, as .NET's grid leaves it; the
                // form's save reports it.
            }
        }

        protected override void OnColumnAdded(DataGridViewColumnEventArgs e)
        {
            ListComboBoxCell.Use(e.Column);
            base.OnColumnAdded(e);
        }
    }
}
