/*
 * A search form over contracts: SafeLoad fills the status, keyword and contract-file pick lists,
 * and Refill turns every filter control into a query value and reloads the ContractBrowser table
 * that the grid shows through contractBrowserBindingSource. A refresh from the grid and one from
 * the form manager both run Refill. The open, shipment and blog actions take keys from the
 * selected row's hidden Id, AvatarId and ContractFileId columns, and each checks the user's right
 * through RightToContract before opening a window. Nothing is shown in the grid until the first
 * Refill has run.
 */
using System;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using Gardatra.Base;
using Gardatra.Db;
using Gardatra.Conto.Login;
using Gardatra.Util;
using Gardatra.Custom;
using Gardatra.Conto.Partner;

namespace Gardatra.Conto.ContractRegistry
{
	/// <summary>
	/// Derives from BrowserBase and overrides SafeLoad; the grid is fed only from
	/// contractDataMiningDataSet.ContractBrowser, so every result change goes through Refill.
	/// </summary>
	public class ContractDataMining : BrowserBase
	{
		/// <summary>
		/// Grid whose current row supplies every id the row actions use; MultiSelect is off, so
		/// CurrentRow is the single row acted on.
		/// </summary>
		private Gardatra.Custom.CBrowserGrid Browser;
		private Gardatra.Custom.BrowserToolStrip browserToolStrip;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.Label PartnerNameLabel;
		private System.Windows.Forms.Label VouchernumLabel;
		private Gardatra.Custom.CComboBox ContractFileCombo;
		private Gardatra.Custom.FComboBox IdentifierCombo;
		private Gardatra.Custom.TextEdit IdentifierFilterEdit;
		private Gardatra.Conto.Partner.PartnerEdit PartnerEdit;
		private Gardatra.Conto.Partner.PartnerColumn partnerIdColumn;
		private System.Windows.Forms.ToolStripButton ShowPackageBtn;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripButton BlogBtn;
		private ContractDataMiningDataSet contractDataMiningDataSet;
		private System.Windows.Forms.BindingSource contractBrowserBindingSource;
		/// <summary>
		/// Refill passes fifteen filter values to its Fill, in a fixed positional order.
		/// </summary>
		private Gardatra.Conto.ContractRegistry.ContractDataMiningDataSetTableAdapters.ContractBrowserTableAdapter contractBrowserTableAdapter;
		private System.Windows.Forms.BindingSource contractFileBindingSource;
		/// <summary>
		/// Fills the ContractFile table that contractFileBindingSource feeds to ContractFileCombo,
		/// with Id as the value and Name as the shown text.
		/// </summary>
		private Gardatra.Conto.ContractRegistry.ContractDataMiningDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
		private Gardatra.Custom.CComboBox ProcessStatusCombo;
		private System.Windows.Forms.Label ProcessStatusLabel;
		private System.Windows.Forms.Label FileLabel;
		private System.Windows.Forms.Label KeywordLabel;
		private Gardatra.Custom.CComboBox KeywordCombo;
		private System.Windows.Forms.Label FromDateLabel;
		private Gardatra.Custom.DateEdit ToDate;
		private Gardatra.Custom.DateEdit FromDate;
		private Gardatra.Custom.FComboBox SubjectCombo;
		private System.Windows.Forms.Label SubjectLabel;
		private Gardatra.Custom.TextEdit SubjectTextEdit;
		private System.Windows.Forms.Label ContractNameLabel;
		private Gardatra.Custom.FComboBox NameFilterCombo;
		private Gardatra.Custom.TextEdit NameFilterEdit;
		private Gardatra.Custom.FComboBox TodoFilterCombo;
		private Gardatra.Custom.TextEdit TodoNameFilterEdit;
		private System.Windows.Forms.Label TodoNameLabel;
		private System.Windows.Forms.Label ToDateLabel;
		private System.Windows.Forms.Label NoteLabel;
		private System.Windows.Forms.Label msLabel;
		private System.Windows.Forms.Label EventLabel;
		private System.Windows.Forms.TextBox NoteTextBox;
		private System.Windows.Forms.Label BlogLabel;
		private System.Windows.Forms.TextBox BlogTextBox;
		private System.Windows.Forms.TextBox EventTextBox;
		private System.Windows.Forms.TextBox SmsTextBox;
		private System.Windows.Forms.DataGridViewTextBoxColumn contractFileNameColumn;
		private Gardatra.Custom.DateColumn voucherDateColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn voucherNumColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn contractNamexColumn;
		private System.Windows.Forms.DataGridViewTextBoxColumn partnerNameColumn;
		private System.Windows.Forms.DataGridViewComboBoxColumn processStatusColumn;
		/// <summary>
		/// Bound to the same ProcessStatus field as processStatusColumn and shown as a narrow
		/// 30-pixel column beside it.
		/// </summary>
		private ProcessStatusRowStateColumn processStatusIdColumn;
		/// <summary>
		/// This column and the two below are hidden keys; the handlers cast their cells straight to
		/// int, so each loaded row is expected to carry a value in them.
		/// </summary>
		private Gardatra.Custom.IdentityColumn idColumn;
		private Gardatra.Custom.IdentityColumn avatarIdColumn;
		private Gardatra.Custom.IdentityColumn contractFileIdColumn;
		private System.Windows.Forms.Label ContractTextLabel;
		private Gardatra.Custom.TextEdit FileContentTextEdit;

		/// <summary>
		/// Reads the hidden idColumn of the selected row, the same cell RightToContract and the
		/// open handlers read.
		/// </summary>
		public int ContractId
		{
			get
			{
				int Result = 0;
				// Returns 0 when no row is selected.
				if (Browser.CurrentRow != null)
				{
					Result = (int) Browser.CurrentRow.Cells[this.idColumn.Index].Value;
				}
				return Result;
			}
		}

