namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Period codes of the invoicing set-up; PeriodType matches the ids of PeriodTypes.PeriodNames.
    /// </summary>
    public static class ConstantVariable
    {
        public enum PeriodType { weekday = 1, tenweekday = 2, monthly = 3, quarter = 4, semiannual = 5, year = 6 }

        /// <summary>Day counts of the day-based periods.</summary>
        public enum DaysFromCurrentType { week = 7, tenweek = 10 }
    }
}
