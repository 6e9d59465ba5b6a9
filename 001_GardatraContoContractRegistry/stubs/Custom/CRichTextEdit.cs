// Stand-in for Gardatra.Custom.CRichTextEdit of the absent host libraries: a rich text editor (RichTextBox) with a
// Bold/Italic/Underline toolbar (ShowToolbar) and a Cut/Copy/Paste menu (ShowRightClickMenu). RtfText is the
// RTF, Text the plain text; Value takes stored RTF as a string or as bytes.
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CRichTextEdit : UserControl
    {
        private readonly RichTextBox mRichTextBox;
        private readonly ToolBar mToolbar;
        private readonly ContextMenu mMenu;
        private bool mShowRightClickMenu = true;

        public CRichTextEdit()
        {
            mRichTextBox = new RichTextBox { Name = "RichTextBox", Dock = DockStyle.Fill, BorderStyle = BorderStyle.None };
            mToolbar = new ToolBar { Name = "Toolbar", Dock = DockStyle.Top, Appearance = ToolBarAppearance.Flat };
            mToolbar.Buttons.Add(new ToolBarButton("B") { Tag = FontStyle.Bold, ToolTipText = "Félkövér" });
            mToolbar.Buttons.Add(new ToolBarButton("I") { Tag = FontStyle.Italic, ToolTipText = "Dőlt" });
            mToolbar.Buttons.Add(new ToolBarButton("U") { Tag = FontStyle.Underline, ToolTipText = "Aláhúzott" });
            mToolbar.ButtonClick += delegate (object sender, ToolBarButtonClickEventArgs e) { ToggleStyle((FontStyle)e.Button.Tag); };
            mMenu = new ContextMenu(new[]
            {
                new MenuItem("Kivágás", delegate { mRichTextBox.Cut(); }),
                new MenuItem("Másolás", delegate { mRichTextBox.Copy(); }),
                new MenuItem("Beillesztés", delegate { mRichTextBox.Paste(); })
            });
            mRichTextBox.ContextMenu = mMenu;
            Controls.Add(mRichTextBox);
            Controls.Add(mToolbar);
        }

        public RichTextBox RichTextBox
        {
            get { return mRichTextBox; }
        }

        public ToolBar Toolbar
        {
            get { return mToolbar; }
        }

        public bool ShowToolbar
        {
            get { return mToolbar.Visible; }
            set { mToolbar.Visible = value; }
        }

        public bool ShowRightClickMenu
        {
            get { return mShowRightClickMenu; }
            set
            {
                mShowRightClickMenu = value;
                mRichTextBox.ContextMenu = value ? mMenu : null;
            }
        }

        public bool AutoWordSelection
        {
            get { return mRichTextBox.AutoWordSelection; }
            set { mRichTextBox.AutoWordSelection = value; }
        }

        public bool ReadOnly
        {
            get { return mRichTextBox.ReadOnly; }
            set
            {
                mRichTextBox.ReadOnly = value;
                mToolbar.Enabled = !value;
            }
        }

        public string RtfText
        {
            get { return mRichTextBox.Rtf; }
            set { SetContent(value); }
        }

        /// <summary>The plain text.</summary>
        public override string Text
        {
            get { return mRichTextBox.Text; }
            set { mRichTextBox.Text = value; }
        }

        /// <summary>The content: RTF (or plain text) as a string, or its bytes; DBNull/null empties the editor.</summary>
        public object Value
        {
            get { return mRichTextBox.Rtf; }
            set
            {
                byte[] bytes = value as byte[];
                SetContent(bytes != null ? Encoding.Default.GetString(bytes)
                    : value == null || value == DBNull.Value ? string.Empty : value.ToString());
            }
        }

        private void SetContent(string content)
        {
            if (content != null && content.StartsWith(@"{\rtf", StringComparison.Ordinal))
                mRichTextBox.Rtf = content;
            else
                mRichTextBox.Text = content ?? string.Empty;
        }

        private void ToggleStyle(FontStyle style)
        {
            Font font = mRichTextBox.SelectionFont ?? mRichTextBox.Font;
            mRichTextBox.SelectionFont = new Font(font, font.Style ^ style);
            mRichTextBox.Focus();
        }
    }
}
