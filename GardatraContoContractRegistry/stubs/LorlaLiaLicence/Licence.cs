// Stand-in for the LorlaLiaLicence.Licence library of the absent host: the licence of the program's paid
// parts. No licence is present here, so it always refuses (demo mode); nothing bypasses it.
using System.Data.SqlClient;

namespace LorlaLiaLicence.Licence
{
    public class LicenceInformation
    {
        /// <summary>Whether the invoicing part is licensed.</summary>
        public bool IsInvoicing { get; private set; }

        /// <summary>Loads the licence state: without a licence every part stays unlicensed.</summary>
        public void Loaded()
        {
            IsInvoicing = false;
        }
    }

    public static class CheckRecordNumber
    {
        /// <summary>Whether a new record of the avatar type is refused by the demo limit: in demo mode always.</summary>
        public static bool IsRecordLimited(int avatarType, SqlConnection connection)
        {
            return true;
        }
    }
}
