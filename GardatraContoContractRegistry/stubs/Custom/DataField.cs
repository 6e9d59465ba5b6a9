// Part of the Gardatra.Custom stand-in (absent host libraries): an editor's DataField, whose IsNull tells whether
// the editor holds no value.
using System;

namespace Gardatra.Custom
{
    public class DataField
    {
        private readonly Func<object> mValue;

        public DataField(Func<object> value)
        {
            mValue = value;
        }

        public bool IsNull
        {
            get
            {
                object value = mValue();
                return value == null || value == DBNull.Value;
            }
        }
    }
}
