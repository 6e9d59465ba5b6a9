// Stand-in for Gardatra.Util.VoucherNumber of the absent host libraries: lays out a voucher number from its
// parts (sign, year, counter) in one of the number formats.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Gardatra.Util
{
    public class VoucherNumber
    {
        /// <summary>The order of the parts; the stored setting is the int value (the database's VoucherNumFormat uses the same).</summary>
        public enum Formats
        {
            SignCounterYear = 1,
            YearSignCounter = 2,
            SignYearCounter = 3,
            CounterSignYear = 4
        }

        /// <summary>A combo item; Id is the int that the settings column stores, so a bound combo finds it.</summary>
        public class FormatName
        {
            public int Id { get; set; }
            public string Name { get; set; }
        }

        public static string ValueMember { get { return "Id"; } }
        public static string DisplayMember { get { return "Name"; } }

        /// <summary>The formats with their names, for a combo box.</summary>
        public static BindingSource NamesBindingSource
        {
            get
            {
                List<FormatName> names = new List<FormatName>();
                names.Add(new FormatName { Id = (int)Formats.SignCounterYear, Name = "Előtag, sorszám, év" });
                names.Add(new FormatName { Id = (int)Formats.YearSignCounter, Name = "Év, előtag, sorszám" });
                names.Add(new FormatName { Id = (int)Formats.SignYearCounter, Name = "Előtag, év, sorszám" });
                names.Add(new FormatName { Id = (int)Formats.CounterSignYear, Name = "Sorszám, előtag, év" });
                return new BindingSource(names, null);
            }
        }

        public Formats Format { get; set; }
        public int Counter { get; set; }
        public int Digits { get; set; }
        public string SeparatorFirst { get; set; }
        public string SeparatorLast { get; set; }
        public int Year { get; set; }
        public string Sign { get; set; }

        /// <summary>
        /// The formatted number: the counter padded with zeros to Digits, the parts joined by the first and the
        /// last separator in the order of Format; a year of 0 is left out together with the separator before it.
        /// </summary>
        public override string ToString()
        {
            string counter = Counter.ToString().PadLeft(Digits, '0');

            string sign = Sign ?? string.Empty;
            string first = SeparatorFirst ?? string.Empty;
            string last = SeparatorLast ?? string.Empty;
            string year = Year == 0 ? string.Empty : Year.ToString();
            switch (Format)
            {
                case Formats.YearSignCounter:
                    return year + (year.Length == 0 ? "" : first) + sign + last + counter;
                case Formats.SignYearCounter:
                    return sign + (year.Length == 0 ? "" : first + year) + last + counter;
                case Formats.CounterSignYear:
                    return counter + first + sign + (year.Length == 0 ? "" : last + year);
                default:
                    return sign + first + counter + (year.Length == 0 ? "" : last + year);
            }
        }
    }
}
