// Stand-in for Gardatra.Custom.BrowserToolStrip of the absent host libraries: the toolbar of a CBrowserGrid with
// the buttons New, New several, Open, Delete and Refresh (shown by the grid's Show* flags); the module adds its
// own items after them. The designers call BeginInit/EndInit on it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class BrowserToolStrip : ToolStrip, ISupportInitialize
    {
        private CBrowserGrid mBrowserGrid;
        private bool mImagesOnly;
        private readonly ToolStripButton mInsertBtn;
        private readonly ToolStripButton mInsertMultiBtn;
        private readonly ToolStripButton mOpenBtn;
        private readonly ToolStripButton mDeleteBtn;
        private readonly ToolStripButton mRefreshBtn;

        public BrowserToolStrip()
        {
            mInsertBtn = AddButton("Új", delegate { if (mBrowserGrid != null) mBrowserGrid.PerformInsert(); });
            mInsertMultiBtn = AddButton("Több új", delegate { if (mBrowserGrid != null) mBrowserGrid.PerformInsertMulti(); });
            mOpenBtn = AddButton("Megnyitás", delegate { if (mBrowserGrid != null) mBrowserGrid.PerformOpen(); });
            mDeleteBtn = AddButton("Törlés", delegate { if (mBrowserGrid != null) mBrowserGrid.PerformDelete(); });
            mRefreshBtn = AddButton("Frissítés", delegate { if (mBrowserGrid != null) mBrowserGrid.PerformRefresh(); });
            UpdateButtons();
        }

        public CBrowserGrid BrowserGrid
        {
            get { return mBrowserGrid; }
            set
            {
                mBrowserGrid = value;
                if (value != null)
                    value.ToolStrip = this;
                UpdateButtons();
            }
        }

        /// <summary>The buttons show their images only (the text goes to the tooltip).</summary>
        public bool ImagesOnly
        {
            get { return mImagesOnly; }
            set
            {
                mImagesOnly = value;
                foreach (ToolStripButton button in new[] { mInsertBtn, mInsertMultiBtn, mOpenBtn, mDeleteBtn, mRefreshBtn })
                    button.DisplayStyle = value ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
            }
        }

        internal void UpdateButtons()
        {
            CBrowserGrid grid = mBrowserGrid;
            mInsertBtn.Visible = grid == null || grid.ShowInsert;
            mInsertMultiBtn.Visible = grid != null && grid.ShowInsert && grid.HasInsertMulti;
            mOpenBtn.Visible = grid == null || grid.ShowOpen;
            mDeleteBtn.Visible = grid == null || grid.ShowDelete;
            mRefreshBtn.Visible = grid == null || grid.ShowRefresh;
        }

        private ToolStripButton AddButton(string text, EventHandler click)
        {
            ToolStripButton button = new ToolStripButton(text, Blank.Image, click);
            button.ToolTipText = text;
            button.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            Items.Add(button);
            return button;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            UpdateButtons();
        }
    }

    /// <summary>The blank placeholder image that stands in for the library's missing toolbar art.</summary>
    internal static class Blank
    {
        private static Image mImage;

        public static Image Image
        {
            get { return mImage ?? (mImage = new Bitmap(16, 16)); }
        }
    }
}
