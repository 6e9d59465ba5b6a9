// Stand-ins for ReportTypes, ReportEmptyException and the report loader of Gardatra.Conto.Report in the absent
// host libraries.
using System;
using System.Data;
using CrystalDecisions.CrystalReports.Engine;

namespace Gardatra.Conto.Report
{
    /// <summary>The report kinds; the int value is Report.ReportTypeId.</summary>
    public class ReportTypes
    {
        public enum Value
        {
            contract = 1
        }
    }

    /// <summary>Thrown when a report has no data to print.</summary>
    public class ReportEmptyException : Exception
    {
        public ReportEmptyException()
            : base("A nyomtatandó adat üres.")
        {
        }
    }

    /// <summary>Loads the report of a report kind and gives it its data and languages.</summary>
    public class ReportLoader
    {
        private readonly ReportDocument mReportDoc = new ReportDocument();

        public ReportLoader(ReportTypes.Value reportType)
        {
            mReportDoc.Name = reportType.ToString();
        }

        /// <summary>The language of the report's fixed texts.</summary>
        public string LanguageId { get; set; }

        /// <summary>The second (foreign) language of a bilingual report.</summary>
        public string ForeignLanguageId { get; set; }

        public ReportDocument ReportDoc
        {
            get { return mReportDoc; }
        }

        public void SetData(DataSet dataSet)
        {
            mReportDoc.SetDataSource(dataSet);
        }
    }
}
