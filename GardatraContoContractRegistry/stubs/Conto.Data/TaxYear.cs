// Stand-in for Gardatra.Conto.Data.TaxYear of the absent host libraries: a tax year of the host table
// TaxYear (Id, Name, StartDate, EndDate).
using System;
using System.Data;

namespace Gardatra.Conto.Data
{
    public class TaxYear
    {
        public int Id { get; private set; }
        public DateTime StartDate { get; private set; }
        public DateTime EndDate { get; private set; }

        /// <summary>Loads the tax year that contains date; with none, Id is 0 and the dates are MinValue.</summary>
        public void Load(DateTime date)
        {
            DataTable table = Gardatra.Util.HostSql.Query(
                "SELECT Id, StartDate, EndDate FROM TaxYear WHERE StartDate <= @Date AND EndDate >= @Date ORDER BY StartDate",
                "@Date", date.Date);
            Id = 0;
            StartDate = DateTime.MinValue;
            EndDate = DateTime.MinValue;
            if (table.Rows.Count == 0)
                return;
            Id = Convert.ToInt32(table.Rows[0]["Id"]);
            StartDate = Convert.ToDateTime(table.Rows[0]["StartDate"]);
            EndDate = Convert.ToDateTime(table.Rows[0]["EndDate"]);
        }
    }
}
