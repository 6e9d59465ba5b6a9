// Stand-in for Lorlalia.Util.ErrorRowStateColumn of the absent host libraries: a grid column bound to an int
// error flag that shows a mark on rows whose flag is above 0.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Lorlalia.Util
{
    public class ErrorRowStateColumn : DataGridViewTextBoxColumn
    {
        public ErrorRowStateColumn()
        {
            CellTemplate = new ErrorRowStateCell();
        }

        private class ErrorRowStateCell : DataGridViewTextBoxCell
        {
            protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle,
                TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
            {
                bool isError = value != null && !(value is DBNull) && Convert.ToInt32(value) > 0;
                return isError ? "!" : "";
            }
        }
    }
}
