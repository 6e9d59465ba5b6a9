using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>Lays the hand-written dialogs out: one caption and one control a row.</summary>
    internal static class DialogLayout
    {
        public const int ControlLeft = 120;
        public const int RowHeight = 28;

        public static int RowTop(int row)
        {
            return 20 + row * RowHeight;
        }

        public static void AddRow(Control parent, string caption, Control control, int row)
        {
            Label label = new Label();
            label.AutoSize = true;
            label.Text = caption;
            label.Location = new Point(8, RowTop(row) + 3);
            control.Location = new Point(ControlLeft, RowTop(row));
            control.Width = 360;
            control.Anchor = AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right;
            if (control is Label)
                ((Label)control).Font = new Font(control.Font, FontStyle.Bold);
            parent.Controls.Add(label);
            parent.Controls.Add(control);
        }
    }
}
