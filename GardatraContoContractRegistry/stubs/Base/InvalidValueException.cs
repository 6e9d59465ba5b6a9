// Stand-in for Gardatra.Base.InvalidValueException of the absent host libraries: a validation failure whose
// message the form bases show as a warning (the dialog stays open).
using System;

namespace Gardatra.Base
{
    public class InvalidValueException : Exception
    {
        public InvalidValueException(string message)
            : base(message)
        {
        }
    }
}
