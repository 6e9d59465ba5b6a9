// Part of the Gardatra.Base stand-in (absent host libraries): the form bases' keyboard command component
// (field formManager). The form raises FormRefresh on F5 and FormChangeLog on Ctrl+F12.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class FormManager : Component
    {
        public event EventHandler FormRefresh;
        public event EventHandler FormChangeLog;

        /// <summary>Raises the event of keyData; true when one was raised.</summary>
        public bool ProcessKey(Form form, Keys keyData)
        {
            EventHandler handler = keyData == Keys.F5 ? FormRefresh
                : keyData == (Keys.Control | Keys.F12) ? FormChangeLog : null;
            if (handler == null)
                return false;
            handler(form, EventArgs.Empty);
            return true;
        }
    }
}
