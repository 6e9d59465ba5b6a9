// Stand-ins for the grid columns PartnerColumn and ContactColumn of Gardatra.Conto.Partner in the absent host
// libraries: a text column bound to a partner, and a contact picked by name from the partners' contacts (PartnerContact).
using System.Windows.Forms;
using Gardatra.Custom;
using Gardatra.Util;

namespace Gardatra.Conto.Partner
{
    public class PartnerColumn : DataGridViewTextBoxColumn
    {
    }

    public class ContactColumn : DataGridViewComboBoxColumn
    {
        public ContactColumn()
        {
            CellTemplate = new ListComboBoxCell();
            DataSource = HostSql.Query("SELECT Id, Name FROM PartnerContact ORDER BY Name");
            ValueMember = "Id";
            DisplayMember = "Name";
        }
    }
}
