// Stand-in for Gardatra.Util.DateUtils of the absent host libraries: day bounds for date filters.
using System;

namespace Gardatra.Util
{
    public static class DateUtils
    {
        /// <summary>Midnight at the start of the day.</summary>
        public static DateTime StartOfDay(DateTime date)
        {
            return date.Date;
        }

        /// <summary>The last moment of the day.</summary>
        public static DateTime EndOfDay(DateTime date)
        {
            return date.Date.AddDays(1).AddTicks(-1);
        }

        /// <summary>A bound editor value: null or DBNull gives null, a date its start of day.</summary>
        public static DateTime? StartOfDay(object date)
        {
            if (date == null || date is DBNull)
                return null;
            return StartOfDay(Convert.ToDateTime(date));
        }

        /// <summary>A bound editor value: null or DBNull gives null, a date its last moment.</summary>
        public static DateTime? EndOfDay(object date)
        {
            if (date == null || date is DBNull)
                return null;
            return EndOfDay(Convert.ToDateTime(date));
        }
    }
}