		/// <summary>
		/// Reads the column bound to the ContractName field of the selected row.
		/// </summary>
		public string ContractName
		{
			get
			{
				string Result = string.Empty;
				// Returns an empty string when no row is selected.
				if (Browser.CurrentRow != null)
				{
					Result = (string) Browser.CurrentRow.Cells[this.contractNamexColumn.Index].Value;
				}
				return Result;
			}
		}

		private LorlaLiaLicence.Licence.LicenceInformation li = new LorlaLiaLicence.Licence.LicenceInformation();
		/// <summary>
		/// Asked by RightToContract for the current user's right on one contract Id.
		/// </summary>
		private ContractUserRight right = new ContractUserRight();
		private SettingsValue sv = new SettingsValue();
		/// <summary>
		/// One instance is shared by every Refill call, started before the filters are read.
		/// </summary>
		private WaitBox waitBox = new WaitBox();

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		public ContractDataMining()
		{
			InitializeComponent();
			// The connection is set only after InitializeComponent has created the table adapters
			// and the data set.
			base.SetConnection();
		}
        
		#region Load

		private void ContractDataMining_Load(object sender, EventArgs e)
		{

		}

		/// <summary>
		/// Both the grid's status column and the status filter combo take their list from
		/// ProcessStatusTypes, so a status shown in a row can also be picked as a filter value.
		/// </summary>
		protected override void SafeLoad()
		{

			// The grid column shows each row's ProcessStatus value as its display name taken from
			// this list.
			this.processStatusColumn.DataSource = ProcessStatusTypes.Names; 
			this.processStatusColumn.ValueMember = ProcessStatusTypes.ValueMember;
			this.processStatusColumn.DisplayMember = ProcessStatusTypes.DisplayMember;

			//Szűrés
			this.ProcessStatusCombo.DataSource = ProcessStatusTypes.Names; 
			this.ProcessStatusCombo.ValueMember = ProcessStatusTypes.ValueMember;
			this.ProcessStatusCombo.DisplayMember = ProcessStatusTypes.DisplayMember;
			// Starts with no status selected, so Refill sends -1 and the list is not limited by
			// status until the user picks one.
			this.ProcessStatusCombo.SelectedIndex = -1;

			// The key word filter lists the key words (the same list as the contract card's), none picked.
			ContractDialogDataSet.KeyWordDataTable keyWords = new ContractDialogDataSet.KeyWordDataTable();
			// A new adapter fills a local table, and the combo's DataSource is the only place this
			// form keeps it.
			new ContractDialogDataSetTableAdapters.KeyWordTableAdapter().Fill(keyWords);
			this.KeywordCombo.DataSource = keyWords;
			this.KeywordCombo.SelectedIndex = -1;



			// Must run before the count check below, which decides preselection from the filled
			// rows; for example, a single file with Id 7 becomes the selection and Refill then
			// passes 7.
			this.contractFileTableAdapter.Fill(this.contractDataMiningDataSet.ContractFile);
			// With exactly one contract file, it is preselected and searches are limited to it.
			// With none or several, nothing is selected and Refill passes 0.
			if (this.contractDataMiningDataSet.ContractFile.Rows.Count == 1)
			{
				this.ContractFileCombo.SelectedValue = this.contractDataMiningDataSet.ContractFile.Rows[0][this.contractDataMiningDataSet.ContractFile.IdColumn];
			}
			else
			{
				this.ContractFileCombo.SelectedIndex = -1;
			}

			sv.Load();
		}
		#endregion Load

