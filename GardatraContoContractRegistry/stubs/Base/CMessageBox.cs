// Stand-in for Gardatra.Base.CMessageBox of the absent host libraries: the host's standard message boxes.
// Tests run headless, where a modal box would hang: they set CMessageBox.Handler (per thread), which then gets
// every message instead of a MessageBox and answers it.
using System;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public static class CMessageBox
    {
        public const string MsgErrNotNull = "Kötelező adat nincs kitöltve!";
        public const string MsgErrSave = "Hiba történt a mentés közben!";
        public const string CapWarning = "Figyelmeztetés";
        public const string CapError = "Hiba";
        public const string CapInfo = "Információ";

        /// <summary>
        /// When set (on the calling thread), receives every message in place of a MessageBox and returns the answer.
        /// </summary>
        [ThreadStatic]
        public static Func<Message, DialogResult> Handler;

        /// <summary>One message as shown: the text, its detail line, caption, buttons and icon.</summary>
        public class Message
        {
            public string Text;
            public string Detail;
            public string Caption;
            public MessageBoxButtons Buttons;
            public MessageBoxIcon Icon;

            public override string ToString()
            {
                return string.IsNullOrEmpty(Detail) ? Text : Text + Environment.NewLine + Detail;
            }
        }

        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons,
            MessageBoxIcon icon, MessageBoxDefaultButton defaultButton, string detail)
        {
            Message msg = new Message { Text = text, Detail = detail, Caption = caption, Buttons = buttons, Icon = icon };
            if (Handler != null)
                return Handler(msg);
            return owner == null
                ? MessageBox.Show(msg.ToString(), caption, buttons, icon, defaultButton)
                : MessageBox.Show(owner, msg.ToString(), caption, buttons, icon, defaultButton);
        }

        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons,
            MessageBoxIcon icon, MessageBoxDefaultButton defaultButton)
        {
            return Show(owner, text, caption, buttons, icon, defaultButton, null);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon,
            MessageBoxDefaultButton defaultButton)
        {
            return Show(null, text, caption, buttons, icon, defaultButton, null);
        }

        public static void Warning(string text)
        {
            Warning(null, text, null);
        }

        public static void Warning(IWin32Window owner, string text)
        {
            Warning(owner, text, null);
        }

        public static void Warning(IWin32Window owner, string text, string detail)
        {
            Show(owner, text, CapWarning, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, detail);
        }

        public static void Warning(IWin32Window owner, Exception ex)
        {
            Warning(owner, ex.Message, null);
        }

        public static void Error(IWin32Window owner, string text, string detail)
        {
            Show(owner, text, CapError, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, detail);
        }

        public static void NoRights()
        {
            NoRights(null);
        }

        public static void NoRights(IWin32Window owner)
        {
            Warning(owner, "Nincs jogosultsága ehhez a művelethez!");
        }

        public static void Success()
        {
            Success(null, "A művelet sikeresen befejeződött.");
        }

        public static void Success(IWin32Window owner, string text)
        {
            Show(owner, text, CapInfo, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, null);
        }
    }
}
