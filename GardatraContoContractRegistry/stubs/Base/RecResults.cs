// Stand-in for Gardatra.Base.RecResults of the absent host libraries: the outcome of a record operation in a
// browser. OK must be 0 (ContarctBrowser starts from `RecResults res = 0`); the other spellings the module uses
// are aliases of one value each.
namespace Gardatra.Base
{
    public enum RecResults
    {
        OK = 0,
        Ok = OK,
        Refreshed,
        Insert,
        Invalid,
        Deleted,
        TimeStampChanged,
        recUnchanged,
        recNoChanges,
        recChanged,
        recDeleted,
        recDELETED = recDeleted,
        recNULL
    }
}