		#region Refill
		/// <summary>
		/// Reads every filter control, turns empty ones into neutral values and reloads the grid
		/// from contractBrowserTableAdapter. The adapter has ClearBeforeFill set, so earlier
		/// results are replaced, not appended.
		/// </summary>
		private void Refill()
		{
			waitBox.Line = "Adatbázis keresési folyamat";
			// Started before any control is read, so reading the filters and running the query
			// both happen while the box is up.
			waitBox.Start("Hosszantartó művelet", true);
			// Stays 0 when no file is selected. The same 0 default applies to keywordId and to
			// partnerId when the partner box is empty.
			int contractFileId = 0;

			// ContractFileCombo's ValueMember is Id, so SelectedValue holds the file's int Id.
			if (this.ContractFileCombo.SelectedValue != null) contractFileId = (int)this.ContractFileCombo.SelectedValue;



			// The match mode chosen in each FComboBox decides how SqlFilter shapes the typed text,
			// so these four filters follow the user's chosen mode rather than a fixed
			// contains-match.
			String IdentifierFilter = SqlFilter.BuildFilter(this.IdentifierCombo.FilterType, this.IdentifierFilterEdit.Text);
			String SubjectFilter = SqlFilter.BuildFilter(this.SubjectCombo.FilterType, this.SubjectTextEdit.Text);
			String ContractNameFilter = SqlFilter.BuildFilter(this.NameFilterCombo.FilterType, this.NameFilterEdit.Text);
			String TodoFilter = SqlFilter.BuildFilter(this.TodoFilterCombo.FilterType, this.TodoNameFilterEdit.Text);




			// Declared nullable but set only to 0 or to the partner's value, so the adapter never
			// receives null here.
			Int32? partnerId = 0;
			// The partner value is read only when the box has text. An empty box leaves partnerId
			// at 0.
			if (PartnerEdit.TextLength > 0) partnerId = (Int32)PartnerEdit.Value;

			// -1 is the no-status value; picking a status with Id 2, for example, sends 2.
			int processStatus = -1;
			if (this.ProcessStatusCombo.SelectedValue != null) processStatus = (Int32)this.ProcessStatusCombo.SelectedValue;

			// KeywordCombo's ValueMember is Id, so a picked key word sends its Id and no pick
			// sends 0.
			int keywordId = 0;
			if (this.KeywordCombo.SelectedValue != null) keywordId = (Int32)this.KeywordCombo.SelectedValue;

			// An empty FromDate is passed to Fill as null rather than as a default date.
			DateTime? fromDate = null;
			if (!this.FromDate.DataField.IsNull) fromDate = (DateTime)this.FromDate.Value;
			DateTime? toDate = null;
			// The upper bound is moved to the end of its day so contracts dated on the last day
			// still match. For example, picking 2020-03-05 as the end date keeps items timestamped
			// that afternoon.
			if (!this.ToDate.DataField.IsNull) toDate = DateUtils.EndOfDay((DateTime)this.ToDate.Value);

			// Each free-text filter starts as "%" so an empty box matches any text. Typed text is
			// wrapped as a contains pattern, for example "rent" becomes "%rent%".
			string NoteFilter = "%";
			// The typed text goes into the pattern as it is, so a % or _ the user types also acts
			// as a wildcard.
			if (NoteTextBox.TextLength > 0)
				NoteFilter += NoteTextBox.Text + "%";

			string smsFilter = "%";
			if (SmsTextBox.TextLength > 0)
				smsFilter += SmsTextBox.Text + "%";

			string blogFilter = "%";
			if (BlogTextBox.TextLength > 0)
				blogFilter += BlogTextBox.Text + "%";

			string eventFilter = "%";
			if (EventTextBox.TextLength > 0)
				eventFilter += EventTextBox.Text + "%";

			// The same contains pattern is built for the digitized attachment text.
			string fileContentFilter = "%";
			if (FileContentTextEdit.TextLength > 0)
				fileContentFilter += FileContentTextEdit.Text + "%";


			// The argument order must match the adapter's Fill signature, because several of these
			// are plain strings and a swap would still compile.
			this.contractBrowserTableAdapter.Fill(this.contractDataMiningDataSet.ContractBrowser, processStatus, keywordId, fromDate, toDate, contractFileId, partnerId, blogFilter, smsFilter, ContractNameFilter, TodoFilter, eventFilter, NoteFilter, SubjectFilter, IdentifierFilter,fileContentFilter);
			// The wait box is shown only while the query runs and is closed once Fill returns.
			waitBox.Stop();

		}
		#endregion Refill

		#region Browser events
		/// <summary>
		/// Both the grid's refresh command and formManager.FormRefresh are wired here, so every
		/// refresh reruns the whole query with the filters as they currently stand.
		/// </summary>
		private void Browser_RecRefreshCommand(object sender, EventArgs e)
		{
			Refill();
		}

		/// <summary>
		/// Details open read-only and only after the access check. The contract file id from the
		/// row is passed along with the contract id.
		/// </summary>
		private void Browser_RecOpenCommand(object sender, EventArgs e)
		{
			if (this.Browser.CurrentRow == null) return;
			ContractDialog contractDialog;
			if (RightToContract() == RightTypes.Value.NoRight)
			{
				CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
				return;
			}
			// The dialog is built from the row's contract Id; ContractFileId is set after
			// construction and before the dialog is shown.
			contractDialog = new ContractDialog((int)Browser.CurrentRow.Cells[this.idColumn.Index].Value);
			contractDialog.ReadOnly = true;
			contractDialog.ContractFileId = (int)Browser.CurrentRow.Cells[this.contractFileIdColumn.Index].Value;
			contractDialog.SafeShowDialog();
		}

		#endregion Browser events
		
		/// <summary>
		/// Follows the same guard order as the open handler: no row, then no right, and each case
		/// returns without opening anything.
		/// </summary>
		private void ShowPackageBtn_Click(object sender, EventArgs e)
		{
			if (this.Browser.CurrentRow == null) return;
			ShowPackegeBrowser showPackageBrowser;
			if (RightToContract() == RightTypes.Value.NoRight)
			{
				CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
				return;
			}
			// The shipment browser is keyed by the row's AvatarId rather than the contract Id, and
			// gets the contract number for display.
			showPackageBrowser= new ShowPackegeBrowser((int)Browser.CurrentRow.Cells[this.avatarIdColumn.Index].Value);
			// The voucher number cell comes from the VoucherNum field and is cast to string.
			showPackageBrowser.VoucherNum = (string) Browser.CurrentRow.Cells[this.voucherNumColumn.Index].Value;
			showPackageBrowser.ShowDialog();
		}
		
		/// <summary>
		/// Keyed by the contract Id, unlike the shipment browser, which takes AvatarId.
		/// </summary>
		private void BlogBtn_Click(object sender, EventArgs e)
		{
			if (this.Browser.CurrentRow == null) return;
			ContractBlog contractBlog;
			if (RightToContract() == RightTypes.Value.NoRight)
			{
				CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
				return;
			}
			contractBlog = new ContractBlog((int)Browser.CurrentRow.Cells[this.idColumn.Index].Value);
			// Blog entries are opened read-only from this search screen as well.
			contractBlog.ReadOnly = true;
			contractBlog.ShowDialog();
		}
		
		/// <summary>
		/// Reads the Id from the current row, so callers must first make sure a row is selected.
		/// Every caller returns early when CurrentRow is null.
		/// </summary>
		private RightTypes.Value RightToContract()
		{
			// Passes the contract Id and the logged-in ContoUser.Id; the three handlers compare
			// the result only with NoRight, so any other value lets their window open.
			return this.right.UserRight((int)Browser.CurrentRow.Cells[this.idColumn.Index].Value, Gardatra.Conto.Login.ContoUser.Id);
		}

