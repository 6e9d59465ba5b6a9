// Part of the Gardatra.Base stand-in (absent host libraries): the panels of the form bases. The module's
// designers cast them to ISupportInitialize (BeginInit/EndInit), so they implement it.
using System.ComponentModel;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class BasePanel : Panel, ISupportInitialize
    {
        public void BeginInit()
        {
            SuspendLayout();
        }

        public void EndInit()
        {
            ResumeLayout(false);
        }
    }
}
