// Stand-in for Gardatra.Base.CInputBox of the absent host libraries: asks for one line of text.
// Tests set CInputBox.Handler (per thread) to answer in place of the modal box.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public static class CInputBox
    {
        public delegate DialogResult InputHandler(string caption, string prompt, ref string value);

        /// <summary>When set (on the calling thread), answers in place of the modal input box.</summary>
        [ThreadStatic]
        public static InputHandler Handler;

        public static DialogResult Show(IWin32Window owner, string caption, string prompt, ref string value)
        {
            if (Handler != null)
                return Handler(caption, prompt, ref value);
            using (Form form = new Form())
            {
                Label label = new Label { Text = prompt, Location = new Point(9, 9), Size = new Size(360, 40) };
                TextBox text = new TextBox { Text = value, Location = new Point(12, 52), Size = new Size(354, 21) };
                Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(210, 84) };
                Button cancel = new Button { Text = "Mégse", DialogResult = DialogResult.Cancel, Location = new Point(291, 84) };
                form.Text = caption;
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.StartPosition = FormStartPosition.CenterParent;
                form.MinimizeBox = form.MaximizeBox = false;
                form.ClientSize = new Size(378, 118);
                form.Controls.AddRange(new Control[] { label, text, ok, cancel });
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                DialogResult result = form.ShowDialog(owner);
                if (result == DialogResult.OK)
                    value = text.Text;
                return result;
            }
        }
    }
}
