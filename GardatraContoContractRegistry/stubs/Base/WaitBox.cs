// Stand-in for Gardatra.Base.WaitBox of the absent host libraries: a small "please wait" window shown during a
// long operation. It runs on the caller's thread and repaints itself whenever its caption or line changes.
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class WaitBox
    {
        private Form mForm;
        private Label mLineLabel;
        private string mLine = string.Empty;

        /// <summary>The line under the caption; shown at once when the box is up.</summary>
        public string Line
        {
            get { return mLine; }
            set
            {
                mLine = value ?? string.Empty;
                if (mForm != null)
                {
                    mLineLabel.Text = mLine;
                    mForm.Refresh();
                }
            }
        }

        public void Start(string caption)
        {
            Start(caption, false);
        }

        /// <summary>Shows the box with caption; topMost keeps it above every window.</summary>
        public void Start(string caption, bool topMost)
        {
            Stop();
            mForm = new Form();
            mForm.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            mForm.ControlBox = false;
            mForm.ShowInTaskbar = false;
            mForm.StartPosition = FormStartPosition.CenterScreen;
            mForm.ClientSize = new Size(320, 60);
            mForm.TopMost = topMost;
            mForm.Text = caption;
            mLineLabel = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, Text = mLine };
            mForm.Controls.Add(mLineLabel);
            mForm.Show();
            mForm.Refresh();
        }

        public void Stop()
        {
            if (mForm == null)
                return;
            mForm.Close();
            mForm.Dispose();
            mForm = null;
        }
    }
}
