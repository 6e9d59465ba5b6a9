// Stand-in for CrystalDecisions.CrystalReports.Engine.ReportDocument (the report engine is not rebuilt): a
// plain holder of a report's name, its data set and its formula texts, which it can list as text.
using System.Collections.Generic;
using System.Data;
using System.Text;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument
    {
        private readonly Dictionary<string, string> mFormulas = new Dictionary<string, string>();

        public string Name { get; set; }

        /// <summary>The report's data.</summary>
        public DataSet DataSource { get; private set; }

        /// <summary>The formula texts by formula name.</summary>
        public IDictionary<string, string> Formulas
        {
            get { return mFormulas; }
        }

        public void SetDataSource(DataSet dataSet)
        {
            DataSource = dataSet;
        }

        /// <summary>The report as plain text: its formulas, then each table of its data with its rows.</summary>
        public string ToText()
        {
            StringBuilder text = new StringBuilder();
            text.AppendLine(Name);
            text.AppendLine();
            foreach (KeyValuePair<string, string> formula in mFormulas)
                text.AppendLine(formula.Key + " = " + formula.Value);
            if (DataSource == null)
                return text.ToString();
            foreach (DataTable table in DataSource.Tables)
            {
                if (table.Rows.Count == 0)
                    continue;
                text.AppendLine();
                text.AppendLine("[" + table.TableName + "]");
                foreach (DataRow row in table.Rows)
                {
                    if (row.RowState == DataRowState.Deleted)
                        continue;
                    foreach (DataColumn column in table.Columns)
                        if (column.DataType != typeof(byte[]))
                            text.AppendLine("  " + column.ColumnName + ": " + row[column]);
                    text.AppendLine();
                }
            }
            return text.ToString();
        }
    }
}
