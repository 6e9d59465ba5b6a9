// Stand-ins for the grid columns of Gardatra.Custom (absent host libraries): IdentityColumn (a record key, right
// aligned), DateColumn (shown as yyyy.MM.dd.) and DecimalColumn (two decimals, right aligned). ListComboBoxCell is a
// combo cell that the grid stand-ins give their combo columns under Mono.
using System.ComponentModel;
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

    // Mono's combo cell shows its value (an id) as it is and parses the picked name as the value;
    // this cell shows and parses them through its list's DisplayMember and ValueMember, and its editor opens on the name.
    public class ListComboBoxCell : DataGridViewComboBoxCell
    {
        internal static void Use(DataGridViewColumn column)
        {
            if (column is DataGridViewComboBoxColumn && !(column.CellTemplate is ListComboBoxCell))
                column.CellTemplate = new ListComboBoxCell();
        }

        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle,
            TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            object name = Find(value, ValueMember, DisplayMember);
            return base.GetFormattedValue(name ?? value, rowIndex, ref cellStyle, valueTypeConverter, formattedValueTypeConverter, context);
        }

        public override object ParseFormattedValue(object formattedValue, DataGridViewCellStyle cellStyle,
            TypeConverter formattedValueTypeConverter, TypeConverter valueTypeConverter)
        {
            return Find(formattedValue, DisplayMember, ValueMember)
                ?? base.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter);
        }

        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
            ComboBox combo = (ComboBox)DataGridView.EditingControl;
            combo.SelectedIndex = combo.FindStringExact(initialFormattedValue as string);
        }

        private object Find(object key, string keyMember, string resultMember)
        {
            if (DataGridView == null || DataSource == null || string.IsNullOrEmpty(keyMember) || string.IsNullOrEmpty(resultMember))
                return null;
            foreach (object item in Items)
            {
                PropertyDescriptorCollection properties = TypeDescriptor.GetProperties(item);
                if (Equals(properties[keyMember].GetValue(item), key))
                    return properties[resultMember].GetValue(item);
            }
            return null;
        }
    }
}
