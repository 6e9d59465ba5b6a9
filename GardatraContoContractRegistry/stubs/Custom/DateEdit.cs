// Stand-in for Gardatra.Custom.DateEdit of the absent host libraries: a date editor (text "yyyy.MM.dd.") with a
// bindable Value: a DateTime, or DBNull when empty or not a date; DataField.IsNull.
using System;
using System.Globalization;
using System.Windows.Forms;

namespace Gardatra.Custom
{
    public class DateEdit : TextBox
    {
        private const string Format = "yyyy.MM.dd.";
        private static readonly string[] mFormats = { Format, "yyyy.MM.dd", "yyyy-MM-dd", "yyyy.M.d.", "yyyy.M.d", "yyyyMMdd" };

        public event EventHandler ValueChanged;

        public DateEdit()
        {
            DataField = new DataField(() => Value);
        }

        public DataField DataField { get; private set; }

        public object Value
        {
            get
            {
                DateTime date;
                string text = Text.Trim();
                if (DateTime.TryParseExact(text, mFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)
                    || DateTime.TryParse(text, out date))
                    return date;
                return DBNull.Value;
            }
            set
            {
                Text = value == null || value == DBNull.Value ? string.Empty
                    : Convert.ToDateTime(value).ToString(Format, CultureInfo.InvariantCulture);
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        protected override void OnValidated(EventArgs e)
        {
            object value = Value;
            if (value != DBNull.Value)
                Value = value;
            base.OnValidated(e);
        }
    }
}
