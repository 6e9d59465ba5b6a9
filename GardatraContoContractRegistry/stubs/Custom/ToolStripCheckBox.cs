// Stand-in for Gardatra.Custom.ToolStripCheckBox of the absent host libraries: a check box on a tool strip.
using System;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class ToolStripCheckBox : ToolStripControlHost
    {
        public event EventHandler CheckedChanged;

        public ToolStripCheckBox()
            : base(new CheckBox())
        {
            CheckBox.BackColor = System.Drawing.Color.Transparent;
            CheckBox.CheckedChanged += delegate (object sender, EventArgs e)
            {
                if (CheckedChanged != null)
                    CheckedChanged(this, e);
            };
        }

        public CheckBox CheckBox
        {
            get { return (CheckBox)Control; }
        }

        public bool Checked
        {
            get { return CheckBox.Checked; }
            set { CheckBox.Checked = value; }
        }
    }
}
