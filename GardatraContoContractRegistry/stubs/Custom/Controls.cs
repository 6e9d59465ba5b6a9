// Stand-ins for the plain controls of Gardatra.Custom (absent host libraries): CComboBox (a ComboBox with a Mono
// mend), and CLabel, TextLabel, DecimalLabel, IntegerLabel and CButton, which add nothing the module uses to their
// WinForms bases.
using System;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class CComboBox : ComboBox
    {
        // a list-bound combo set to no item (SelectedIndex -1, or an empty bound value) goes back
        // to the list's first item or keeps its text, and an emptied box keeps its item. Here no item shows empty
        // and an emptied box chooses none, so what the combo shows is its value.
        public override int SelectedIndex
        {
            get { return base.SelectedIndex; }
            set
            {
                base.SelectedIndex = value;
                if (value == -1 && base.SelectedIndex != -1)
                    base.SelectedIndex = -1;
                if (value == -1 && DropDownStyle != ComboBoxStyle.DropDownList)
                    Text = "";
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (Text.Length == 0 && SelectedIndex != -1)
                SelectedIndex = -1;
            base.OnTextChanged(e);
        }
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
