// Stand-ins for the grid columns of Gardatra.Custom (absent host libraries): IdentityColumn (a record key, right
// aligned), DateColumn (shown as yyyy.MM.dd.) and DecimalColumn (two decimals, right aligned).
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class IdentityColumn : DataGridViewTextBoxColumn
    {
        public IdentityColumn()
        {
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }
    }

    public class DateColumn : DataGridViewTextBoxColumn
    {
        public DateColumn()
        {
            DefaultCellStyle.Format = "yyyy.MM.dd.";
        }
    }

    public class DecimalColumn : DataGridViewTextBoxColumn
    {
        public DecimalColumn()
        {
            DefaultCellStyle.Format = "N2";
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }
    }
}
