// The module's image resources (the .resx and its images are not in the checkout): each name the forms use,
// as a blank placeholder image.
using System.Drawing;

namespace Gardatra.Conto.ContractRegistry.Properties
{
    internal class Resources
    {
        private static Bitmap Blank()
        {
            return new Bitmap(16, 16);
        }

        internal static Bitmap Kereses { get { return Blank(); } }
        internal static Bitmap arrow_left { get { return Blank(); } }
        internal static Bitmap blog { get { return Blank(); } }
        internal static Bitmap database_add { get { return Blank(); } }
        internal static Bitmap delete { get { return Blank(); } }
        internal static Bitmap file_scan { get { return Blank(); } }
        internal static Bitmap open { get { return Blank(); } }
        internal static Bitmap rec_cancel { get { return Blank(); } }
        internal static Bitmap rec_new { get { return Blank(); } }
        internal static Bitmap rec_save { get { return Blank(); } }
        internal static Bitmap refresh5 { get { return Blank(); } }
        internal static Bitmap rename { get { return Blank(); } }
        internal static Bitmap row_remove { get { return Blank(); } }
        internal static Bitmap save { get { return Blank(); } }
        internal static Bitmap select_disable_single { get { return Blank(); } }
        internal static Bitmap signature { get { return Blank(); } }
    }
}
