// Stand-ins for the plain controls of Gardatra.Custom (absent host libraries) that add nothing the module uses to
// their WinForms bases: CComboBox, CLabel, TextLabel, DecimalLabel, IntegerLabel and CButton.
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CComboBox : ComboBox
    {
    }

    public class CLabel : Label
    {
    }

    public class TextLabel : Label
    {
    }

    public class DecimalLabel : Label
    {
    }

    public class IntegerLabel : Label
    {
    }

    public class CButton : Button
    {
    }
}
