// Stand-in for Gardatra.Conto.Report.Reports.ReplaceReportFormula of the absent host libraries: sets the text
// of a report formula, as a quoted string literal of the report language.
using CrystalDecisions.CrystalReports.Engine;

namespace Gardatra.Conto.Report.Reports
{
    public static class ReplaceReportFormula
    {
        public static void Text(ReportDocument report, string formulaName, string text)
        {
            report.Formulas[formulaName] = "\"" + (text ?? string.Empty).Replace("\"", "\"\"") + "\"";
        }
    }
}
