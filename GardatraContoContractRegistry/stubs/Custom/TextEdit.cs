// Stand-in for Gardatra.Custom.TextEdit of the absent host libraries: a TextBox with a bindable Value (DBNull when
// empty), DataField.IsNull, and EditLookup (F4 or double-click) for editors that pick their value from a list.
using System;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class TextEdit : TextBox
    {
        public event EventHandler ValueChanged;
        public event EventHandler EditLookup;

        public TextEdit()
        {
            DataField = new DataField(() => Value);
        }

        public DataField DataField { get; private set; }

        public object Value
        {
            get { return TextLength == 0 ? (object)DBNull.Value : Text; }
            set { Text = value == null || value == DBNull.Value ? string.Empty : value.ToString(); }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.KeyCode == Keys.F4 && EditLookup != null)
            {
                EditLookup(this, EventArgs.Empty);
                e.Handled = true;
            }
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (EditLookup != null)
                EditLookup(this, EventArgs.Empty);
        }
    }
}
