// Stand-in for Gardatra.Custom.CBrowserGrid of the absent host libraries: a read-only record list that raises the
// record commands from its BrowserToolStrip's buttons, from double-click and from the keys Insert, Enter, Delete
// and F5. Enter and double-click pick the row (RecSelectCommand) when the list is shown modal as a picker,
// else they open it (RecOpenCommand, or RecViewCommand where nothing opens).
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CBrowserGrid : DataGridView
    {
        private bool mShowInsert = true;
        private bool mShowOpen = true;
        private bool mShowDelete = true;
        private bool mShowRefresh = true;
        private EventHandler mRecInsertMultiCommand;

        public event EventHandler RecInsertCommand;
        public event EventHandler RecOpenCommand;
        public event EventHandler RecDeleteCommand;
        public event EventHandler RecRefreshCommand;
        public event EventHandler RecSelectCommand;
        public event EventHandler RecViewCommand;

        /// <summary>Several new records one after the other; its button shows while someone handles it.</summary>
        public event EventHandler RecInsertMultiCommand
        {
            add { mRecInsertMultiCommand += value; UpdateToolStrip(); }
            remove { mRecInsertMultiCommand -= value; UpdateToolStrip(); }
        }

        public CBrowserGrid()
        {
            ReadOnly = true;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            RowHeadersVisible = false;
        }

        internal BrowserToolStrip ToolStrip { get; set; }

        public bool ShowInsert
        {
            get { return mShowInsert; }
            set { mShowInsert = value; UpdateToolStrip(); }
        }

        public bool ShowOpen
        {
            get { return mShowOpen; }
            set { mShowOpen = value; UpdateToolStrip(); }
        }

        public bool ShowDelete
        {
            get { return mShowDelete; }
            set { mShowDelete = value; UpdateToolStrip(); }
        }

        public bool ShowRefresh
        {
            get { return mShowRefresh; }
            set { mShowRefresh = value; UpdateToolStrip(); }
        }

        /// <summary>Set by lists on which several rows are worked on at once.</summary>
        public bool ShowOpenMulti { get; set; }

        internal bool HasInsertMulti
        {
            get { return mRecInsertMultiCommand != null; }
        }

        /// <summary>The most rows a fill should bring (TOP n); 0 means no limit.</summary>
        public int TopCount { get; set; }

        public int CurrentTopCount
        {
            get { return TopCount > 0 ? TopCount : int.MaxValue; }
        }

        /// <summary>A short description of the current row: its visible, non-empty cells.</summary>
        public string GetCurrentRecInfo()
        {
            if (CurrentRow == null)
                return string.Empty;
            List<string> parts = new List<string>();
            foreach (DataGridViewCell cell in CurrentRow.Cells)
            {
                if (!cell.Visible || cell is DataGridViewCheckBoxCell || cell is DataGridViewImageCell)
                    continue;
                string text = Convert.ToString(cell.FormattedValue);
                if (!string.IsNullOrEmpty(text))
                    parts.Add(text);
                if (parts.Count == 3)
                    break;
            }
            return string.Join(" - ", parts.ToArray());
        }

        public void PerformInsert()
        {
            if (mShowInsert)
                Raise(RecInsertCommand);
        }

        public void PerformInsertMulti()
        {
            if (mShowInsert)
                Raise(mRecInsertMultiCommand);
        }

        public void PerformOpen()
        {
            Form form = FindForm();
            if (RecSelectCommand != null && form != null && form.Modal)
                Raise(RecSelectCommand);
            else if (mShowOpen && RecOpenCommand != null)
                Raise(RecOpenCommand);
            else
                Raise(RecViewCommand);
        }

        public void PerformDelete()
        {
            if (mShowDelete)
                Raise(RecDeleteCommand);
        }

        public void PerformRefresh()
        {
            if (mShowRefresh)
                Raise(RecRefreshCommand);
        }

        private void Raise(EventHandler handler)
        {
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        private void UpdateToolStrip()
        {
            if (ToolStrip != null)
                ToolStrip.UpdateButtons();
        }

        protected override void OnColumnAdded(DataGridViewColumnEventArgs e)
        {
            ListComboBoxCell.Use(e.Column);
            base.OnColumnAdded(e);
        }

        protected override void OnCellDoubleClick(DataGridViewCellEventArgs e)
        {
            base.OnCellDoubleClick(e);
            if (e.RowIndex >= 0)
                PerformOpen();
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (!IsCurrentCellInEditMode)
            {
                switch (keyData)
                {
                    case Keys.Insert: PerformInsert(); return true;
                    case Keys.Enter: PerformOpen(); return true;
                    case Keys.Delete: PerformDelete(); return true;
                    case Keys.F5: PerformRefresh(); return true;
                }
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
