// Stand-in for Gardatra.Conto.Link.FileTypeColumn of the absent host libraries: a grid column showing a
// stored file's type (its extension).
using System.Windows.Forms;

namespace Gardatra.Conto.Link
{
    public class FileTypeColumn : DataGridViewTextBoxColumn
    {
    }
}
