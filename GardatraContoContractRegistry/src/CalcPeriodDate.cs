/*
 * Shifts a date by side steps of the chosen period type; a negative side moves it back.
 */
using System;

namespace Gardatra.Conto.ContractRegistry
{
    class CalcPeriodDate
    {
        public DateTime Value(int period, DateTime dt,int side)
        {
            // Starting from dt means an unrecognised period code returns the date unchanged.
            DateTime expDate = dt;
            switch (period)
            {
                case (int)ConstantVariable.PeriodType.weekday:
                    expDate = dt.AddDays(side * (int)ConstantVariable.DaysFromCurrentType.week);
                    break;
                case (int)ConstantVariable.PeriodType.tenweekday:
                    expDate = dt.AddDays(side * (int)ConstantVariable.DaysFromCurrentType.tenweek);
                    break;
                case (int)ConstantVariable.PeriodType.monthly:
                    // AddMonths clamps to the target month's last day, so 31 January with side 1
                    // gives 28 or 29 February.
                    expDate = dt.AddMonths(side);
                    break;
                case (int)ConstantVariable.PeriodType.quarter:
                    // Quarters and half-years are counted as 3 and 6 months, so they get the same
                    // month-end clamping.
                    expDate = dt.AddMonths(side * 3);
                    break;
                case (int)ConstantVariable.PeriodType.semiannual:
                    expDate = dt.AddMonths(side * 6);
                    break;
                case (int)ConstantVariable.PeriodType.year:
                    expDate = dt.AddYears(side);
                    break;
            }
            return expDate;
        }
    }
}
