// Stand-in for Gardatra.Base.ActionBase of the absent host libraries: the base of the forms that run one action
// on a list. The action button (OkBtn) calls OnPerformAction, errors are shown, and the form stays open.
using System;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class ActionBase : BaseForm
    {
        public ActionBase()
        {
            OkBtn.Text = "Végrehajtás";
            CancelBtn.Text = "Bezár";
        }

        protected virtual void OnPerformAction()
        {
        }

        protected override void OnOkClick()
        {
            Run(OnPerformAction, "Hiba a művelet közben!");
        }
    }
}
