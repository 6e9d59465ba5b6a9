// Stand-ins for the grid columns PartnerColumn and ContactColumn of Gardatra.Conto.Partner in the absent host
// libraries: text columns bound to a partner or a contact.
using System.Windows.Forms;

namespace Gardatra.Conto.Partner
{
    public class PartnerColumn : DataGridViewTextBoxColumn
    {
    }

    public class ContactColumn : DataGridViewTextBoxColumn
    {
    }
}
