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
            get { return GetRtf(); }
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
            get { return GetRtf(); }
            set
            {
                byte[] bytes = value as byte[];
                SetContent(bytes != null ? Encoding.Default.GetString(bytes)
                    : value == null || value == DBNull.Value ? string.Empty : value.ToString());
            }
        }

        /// <summary>
        /// Mono's RTF writes a character past U+00FF as \' and its hex code (ő as \'151), which its reader takes as a
        /// control character and a digit; such a character is written as \uN? instead. Mono's reader also ends the text
        /// with a line for the last \par, so the last \par is left out and a save adds no empty line.
        /// </summary>
        private string GetRtf()
        {
            string rtf = mRichTextBox.Rtf;
            int at = 0;
            foreach (char c in mRichTextBox.Text)
            {
                string escape = @"\'" + ((int)c).ToString("X");
                int found = c > 0xFF ? rtf.IndexOf(escape, at, StringComparison.Ordinal) : -1;
                if (found < 0)
                    continue;
                rtf = rtf.Substring(0, found) + @"\u" + (short)c + "?" + rtf.Substring(found + escape.Length);
                at = found;
            }
            at = rtf.LastIndexOf(@"\par", StringComparison.Ordinal);
            return at < 0 ? rtf : rtf.Remove(at, 4);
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
