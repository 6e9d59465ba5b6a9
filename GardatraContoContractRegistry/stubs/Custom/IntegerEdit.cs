// Stand-in for Gardatra.Custom.IntegerEdit of the absent host libraries: a whole-number editor with a bindable
// Value (an int, DBNull when empty), DataField.IsNull, DataChanged on every change and GroupSeparator for
// thousands grouping.
using System;
using System.Globalization;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class IntegerEdit : TextBox
    {
        private bool mGroupSeparator = true;

        public event EventHandler ValueChanged;
        public event EventHandler DataChanged;

        public IntegerEdit()
        {
            DataField = new DataField(() => Value);
            TextAlign = HorizontalAlignment.Right;
        }

        public DataField DataField { get; private set; }

        public bool GroupSeparator
        {
            get { return mGroupSeparator; }
            set { mGroupSeparator = value; }
        }

        public object Value
        {
            get
            {
                int number;
                string digits = Text.Replace(" ", string.Empty).Replace("\u00a0", string.Empty)
                    .Replace(NumberFormatInfo.CurrentInfo.NumberGroupSeparator, string.Empty);
                if (int.TryParse(digits, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out number))
                    return number;
                return DBNull.Value;
            }
            set
            {
                Text = value == null || value == DBNull.Value ? string.Empty
                    : Convert.ToInt64(value).ToString(mGroupSeparator ? "N0" : "D");
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '-')
                e.Handled = true;
            base.OnKeyPress(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
            if (DataChanged != null)
                DataChanged(this, EventArgs.Empty);
        }
    }
}
