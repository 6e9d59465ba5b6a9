// Stand-in for Gardatra.Conto.Data.Globals of the absent host libraries: the program's current state.
using System;

namespace Gardatra.Conto.Data
{
    public static class Globals
    {
        /// <summary>The id of the tax year that contains today (0 when there is none).</summary>
        public static int CurrentTaxYearId
        {
            get
            {
                TaxYear taxYear = new TaxYear();
                taxYear.Load(DateTime.Today);
                return taxYear.Id;
            }
        }
    }
}
