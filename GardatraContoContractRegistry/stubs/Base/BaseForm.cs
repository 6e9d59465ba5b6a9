// Part of the Gardatra.Base stand-in (absent host libraries): what DialogBase, BrowserBase and ActionBase share.
// The panels (MainPanel > DataPanel, FunctionPanel > FunctionSeparatorPanel, ButtonsPanel > OkBtn, CancelBtn),
// the form's own database connection (closed between operations), SafeLoad run on Load with its errors shown,
// and the keyboard commands of formManager.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Base
{
    public class BaseForm : Form
    {
        protected BasePanel MainPanel;
        protected BasePanel DataPanel;
        protected BasePanel FunctionPanel;
        protected BasePanel FunctionSeparatorPanel;
        protected BasePanel ButtonsPanel;
        protected Button OkBtn;
        protected Button CancelBtn;
        protected FormManager formManager;
        private Label mInfoLabel;
        private SqlConnection mConnection;

        public BaseForm()
        {
            formManager = new FormManager();
            MainPanel = new BasePanel { Name = "MainPanel", Dock = DockStyle.Fill };
            DataPanel = new BasePanel { Name = "DataPanel", Dock = DockStyle.Fill };
            FunctionPanel = new BasePanel { Name = "FunctionPanel", Dock = DockStyle.Bottom, Height = 39 };
            FunctionSeparatorPanel = new BasePanel
            {
                Name = "FunctionSeparatorPanel", Dock = DockStyle.Top, Height = 1, BackColor = Color.FromArgb(173, 168, 153)
            };
            ButtonsPanel = new BasePanel { Name = "ButtonsPanel", Dock = DockStyle.Right, Width = 187 };
            OkBtn = new Button { Name = "OkBtn", Text = "OK", Location = new Point(6, 8), Size = new Size(85, 25) };
            CancelBtn = new Button { Name = "CancelBtn", Text = "Mégse", Location = new Point(97, 8), Size = new Size(85, 25) };
            mInfoLabel = new Label { Name = "InfoLabel", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };
            ButtonsPanel.Controls.Add(OkBtn);
            ButtonsPanel.Controls.Add(CancelBtn);
            FunctionPanel.Controls.Add(mInfoLabel);
            FunctionPanel.Controls.Add(ButtonsPanel);
            FunctionPanel.Controls.Add(FunctionSeparatorPanel);
            MainPanel.Controls.Add(DataPanel);
            MainPanel.Controls.Add(FunctionPanel);
            Controls.Add(MainPanel);
            OkBtn.Click += delegate (object sender, EventArgs e) { OnOkClick(); };
            CancelBtn.Click += delegate (object sender, EventArgs e) { OnCancelClick(); };
            StartPosition = FormStartPosition.CenterParent;
            Font = new Font("Tahoma", 8.25F);
        }

        /// <summary>The form's connection (from ConnectionManager); the base leaves it closed.</summary>
        protected SqlConnection Connection
        {
            get
            {
                if (mConnection == null)
                    SetConnection();
                return mConnection;
            }
        }

        /// <summary>Gives the form a new, closed connection to the current database.</summary>
        protected void SetConnection()
        {
            if (mConnection != null)
                mConnection.Dispose();
            mConnection = Gardatra.Db.ConnectionManager.GetSqlConnection();
        }

        /// <summary>The line of information on the left of the function panel.</summary>
        public bool ShowInfoLabel
        {
            get { return mInfoLabel.Visible; }
            set { mInfoLabel.Visible = value; }
        }

        public bool ShowSettingsBtn { get; set; }

        public bool ShowFormStateMenu { get; set; }

        /// <summary>Loads the form's data; called on Load, its errors are shown and the form closes.</summary>
        protected virtual void SafeLoad()
        {
        }

        protected virtual void OnOkClick()
        {
        }

        protected virtual void OnCancelClick()
        {
            Finish(DialogResult.Cancel);
        }

        /// <summary>Ends the form with result: a modal one returns it, a modeless one closes.</summary>
        protected void Finish(DialogResult result)
        {
            DialogResult = result;
            if (!Modal)
                Close();
        }

        protected override void OnLoad(EventArgs e)
        {
            if (!DesignMode && !Run(SafeLoad, "Hiba az adatok betöltése közben!"))
            {
                if (Modal)
                    DialogResult = DialogResult.Cancel;
                else
                    BeginInvoke(new MethodInvoker(Close));
                return;
            }
            base.OnLoad(e);
        }

        /// <summary>Runs work; shows an InvalidValueException as a warning, other errors as errors.</summary>
        protected bool Run(MethodInvoker work, string errorText)
        {
            try
            {
                work();
                return true;
            }
            catch (InvalidValueException ex)
            {
                CMessageBox.Warning(this, ex.Message);
            }
            catch (Exception ex)
            {
                CMessageBox.Error(this, errorText, ex.Message);
            }
            finally
            {
                if (mConnection != null && mConnection.State == ConnectionState.Open)
                    mConnection.Close();
            }
            return false;
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (formManager.ProcessKey(this, keyData))
                return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && mConnection != null)
                mConnection.Dispose();
            base.Dispose(disposing);
        }
    }
}