		/// <summary>
		/// Wired to formManager.FormChangeLog in InitializeComponent; with no selected row it does
		/// nothing.
		/// </summary>
		private void formManager_FormChangeLog(object sender, EventArgs e)
		{
			if (this.Browser.CurrentRow == null) return;
			// The change log is looked up by AvatarId, the same key the shipment browser uses.
			Gardatra.Conto.Data.ChangeLog.ShowRecordChangeLog((int)Browser.CurrentRow.Cells[this.avatarIdColumn.Index].Value, this);
		}

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components holds the two binding sources created with it, so they are released here
            // before the base form is disposed.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ContractDataMining));
            this.PartnerNameLabel = new System.Windows.Forms.Label();
            this.VouchernumLabel = new System.Windows.Forms.Label();
            this.ContractFileCombo = new Gardatra.Custom.CComboBox();
            this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractDataMiningDataSet = new Gardatra.Conto.ContractRegistry.ContractDataMiningDataSet();
            this.IdentifierCombo = new Gardatra.Custom.FComboBox();
            this.IdentifierFilterEdit = new Gardatra.Custom.TextEdit();
            this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.contractFileNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.voucherDateColumn = new Gardatra.Custom.DateColumn();
            this.voucherNumColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.contractNamexColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.processStatusColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.processStatusIdColumn = new Gardatra.Conto.ContractRegistry.ProcessStatusRowStateColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.avatarIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractBrowserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ShowPackageBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.BlogBtn = new System.Windows.Forms.ToolStripButton();
            this.PartnerEdit = new Gardatra.Conto.Partner.PartnerEdit();
            this.ProcessStatusCombo = new Gardatra.Custom.CComboBox();
            this.ProcessStatusLabel = new System.Windows.Forms.Label();
            this.FileLabel = new System.Windows.Forms.Label();
            this.KeywordLabel = new System.Windows.Forms.Label();
            this.KeywordCombo = new Gardatra.Custom.CComboBox();
            this.FromDateLabel = new System.Windows.Forms.Label();
            this.ToDate = new Gardatra.Custom.DateEdit();
            this.FromDate = new Gardatra.Custom.DateEdit();
            this.SubjectCombo = new Gardatra.Custom.FComboBox();
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.SubjectTextEdit = new Gardatra.Custom.TextEdit();
            this.ContractNameLabel = new System.Windows.Forms.Label();
            this.NameFilterCombo = new Gardatra.Custom.FComboBox();
            this.NameFilterEdit = new Gardatra.Custom.TextEdit();
            this.TodoFilterCombo = new Gardatra.Custom.FComboBox();
            this.TodoNameFilterEdit = new Gardatra.Custom.TextEdit();
            this.TodoNameLabel = new System.Windows.Forms.Label();
            this.ToDateLabel = new System.Windows.Forms.Label();
            this.NoteLabel = new System.Windows.Forms.Label();
            this.msLabel = new System.Windows.Forms.Label();
            this.BlogLabel = new System.Windows.Forms.Label();
            this.EventLabel = new System.Windows.Forms.Label();
            this.NoteTextBox = new System.Windows.Forms.TextBox();
            this.SmsTextBox = new System.Windows.Forms.TextBox();
            this.BlogTextBox = new System.Windows.Forms.TextBox();
            this.EventTextBox = new System.Windows.Forms.TextBox();
            this.contractBrowserTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDataMiningDataSetTableAdapters.ContractBrowserTableAdapter();
            this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDataMiningDataSetTableAdapters.ContractFileTableAdapter();
            this.ContractTextLabel = new System.Windows.Forms.Label();
            this.FileContentTextEdit = new Gardatra.Custom.TextEdit();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.FilterPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractDataMiningDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).BeginInit();
            this.browserToolStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 572);
            this.FunctionPanel.Size = new System.Drawing.Size(950, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            this.DataPanel.Size = new System.Drawing.Size(950, 365);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(763, 1);
            this.formManager.FormChangeLog += new System.EventHandler(this.formManager_FormChangeLog);
            this.formManager.FormRefresh += new System.EventHandler(this.Browser_RecRefreshCommand);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Controls.Add(this.ContractTextLabel);
            this.FilterPanel.Controls.Add(this.FileContentTextEdit);
            this.FilterPanel.Controls.Add(this.BlogTextBox);
            this.FilterPanel.Controls.Add(this.EventTextBox);
            this.FilterPanel.Controls.Add(this.EventLabel);
            this.FilterPanel.Controls.Add(this.SmsTextBox);
            this.FilterPanel.Controls.Add(this.NoteTextBox);
            this.FilterPanel.Controls.Add(this.BlogLabel);
            this.FilterPanel.Controls.Add(this.msLabel);
            this.FilterPanel.Controls.Add(this.NoteLabel);
            this.FilterPanel.Controls.Add(this.TodoNameLabel);
            this.FilterPanel.Controls.Add(this.TodoFilterCombo);
            this.FilterPanel.Controls.Add(this.TodoNameFilterEdit);
            this.FilterPanel.Controls.Add(this.ContractNameLabel);
            this.FilterPanel.Controls.Add(this.NameFilterCombo);
            this.FilterPanel.Controls.Add(this.NameFilterEdit);
            this.FilterPanel.Controls.Add(this.SubjectCombo);
            this.FilterPanel.Controls.Add(this.SubjectLabel);
            this.FilterPanel.Controls.Add(this.SubjectTextEdit);
            this.FilterPanel.Controls.Add(this.FromDateLabel);
            this.FilterPanel.Controls.Add(this.ToDate);
            this.FilterPanel.Controls.Add(this.ToDateLabel);
            this.FilterPanel.Controls.Add(this.FromDate);
            this.FilterPanel.Controls.Add(this.KeywordLabel);
            this.FilterPanel.Controls.Add(this.KeywordCombo);
            this.FilterPanel.Controls.Add(this.FileLabel);
            this.FilterPanel.Controls.Add(this.ContractFileCombo);
            this.FilterPanel.Controls.Add(this.ProcessStatusLabel);
            this.FilterPanel.Controls.Add(this.ProcessStatusCombo);
            this.FilterPanel.Controls.Add(this.PartnerEdit);
            this.FilterPanel.Controls.Add(this.browserToolStrip);
            this.FilterPanel.Controls.Add(this.PartnerNameLabel);
            this.FilterPanel.Controls.Add(this.VouchernumLabel);
            this.FilterPanel.Controls.Add(this.IdentifierCombo);
            this.FilterPanel.Controls.Add(this.IdentifierFilterEdit);
            this.FilterPanel.Location = new System.Drawing.Point(0, 405);
            this.FilterPanel.Size = new System.Drawing.Size(950, 167);
            this.FilterPanel.Controls.SetChildIndex(this.IdentifierFilterEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.IdentifierCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.VouchernumLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.PartnerNameLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.browserToolStrip, 0);
            this.FilterPanel.Controls.SetChildIndex(this.PartnerEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ProcessStatusCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ProcessStatusLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractFileCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FileLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.KeywordCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.KeywordLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FromDate, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ToDateLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ToDate, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FromDateLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectTextEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.NameFilterEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.NameFilterCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractNameLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.TodoNameFilterEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.TodoFilterCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.TodoNameLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.NoteLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.msLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.BlogLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.NoteTextBox, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SmsTextBox, 0);
            this.FilterPanel.Controls.SetChildIndex(this.EventLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.EventTextBox, 0);
            this.FilterPanel.Controls.SetChildIndex(this.BlogTextBox, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FileContentTextEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractTextLabel, 0);
            // 
            // SelectPanel
            // 
            this.SelectPanel.Size = new System.Drawing.Size(950, 40);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(950, 611);
            // 
            // PartnerNameLabel
            // 
            this.PartnerNameLabel.AutoSize = true;
            this.PartnerNameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.PartnerNameLabel.Location = new System.Drawing.Point(194, 75);
            this.PartnerNameLabel.Name = "PartnerNameLabel";
            this.PartnerNameLabel.Size = new System.Drawing.Size(47, 13);
            this.PartnerNameLabel.TabIndex = 47;
            this.PartnerNameLabel.Text = "Partner:";
            // 
            // VouchernumLabel
            // 
            this.VouchernumLabel.AutoSize = true;
            this.VouchernumLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.VouchernumLabel.Location = new System.Drawing.Point(194, 32);
            this.VouchernumLabel.Name = "VouchernumLabel";
            this.VouchernumLabel.Size = new System.Drawing.Size(84, 13);
            this.VouchernumLabel.TabIndex = 44;
            this.VouchernumLabel.Text = "Szerződésszám:";
            // 
            // ContractFileCombo
            // 
            this.ContractFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.ContractFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.ContractFileCombo.DataSource = this.contractFileBindingSource;
            this.ContractFileCombo.DisplayMember = "Name";
            this.ContractFileCombo.FormattingEnabled = true;
            this.ContractFileCombo.Location = new System.Drawing.Point(6, 48);
            this.ContractFileCombo.Name = "ContractFileCombo";
            this.ContractFileCombo.Size = new System.Drawing.Size(185, 21);
            this.ContractFileCombo.TabIndex = 46;
            this.ContractFileCombo.ValueMember = "Id";
            // 
            // contractFileBindingSource
            // 
            this.contractFileBindingSource.DataMember = "ContractFile";
            this.contractFileBindingSource.DataSource = this.contractDataMiningDataSet;
            // 
            // contractDataMiningDataSet
            // 
            this.contractDataMiningDataSet.DataSetName = "ContractDataMiningDataSet";
            this.contractDataMiningDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // IdentifierCombo
            // 
            this.IdentifierCombo.Location = new System.Drawing.Point(197, 48);
            this.IdentifierCombo.Name = "IdentifierCombo";
            this.IdentifierCombo.Size = new System.Drawing.Size(86, 21);
            this.IdentifierCombo.TabIndex = 41;
            // 
            // IdentifierFilterEdit
            // 
            this.IdentifierFilterEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.IdentifierFilterEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.IdentifierFilterEdit.Location = new System.Drawing.Point(289, 49);
            this.IdentifierFilterEdit.Name = "IdentifierFilterEdit";
            this.IdentifierFilterEdit.Size = new System.Drawing.Size(90, 21);
            this.IdentifierFilterEdit.TabIndex = 42;
            // 
            // browserToolStrip
            // 
            this.browserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.browserToolStrip.BrowserGrid = this.Browser;
            this.browserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.browserToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator1,
            this.ShowPackageBtn,
            this.toolStripSeparator2,
            this.BlogBtn});
            this.browserToolStrip.Location = new System.Drawing.Point(0, 1);
            this.browserToolStrip.Name = "browserToolStrip";
            this.browserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.browserToolStrip.Size = new System.Drawing.Size(950, 25);
            this.browserToolStrip.TabIndex = 50;
            this.browserToolStrip.Text = "browserToolStrip1";
            // 
            // Browser
            // 
            dataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.Browser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle10;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.BackgroundColor = System.Drawing.Color.White;
            this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle11.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Browser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle11;
            this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.contractFileNameColumn,
            this.voucherDateColumn,
            this.voucherNumColumn,
            this.contractNamexColumn,
            this.partnerNameColumn,
            this.processStatusColumn,
            this.processStatusIdColumn,
            this.idColumn,
            this.avatarIdColumn,
            this.contractFileIdColumn});
            this.Browser.DataSource = this.contractBrowserBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(0, 0);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ShowDelete = false;
            this.Browser.ShowInsert = false;
            this.Browser.Size = new System.Drawing.Size(950, 365);
            this.Browser.TabIndex = 7;
            this.Browser.TopCount = 100;
            this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            // 
            // contractFileNameColumn
            // 
            this.contractFileNameColumn.DataPropertyName = "ContractFileName";
            this.contractFileNameColumn.HeaderText = "Állomány";
            this.contractFileNameColumn.Name = "contractFileNameColumn";
            this.contractFileNameColumn.Width = 150;
            // 
            // voucherDateColumn
            // 
            this.voucherDateColumn.DataPropertyName = "VoucherDate";
            this.voucherDateColumn.HeaderText = "Dátum";
            this.voucherDateColumn.Name = "voucherDateColumn";
            this.voucherDateColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.voucherDateColumn.Width = 75;
            // 
            // voucherNumColumn
            // 
            this.voucherNumColumn.DataPropertyName = "VoucherNum";
            this.voucherNumColumn.HeaderText = "Szerződésszám";
            this.voucherNumColumn.Name = "voucherNumColumn";
            this.voucherNumColumn.Width = 125;
            // 
            // contractNamexColumn
            // 
            this.contractNamexColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.contractNamexColumn.DataPropertyName = "ContractName";
            this.contractNamexColumn.HeaderText = "Megnevezés";
            this.contractNamexColumn.Name = "contractNamexColumn";
            // 
            // partnerNameColumn
            // 
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Partner";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.Width = 150;
            // 
            // processStatusColumn
            // 
            this.processStatusColumn.DataPropertyName = "ProcessStatus";
            this.processStatusColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
            this.processStatusColumn.DisplayStyleForCurrentCellOnly = true;
            this.processStatusColumn.HeaderText = "Állapot";
            this.processStatusColumn.Name = "processStatusColumn";
            this.processStatusColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.processStatusColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.processStatusColumn.Width = 125;
            // 
            // processStatusIdColumn
            // 
            this.processStatusIdColumn.DataPropertyName = "ProcessStatus";
            this.processStatusIdColumn.HeaderText = "Á";
            this.processStatusIdColumn.Name = "processStatusIdColumn";
            this.processStatusIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.processStatusIdColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.processStatusIdColumn.Width = 30;
            // 
            // idColumn
            // 
            this.idColumn.DataPropertyName = "Id";
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.idColumn.DefaultCellStyle = dataGridViewCellStyle12;
            this.idColumn.HeaderText = "Id";
            this.idColumn.Name = "idColumn";
            this.idColumn.ReadOnly = true;
            this.idColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.idColumn.Visible = false;
            this.idColumn.Width = 30;
            // 
            // avatarIdColumn
            // 
            this.avatarIdColumn.DataPropertyName = "AvatarId";
            dataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.avatarIdColumn.DefaultCellStyle = dataGridViewCellStyle13;
            this.avatarIdColumn.HeaderText = "AvatarId";
            this.avatarIdColumn.Name = "avatarIdColumn";
            this.avatarIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.avatarIdColumn.Visible = false;
            this.avatarIdColumn.Width = 30;
            // 
            // contractFileIdColumn
            // 
            this.contractFileIdColumn.DataPropertyName = "ContractFileId";
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractFileIdColumn.DefaultCellStyle = dataGridViewCellStyle14;
            this.contractFileIdColumn.HeaderText = "ContractFileId";
            this.contractFileIdColumn.Name = "contractFileIdColumn";
            this.contractFileIdColumn.Visible = false;
            this.contractFileIdColumn.Width = 30;
            // 
            // contractBrowserBindingSource
            // 
            this.contractBrowserBindingSource.DataMember = "ContractBrowser";
            this.contractBrowserBindingSource.DataSource = this.contractDataMiningDataSet;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            this.toolStripSeparator1.Visible = false;
            // 
            // ShowPackageBtn
            // 
            this.ShowPackageBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowPackageBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ShowPackageBtn.Name = "ShowPackageBtn";
            this.ShowPackageBtn.Size = new System.Drawing.Size(157, 22);
            this.ShowPackageBtn.Text = "Küldemények megtekintése";
            this.ShowPackageBtn.Visible = false;
            this.ShowPackageBtn.Click += new System.EventHandler(this.ShowPackageBtn_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            this.toolStripSeparator2.Visible = false;
            // 
            // BlogBtn
            // 
            this.BlogBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.blog;
            this.BlogBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.BlogBtn.Name = "BlogBtn";
            this.BlogBtn.Size = new System.Drawing.Size(99, 22);
            this.BlogBtn.Text = "Blog bejegyzés";
            this.BlogBtn.Visible = false;
            this.BlogBtn.Click += new System.EventHandler(this.BlogBtn_Click);
            // 
            // PartnerEdit
            // 
            this.PartnerEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PartnerEdit.Location = new System.Drawing.Point(197, 92);
            this.PartnerEdit.Name = "PartnerEdit";
            this.PartnerEdit.Size = new System.Drawing.Size(182, 21);
            this.PartnerEdit.TabIndex = 52;
            // 
            // ProcessStatusCombo
            // 
            this.ProcessStatusCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.ProcessStatusCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.ProcessStatusCombo.DisplayMember = "Id";
            this.ProcessStatusCombo.FormattingEnabled = true;
            this.ProcessStatusCombo.Location = new System.Drawing.Point(6, 92);
            this.ProcessStatusCombo.Name = "ProcessStatusCombo";
            this.ProcessStatusCombo.Size = new System.Drawing.Size(185, 21);
            this.ProcessStatusCombo.TabIndex = 53;
            this.ProcessStatusCombo.ValueMember = "Id";
            // 
            // ProcessStatusLabel
            // 
            this.ProcessStatusLabel.AutoSize = true;
            this.ProcessStatusLabel.Location = new System.Drawing.Point(3, 76);
            this.ProcessStatusLabel.Name = "ProcessStatusLabel";
            this.ProcessStatusLabel.Size = new System.Drawing.Size(44, 13);
            this.ProcessStatusLabel.TabIndex = 54;
            this.ProcessStatusLabel.Text = "Állapot:";
            // 
            // FileLabel
            // 
            this.FileLabel.AutoSize = true;
            this.FileLabel.Location = new System.Drawing.Point(6, 29);
            this.FileLabel.Name = "FileLabel";
            this.FileLabel.Size = new System.Drawing.Size(54, 13);
            this.FileLabel.TabIndex = 55;
            this.FileLabel.Text = "Állomány:";
            // 
            // KeywordLabel
            // 
            this.KeywordLabel.AutoSize = true;
            this.KeywordLabel.Location = new System.Drawing.Point(382, 76);
            this.KeywordLabel.Name = "KeywordLabel";
            this.KeywordLabel.Size = new System.Drawing.Size(51, 13);
            this.KeywordLabel.TabIndex = 57;
            this.KeywordLabel.Text = "Kulcsszó:";
            // 
            // KeywordCombo
            // 
            this.KeywordCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.KeywordCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.KeywordCombo.DisplayMember = "Name";
            this.KeywordCombo.FormattingEnabled = true;
            this.KeywordCombo.Location = new System.Drawing.Point(385, 92);
            this.KeywordCombo.Name = "KeywordCombo";
            this.KeywordCombo.Size = new System.Drawing.Size(182, 21);
            this.KeywordCombo.TabIndex = 56;
            this.KeywordCombo.ValueMember = "Id";
            // 
            // FromDateLabel
            // 
            this.FromDateLabel.AutoSize = true;
            this.FromDateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FromDateLabel.Location = new System.Drawing.Point(573, 75);
            this.FromDateLabel.Name = "FromDateLabel";
            this.FromDateLabel.Size = new System.Drawing.Size(48, 13);
            this.FromDateLabel.TabIndex = 70;
            this.FromDateLabel.Text = "Időszak:";
            // 
            // ToDate
            // 
            this.ToDate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.ToDate.Location = new System.Drawing.Point(672, 91);
            this.ToDate.Name = "ToDate";
            this.ToDate.Size = new System.Drawing.Size(82, 21);
            this.ToDate.TabIndex = 69;
            // 
            // FromDate
            // 
            this.FromDate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FromDate.Location = new System.Drawing.Point(573, 91);
            this.FromDate.Name = "FromDate";
            this.FromDate.Size = new System.Drawing.Size(82, 21);
            this.FromDate.TabIndex = 68;
            // 
            // SubjectCombo
            // 
            this.SubjectCombo.AllowDrop = true;
            this.SubjectCombo.Location = new System.Drawing.Point(385, 49);
            this.SubjectCombo.Name = "SubjectCombo";
            this.SubjectCombo.Size = new System.Drawing.Size(86, 21);
            this.SubjectCombo.TabIndex = 74;
            // 
            // SubjectLabel
            // 
            this.SubjectLabel.AutoSize = true;
            this.SubjectLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.SubjectLabel.Location = new System.Drawing.Point(382, 32);
            this.SubjectLabel.Name = "SubjectLabel";
            this.SubjectLabel.Size = new System.Drawing.Size(39, 13);
            this.SubjectLabel.TabIndex = 73;
            this.SubjectLabel.Text = "Tárgy:";
            // 
            // SubjectTextEdit
            // 
            this.SubjectTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.SubjectTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.SubjectTextEdit.Location = new System.Drawing.Point(477, 49);
            this.SubjectTextEdit.Name = "SubjectTextEdit";
            this.SubjectTextEdit.Size = new System.Drawing.Size(90, 21);
            this.SubjectTextEdit.TabIndex = 72;
            // 
            // ContractNameLabel
            // 
            this.ContractNameLabel.AutoSize = true;
            this.ContractNameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ContractNameLabel.Location = new System.Drawing.Point(570, 32);
            this.ContractNameLabel.Name = "ContractNameLabel";
            this.ContractNameLabel.Size = new System.Drawing.Size(71, 13);
            this.ContractNameLabel.TabIndex = 77;
            this.ContractNameLabel.Text = "Megnevezés:";
            // 
            // NameFilterCombo
            // 
            this.NameFilterCombo.Location = new System.Drawing.Point(573, 48);
            this.NameFilterCombo.Name = "NameFilterCombo";
            this.NameFilterCombo.Size = new System.Drawing.Size(86, 21);
            this.NameFilterCombo.TabIndex = 75;
            // 
            // NameFilterEdit
            // 
            this.NameFilterEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.NameFilterEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.NameFilterEdit.Location = new System.Drawing.Point(665, 48);
            this.NameFilterEdit.Name = "NameFilterEdit";
            this.NameFilterEdit.Size = new System.Drawing.Size(90, 21);
            this.NameFilterEdit.TabIndex = 76;
            // 
            // TodoFilterCombo
            // 
            this.TodoFilterCombo.Location = new System.Drawing.Point(761, 48);
            this.TodoFilterCombo.Name = "TodoFilterCombo";
            this.TodoFilterCombo.Size = new System.Drawing.Size(86, 21);
            this.TodoFilterCombo.TabIndex = 78;
            // 
            // TodoNameFilterEdit
            // 
            this.TodoNameFilterEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.TodoNameFilterEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.TodoNameFilterEdit.Location = new System.Drawing.Point(853, 48);
            this.TodoNameFilterEdit.Name = "TodoNameFilterEdit";
            this.TodoNameFilterEdit.Size = new System.Drawing.Size(90, 21);
            this.TodoNameFilterEdit.TabIndex = 79;
            // 
            // TodoNameLabel
            // 
            this.TodoNameLabel.AutoSize = true;
            this.TodoNameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.TodoNameLabel.Location = new System.Drawing.Point(758, 32);
            this.TodoNameLabel.Name = "TodoNameLabel";
            this.TodoNameLabel.Size = new System.Drawing.Size(110, 13);
            this.TodoNameLabel.TabIndex = 80;
            this.TodoNameLabel.Text = "Teendő megnevezés:";
            // 
            // ToDateLabel
            // 
            this.ToDateLabel.AutoSize = true;
            this.ToDateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ToDateLabel.Location = new System.Drawing.Point(658, 95);
            this.ToDateLabel.Name = "ToDateLabel";
            this.ToDateLabel.Size = new System.Drawing.Size(11, 13);
            this.ToDateLabel.TabIndex = 71;
            this.ToDateLabel.Text = "-";
            // 
            // NoteLabel
            // 
            this.NoteLabel.AutoSize = true;
            this.NoteLabel.Location = new System.Drawing.Point(6, 120);
            this.NoteLabel.Name = "NoteLabel";
            this.NoteLabel.Size = new System.Drawing.Size(127, 13);
            this.NoteLabel.TabIndex = 81;
            this.NoteLabel.Text = "Megjegyzés tartalamzza:";
            // 
            // msLabel
            // 
            this.msLabel.AutoSize = true;
            this.msLabel.Location = new System.Drawing.Point(197, 120);
            this.msLabel.Name = "msLabel";
            this.msLabel.Size = new System.Drawing.Size(125, 13);
            this.msLabel.TabIndex = 82;
            this.msLabel.Text = "Sms üzenet tartalmazza:";
            // 
            // BlogLabel
            // 
            this.BlogLabel.AutoSize = true;
            this.BlogLabel.Location = new System.Drawing.Point(385, 120);
            this.BlogLabel.Name = "BlogLabel";
            this.BlogLabel.Size = new System.Drawing.Size(142, 13);
            this.BlogLabel.TabIndex = 83;
            this.BlogLabel.Text = "Blog bejegyzés tartalmazza:";
            // 
            // EventLabel
            // 
            this.EventLabel.AutoSize = true;
            this.EventLabel.Location = new System.Drawing.Point(573, 120);
            this.EventLabel.Name = "EventLabel";
            this.EventLabel.Size = new System.Drawing.Size(141, 13);
            this.EventLabel.TabIndex = 84;
            this.EventLabel.Text = "Esemény leírás tartalmazza:";
            // 
            // NoteTextBox
            // 
            this.NoteTextBox.Location = new System.Drawing.Point(6, 136);
            this.NoteTextBox.Name = "NoteTextBox";
            this.NoteTextBox.Size = new System.Drawing.Size(185, 21);
            this.NoteTextBox.TabIndex = 85;
            // 
            // SmsTextBox
            // 
            this.SmsTextBox.Location = new System.Drawing.Point(197, 136);
            this.SmsTextBox.Name = "SmsTextBox";
            this.SmsTextBox.Size = new System.Drawing.Size(182, 21);
            this.SmsTextBox.TabIndex = 86;
            // 
            // BlogTextBox
            // 
            this.BlogTextBox.Location = new System.Drawing.Point(385, 136);
            this.BlogTextBox.Name = "BlogTextBox";
            this.BlogTextBox.Size = new System.Drawing.Size(182, 21);
            this.BlogTextBox.TabIndex = 87;
            // 
            // EventTextBox
            // 
            this.EventTextBox.Location = new System.Drawing.Point(573, 136);
            this.EventTextBox.Name = "EventTextBox";
            this.EventTextBox.Size = new System.Drawing.Size(182, 21);
            this.EventTextBox.TabIndex = 88;
            // 
            // contractBrowserTableAdapter
            // 
            this.contractBrowserTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileTableAdapter
            // 
            this.contractFileTableAdapter.ClearBeforeFill = true;
            // 
            // ContractTextLabel
            // 
            this.ContractTextLabel.AutoSize = true;
            this.ContractTextLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ContractTextLabel.Location = new System.Drawing.Point(758, 120);
            this.ContractTextLabel.Name = "ContractTextLabel";
            this.ContractTextLabel.Size = new System.Drawing.Size(175, 13);
            this.ContractTextLabel.TabIndex = 91;
            this.ContractTextLabel.Text = "Digitalizált csatolmány tartalmazza:";
            // 
            // FileContentTextEdit
            // 
            this.FileContentTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FileContentTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.FileContentTextEdit.Location = new System.Drawing.Point(761, 136);
            this.FileContentTextEdit.Name = "FileContentTextEdit";
            this.FileContentTextEdit.Size = new System.Drawing.Size(182, 21);
            this.FileContentTextEdit.TabIndex = 90;
            // 
            // ContractDataMining
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(950, 666);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(255, 295);
            this.Name = "ContractDataMining";
            this.ShowInfoLabel = false;
            this.Text = "Adatbányászat szzerződésekben";
            this.Load += new System.EventHandler(this.ContractDataMining_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.FilterPanel.ResumeLayout(false);
            this.FilterPanel.PerformLayout();
            this.MainPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractDataMiningDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).EndInit();
            this.browserToolStrip.ResumeLayout(false);
            this.browserToolStrip.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserBindingSource)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

	}
}
