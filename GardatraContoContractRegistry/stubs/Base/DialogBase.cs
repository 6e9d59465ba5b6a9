// Stand-in for Gardatra.Base.DialogBase of the absent host libraries: the base of the record dialogs.
// OK runs HasChanges (once) -> OnPreValidate -> AcceptChanges and ends with OK only after a successful save;
// an InvalidValueException or a save error is shown and the dialog stays open. Cancel (or closing the window)
// runs RejectChanges. ReadOnly makes the editors read-only and disables OK, so nothing is saved.
using System;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class DialogBase : BaseForm
    {
        private bool mSaved;

        public DialogBase()
        {
            CancelBtn.DialogResult = DialogResult.None;
            CancelButton = CancelBtn;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
        }

        /// <summary>Blocks editing and saving; set by callers before the dialog is shown.</summary>
        public bool ReadOnly { get; set; }

        /// <summary>True when the dialog makes a new record.</summary>
        public bool IsNewRec { get; set; }

        public DialogResult SafeShowDialog()
        {
            return ShowDialog();
        }

        public DialogResult SafeShowDialog(IWin32Window owner)
        {
            return ShowDialog(owner);
        }

        protected virtual bool HasChanges()
        {
            return false;
        }

        protected virtual void OnPreValidate()
        {
        }

        protected virtual void AcceptChanges()
        {
        }

        protected virtual void RejectChanges()
        {
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (ReadOnly)
            {
                LockEditors(DataPanel);
                OkBtn.Enabled = false;
            }
        }

        /// <summary>The OK protocol; the dialog ends with OK only when the changes were saved.</summary>
        protected override void OnOkClick()
        {
            if (ReadOnly)
                return;
            bool saved = Run(delegate
            {
                if (HasChanges())
                {
                    OnPreValidate();
                    AcceptChanges();
                    mSaved = true;
                }
            }, CMessageBox.MsgErrSave);
            if (saved)
                Finish(mSaved ? DialogResult.OK : DialogResult.Cancel);
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            if (!e.Cancel && DialogResult != DialogResult.OK)
                Run(RejectChanges, "Hiba a módosítások elvetése közben!");
        }

        private static void LockEditors(Control parent)
        {
            foreach (Control control in parent.Controls)
            {
                if (control is TextBoxBase)
                    ((TextBoxBase)control).ReadOnly = true;
                else if (control is DataGridView)
                {
                    DataGridView grid = (DataGridView)control;
                    grid.ReadOnly = true;
                    grid.AllowUserToAddRows = grid.AllowUserToDeleteRows = false;
                }
                else if (control is ComboBox || control is CheckBox || control is RadioButton
                    || control is DateTimePicker || control is NumericUpDown)
                    control.Enabled = false;
                else
                    LockEditors(control);
            }
        }
    }
}
