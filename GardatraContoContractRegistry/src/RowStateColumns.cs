using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// A grid cell that shows an int state as a coloured mark, with the state's name as its formatted value.
    /// The column decides the names and colours.
    /// </summary>
    public class RowStateCell : DataGridViewTextBoxCell
    {
        public override Type ValueType
        {
            get { return typeof(int); }
        }

        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle,
            TypeConverter valueTypeConverter, TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            RowStateColumn column = OwningColumn as RowStateColumn;
            if (column == null || !(value is int))
                return string.Empty;
            return column.StateName((int)value);
        }

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex,
            DataGridViewElementStates cellState, object value, object formattedValue, string errorText,
            DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, string.Empty, errorText, cellStyle,
                advancedBorderStyle, paintParts & ~DataGridViewPaintParts.ContentForeground);
            RowStateColumn column = OwningColumn as RowStateColumn;
            if (column == null || !(value is int))
                return;
            int size = Math.Max(4, Math.Min(cellBounds.Width, cellBounds.Height) - 8);
            Rectangle mark = new Rectangle(cellBounds.X + (cellBounds.Width - size) / 2, cellBounds.Y + (cellBounds.Height - size) / 2, size, size);
            using (Brush brush = new SolidBrush(column.StateColor((int)value)))
                graphics.FillEllipse(brush, mark);
        }
    }

    /// <summary>The base of the state columns: a read-only column of RowStateCells.</summary>
    public abstract class RowStateColumn : DataGridViewColumn
    {
        protected RowStateColumn() : base(new RowStateCell())
        {
            ReadOnly = true;
        }

        public abstract string StateName(int state);

        public abstract Color StateColor(int state);
    }

    /// <summary>The contract's status (ProcessStatusTypes) as a mark: draft, waiting, in force, closed.</summary>
    public class ContractStatusRowStateColumn : RowStateColumn
    {
        public override string StateName(int state)
        {
            return ProcessStatusTypes.Name(state);
        }

        public override Color StateColor(int state)
        {
            switch (state)
            {
                case ProcessStatusTypes.Draft: return Color.Gold;
                case ProcessStatusTypes.WaitingForPassing: return Color.Orange;
                case ProcessStatusTypes.Operation: return Color.ForestGreen;
                case ProcessStatusTypes.BreakDown: return Color.Firebrick;
                case ProcessStatusTypes.Deleted: return Color.Black;
                default: return Color.Gray;
            }
        }
    }

    /// <summary>The same status column under the name the search list uses.</summary>
    public class ProcessStatusRowStateColumn : ContractStatusRowStateColumn
    {
    }

    /// <summary>A to-do's state (ContractTodo.TypeId): 0 open, 1 cancelled (storno), 2 closed.</summary>
    public class ContractTodoRowStateColumn : RowStateColumn
    {
        public const int Open = 0;
        public const int Cancelled = 1;
        public const int Finished = 2;

        public override string StateName(int state)
        {
            switch (state)
            {
                case Open: return "Nyitott";
                case Cancelled: return "Sztornózott";
                case Finished: return "Lezárt";
                default: return string.Empty;
            }
        }

        public override Color StateColor(int state)
        {
            switch (state)
            {
                case Open: return Color.Gold;
                case Cancelled: return Color.Firebrick;
                case Finished: return Color.ForestGreen;
                default: return Color.Gray;
            }
        }
    }
}
