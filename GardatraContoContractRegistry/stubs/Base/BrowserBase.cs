// Stand-in for Gardatra.Base.BrowserBase of the absent host libraries: the base of the record lists.
// Shown modeless it is a list; SafeShowDialog (or ShowDialog) shows it as a picker: OK visible, OkBtn_Click ends it
// with OK and the form is not disposed, so the caller reads the picked record afterwards. Also the standard record
// messages.
using System;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class BrowserBase : BaseForm
    {
        protected BasePanel FilterPanel;
        protected BasePanel SelectPanel;

        public BrowserBase()
        {
            FilterPanel = new BasePanel { Name = "FilterPanel", Dock = DockStyle.Bottom, Height = 78 };
            SelectPanel = new BasePanel { Name = "SelectPanel", Dock = DockStyle.Top, Height = 40 };
            MainPanel.Controls.Add(SelectPanel);
            MainPanel.Controls.Add(FilterPanel);
            MainPanel.Controls.SetChildIndex(FunctionPanel, MainPanel.Controls.Count - 1);
            OkBtn.Visible = false;
            CancelBtn.Visible = false;
        }

        /// <summary>Shows the browser as a picker (OK and Cancel visible); OK means a record was picked.</summary>
        public DialogResult SafeShowDialog()
        {
            OkBtn.Visible = true;
            CancelBtn.Visible = true;
            CancelButton = CancelBtn;
            return ShowDialog();
        }

        /// <summary>A browser shown modally by ShowDialog is a picker too (OK and Cancel visible).</summary>
        protected override void OnLoad(EventArgs e)
        {
            if (Modal)
            {
                OkBtn.Visible = true;
                CancelBtn.Visible = true;
                CancelButton = CancelBtn;
            }
            base.OnLoad(e);
        }

        protected void OkBtn_Click(object sender, EventArgs e)
        {
            Finish(DialogResult.OK);
        }

        protected override void OnOkClick()
        {
            OkBtn_Click(OkBtn, EventArgs.Empty);
        }

        /// <summary>Asks whether the record described by recInfo may be deleted.</summary>
        protected bool ConfirmRecDelete(string recInfo)
        {
            return CMessageBox.Show(this, "Biztosan törli a kijelölt tételt?", "Törlés", MessageBoxButtons.YesNo,
                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, recInfo) == DialogResult.Yes;
        }

        /// <summary>Tells the user when a record could not be opened because another user changed or deleted it.</summary>
        protected void ShowRecDetailResult(RecResults result)
        {
            ShowRecResult(result, null);
        }

        /// <summary>Tells the user when a record was not deleted because another user changed or deleted it first.</summary>
        protected void ShowRecDeleteResult(RecResults result, string recInfo)
        {
            ShowRecResult(result, recInfo);
        }

        private void ShowRecResult(RecResults result, string recInfo)
        {
            if (result == RecResults.Deleted)
                CMessageBox.Warning(this, "A tételt időközben egy másik felhasználó törölte.", recInfo);
            else if (result == RecResults.TimeStampChanged)
                CMessageBox.Warning(this, "A tételt időközben egy másik felhasználó módosította. Frissítse a listát!", recInfo);
        }
    }
}
