/*
 * Shows one contract's header and its running log, and lets the user append a note to it. Load
 * reads the contract and its single log row by id, and shows the stored RTF in the read-only upper
 * box. On accept, MakeNewRichText builds the new log in hidden rich text boxes: the old text, then
 * a bold heading with the user's name and the time, then the note. It writes the RTF and the plain
 * text into that same row, and UpdateAll saves it in one transaction. blogRow is only set in Load,
 * so Load must run before any save.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Data.SqlClient;
using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Conto.Login;

namespace Gardatra.Conto.ContractRegistry
{
    // Szerződés bejegyzések
    public class ContractBlog : DialogBase
    { 
	    private SplitContainer splitContainer1;		
	    private GroupBox HeaderGroupBox;
		private Label VoucherNumTextLabel;
		private Label PartnerLabel;
		private Label SubjectLabel;
		private Label NameLabel;
		private Label VoucherNumLabel;
        private CRichTextEdit BlogTextBox;
        private Panel TopSepPanel;
		private Label SubjectTextLabel;
		private Label NameTextLabel;
		private Label PartnerTextLabel;
		private BindingSource contractBlogBindingSource;
		private ContractBlogDataSet contractBlogDataSet;
		private ContractBlogDataSetTableAdapters.ContractBlogTableAdapter contractBlogTableAdapter;
		private BindingSource contractBindingSource;
		private ContractBlogDataSetTableAdapters.ContractTableAdapter contractTableAdapter;
		private Label BlogTextLabel;
		private CRichTextEdit NewBlogTextBox;

        /// <summary>
        /// Stays null until Load runs; MakeNewRichText writes into it, so saving before Load would
        /// throw a NullReferenceException.
        /// </summary>
        private ContractBlogDataSet.ContractBlogRow blogRow = null;
        /// <summary>
        /// Set in the constructor and used later by Load as the filter for both Fill calls.
        /// </summary>
        private int mContractId = 0;
        private System.ComponentModel.IContainer components = null;

        //Konstruktor
        public ContractBlog(int AContractId)
        {
            InitializeComponent();
            SetConnection();
            mContractId = AContractId;
        }


		// Adatok beolvasása
        private void ContractBlog_Load(object sender, EventArgs e)
		{
			// ClearBeforeFill is true, so this replaces the table's contents. The header labels
			// bind to this table through contractBindingSource and show its current row.
			contractTableAdapter.Fill(contractBlogDataSet.Contract, mContractId);
            // Close does not return here, so loading still goes on for the unknown id after the
            // warning.
            if (contractBlogDataSet.Contract.Rows.Count == 0)
            {
                CMessageBox.Warning(this, "Hibás szerződés azonosító!");
                Close();
            }

			contractBlogTableAdapter.Fill(contractBlogDataSet.ContractBlog, mContractId);
            // The contract's whole log is held in one row: when none exists, a blank row is added
            // and marked as new, otherwise the first row is used.
            blogRow = contractBlogDataSet.ContractBlog.NewContractBlogRow();

            if (contractBlogDataSet.ContractBlog.Rows.Count == 0)
            {
                IsNewRec = true;
                // The new row is keyed to the contract through ContactId and stamped with the
                // current user's id.
                blogRow.ContactId = mContractId;
                blogRow.BlogText = string.Empty;
                blogRow.UserId = ContoUser.Id;
                blogRow.BlogRtf = string.Empty;
                contractBlogDataSet.ContractBlog.AddContractBlogRow(blogRow);
            }
            else
            {
                blogRow = (ContractBlogDataSet.ContractBlogRow)contractBlogDataSet.ContractBlog.Rows[0];
            }

            // MakeNewRichText later reads the old log back from this box, not from blogRow.
            BlogTextBox.RtfText = blogRow.BlogRtf;		
        }


        /// <summary>
        /// Focus goes to the new note box so the user can type at once.
        /// </summary>
        private void ContractBlog_Shown(object sender, EventArgs e)
        {
            NewBlogTextBox.Focus();
        }

        // új bejegyzés betöltése a BlogText-be
        private bool MakeNewRichText()
        {
            // tmp gathers the merged document, while rtfTmp is a scratch box that each section is
            // loaded into and then cut from.
            RichTextBox tmp = new RichTextBox();
            RichTextBox rtfTmp = new RichTextBox();
            // An empty note stores nothing; AcceptChanges then skips UpdateAll entirely.
            if (NewBlogTextBox.Text == string.Empty) return false;
            tmp.Rtf = string.Empty;

            // For a new record the stored log is empty, so only the new note is written and no old
            // text is copied.
            if (!IsNewRec)
            {
                // Each section is moved through the system clipboard, so this overwrites whatever
                // the user had copied there.
                Clipboard.Clear();
                rtfTmp.Rtf = BlogTextBox.RtfText;
                // After Rtf is set Mono leaves the caret at the end, where SelectAll selects nothing.
                rtfTmp.SelectionStart = 0;
                rtfTmp.SelectAll();
                rtfTmp.Cut();
                tmp.Paste();
                tmp.AppendText(Environment.NewLine);
            }
            // For an existing log this makes two line breaks between the old text and the heading;
            // for a new record it gives one leading break.
            tmp.AppendText(Environment.NewLine);

            // A szöveg betöltése
            Clipboard.Clear();
            // The bold font is set before the heading text, so the heading is pasted as bold; the
            // font is switched back to regular before the note is pasted.
            rtfTmp.Rtf = string.Empty;
            rtfTmp.Font = new System.Drawing.Font(rtfTmp.Font, FontStyle.Bold);
            // The heading reads like "Name (date time): ", with the date in the current culture's
            // default format.
            rtfTmp.Text = ContoUser.FullName + " (" + DateTime.Now.ToString() + "): ";
            rtfTmp.SelectAll();
            rtfTmp.Cut();
            tmp.Paste();
            rtfTmp.Font = new System.Drawing.Font(rtfTmp.Font, FontStyle.Regular);

            Clipboard.Clear();
            rtfTmp.Rtf = NewBlogTextBox.RtfText;
            rtfTmp.SelectionStart = 0;
            rtfTmp.SelectAll();
            rtfTmp.Cut();
            tmp.Paste();

            // Both the RTF and its plain-text copy are kept in the single blog row, so the whole
            // log is stored again on each save.
            // Mono's clipboard passes a character from U+0100 to U+01FF (ő, ű) on as a control character and a hex
            // digit (ő as \x15 and 1): such a pair is put back, in the RTF as \uN?.
            MatchEvaluator code = m => ((char)(m.Value[0] * 16 + Convert.ToInt32(m.Value.Substring(1), 16))).ToString();
            blogRow.BlogRtf = Regex.Replace(tmp.Rtf, @"[\x10-\x1F][0-9A-F]", m => @"\u" + (int)code(m)[0] + "?");
            blogRow.BlogText = Regex.Replace(tmp.Text, @"[\x10-\x1F][0-9A-F]", code);
            return true;
        }

        // Blog adatok tárolása
        protected override void AcceptChanges()		
        {
            // An empty note makes MakeNewRichText return false, so nothing is written and the
            // dialog saves nothing.
            if (MakeNewRichText()) UpdateAll();
        }

        // Rekord update
        private void UpdateAll()
        {
            // The adapter is bound to this connection and transaction, so the update is committed
            // or rolled back as one unit.
            SqlConnection myConnection = Connection;
            // The connection is opened here and closed in the finally block, whether the update
            // succeeds or fails.
            myConnection.Open();
            SqlTransaction myTrans = myConnection.BeginTransaction();

            try
            {
                contractBlogTableAdapter.Connection = myConnection;
                contractBlogTableAdapter.Transaction = myTrans;
                contractBlogTableAdapter.Update(contractBlogDataSet.ContractBlog);
                myTrans.Commit();
                // Accepted only after the commit, so a failed save leaves the row changes pending.
                contractBlogDataSet.AcceptChanges();
            }
            catch (Exception e)
            {
                // After the rollback the exception goes on to the caller, and the dataset keeps
                // its pending changes.
                myTrans.Rollback();
                throw e;
            }
            finally
            {
                myConnection.Close();
            }
        }


        protected override void RejectChanges()	 	
        {
            // Discards pending row changes, including the blank row that Load adds for a new
            // record.
            contractBlogDataSet.RejectChanges();
        }


        // Van-e módosított adat
        protected override bool HasChanges()		
        {
            // Always reports changes, so the base dialog never treats the form as unchanged.
            return true;
        }


        #region Windows Form Designer generated code

	    protected override void Dispose( bool disposing )
	    {
		    // The container holds the two binding sources created with it in InitializeComponent.
		    if( disposing && components != null ) 
		    {
			    components.Dispose();
		    }
		    base.Dispose( disposing );
	    }


	    /// <summary>
	    /// Builds a horizontal split. The upper panel holds the header group and the read-only log;
	    /// the lower panel keeps a fixed height and holds the new-note editor. The header labels
	    /// bind to the Contract columns, and the Load and Shown handlers are attached at the end.
	    /// </summary>
	    private void InitializeComponent()
	    {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ContractBlog));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.BlogTextBox = new Gardatra.Custom.CRichTextEdit();
            this.TopSepPanel = new System.Windows.Forms.Panel();
            this.HeaderGroupBox = new System.Windows.Forms.GroupBox();
            this.SubjectTextLabel = new System.Windows.Forms.Label();
            this.contractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractBlogDataSet = new Gardatra.Conto.ContractRegistry.ContractBlogDataSet();
            this.NameTextLabel = new System.Windows.Forms.Label();
            this.PartnerTextLabel = new System.Windows.Forms.Label();
            this.VoucherNumTextLabel = new System.Windows.Forms.Label();
            this.PartnerLabel = new System.Windows.Forms.Label();
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.NameLabel = new System.Windows.Forms.Label();
            this.VoucherNumLabel = new System.Windows.Forms.Label();
            this.NewBlogTextBox = new Gardatra.Custom.CRichTextEdit();
            this.BlogTextLabel = new System.Windows.Forms.Label();
            this.contractBlogBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractBlogTableAdapter = new Gardatra.Conto.ContractRegistry.ContractBlogDataSetTableAdapters.ContractBlogTableAdapter();
            this.contractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractBlogDataSetTableAdapters.ContractTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.HeaderGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 572);
            this.FunctionPanel.Size = new System.Drawing.Size(693, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.splitContainer1);
            this.DataPanel.Size = new System.Drawing.Size(693, 572);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(506, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(693, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(693, 611);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.BlogTextBox);
            this.splitContainer1.Panel1.Controls.Add(this.TopSepPanel);
            this.splitContainer1.Panel1.Controls.Add(this.HeaderGroupBox);
            this.splitContainer1.Panel1.Padding = new System.Windows.Forms.Padding(6, 0, 6, 0);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.NewBlogTextBox);
            this.splitContainer1.Panel2.Controls.Add(this.BlogTextLabel);
            this.splitContainer1.Panel2.Padding = new System.Windows.Forms.Padding(6);
            this.splitContainer1.Size = new System.Drawing.Size(693, 572);
            this.splitContainer1.SplitterDistance = 425;
            this.splitContainer1.TabIndex = 0;
            // 
            // BlogTextBox
            // 
            this.BlogTextBox.AutoScroll = true;
            this.BlogTextBox.AutoWordSelection = false;
            this.BlogTextBox.BackColor = System.Drawing.Color.White;
            this.BlogTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.BlogTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BlogTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.BlogTextBox.Location = new System.Drawing.Point(6, 67);
            this.BlogTextBox.Name = "BlogTextBox";
            this.BlogTextBox.ReadOnly = true;
            this.BlogTextBox.RichTextBox.AcceptsTab = true;
            this.BlogTextBox.RichTextBox.BackColor = System.Drawing.Color.White;
            this.BlogTextBox.RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.BlogTextBox.RichTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BlogTextBox.RichTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.BlogTextBox.RichTextBox.Location = new System.Drawing.Point(0, 1);
            this.BlogTextBox.RichTextBox.Name = "richTextBox";
            this.BlogTextBox.RichTextBox.ReadOnly = true;
            this.BlogTextBox.RichTextBox.Size = new System.Drawing.Size(679, 355);
            this.BlogTextBox.RichTextBox.TabIndex = 2;
            this.BlogTextBox.RtfText = "{\\rtf1\\ansi\\ansicpg1250\\deff0\\deflang1038{\\fonttbl{\\f0\\fnil\\fcharset238 Microsoft" +
    " Sans Serif;}}\r\n\\viewkind4\\uc1\\pard\\f0\\fs17\\par\r\n}\r\n";
            this.BlogTextBox.ShowRightClickMenu = false;
            this.BlogTextBox.ShowToolbar = false;
            this.BlogTextBox.Size = new System.Drawing.Size(681, 358);
            this.BlogTextBox.TabIndex = 2;
            this.BlogTextBox.Toolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
            this.BlogTextBox.Toolbar.ButtonSize = new System.Drawing.Size(16, 16);
            this.BlogTextBox.Toolbar.Divider = false;
            this.BlogTextBox.Toolbar.DropDownArrows = true;
            this.BlogTextBox.Toolbar.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.BlogTextBox.Toolbar.Location = new System.Drawing.Point(0, 0);
            this.BlogTextBox.Toolbar.Margin = new System.Windows.Forms.Padding(2);
            this.BlogTextBox.Toolbar.Name = "toolBar";
            this.BlogTextBox.Toolbar.ShowToolTips = true;
            this.BlogTextBox.Toolbar.Size = new System.Drawing.Size(679, 20);
            this.BlogTextBox.Toolbar.TabIndex = 3;
            this.BlogTextBox.Toolbar.Visible = false;
            this.BlogTextBox.Value = ((byte[])(resources.GetObject("BlogTextBox.Value")));
            // 
            // TopSepPanel
            // 
            this.TopSepPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TopSepPanel.Location = new System.Drawing.Point(6, 61);
            this.TopSepPanel.Name = "TopSepPanel";
            this.TopSepPanel.Size = new System.Drawing.Size(681, 6);
            this.TopSepPanel.TabIndex = 1;
            // 
            // HeaderGroupBox
            // 
            this.HeaderGroupBox.Controls.Add(this.SubjectTextLabel);
            this.HeaderGroupBox.Controls.Add(this.NameTextLabel);
            this.HeaderGroupBox.Controls.Add(this.PartnerTextLabel);
            this.HeaderGroupBox.Controls.Add(this.VoucherNumTextLabel);
            this.HeaderGroupBox.Controls.Add(this.PartnerLabel);
            this.HeaderGroupBox.Controls.Add(this.SubjectLabel);
            this.HeaderGroupBox.Controls.Add(this.NameLabel);
            this.HeaderGroupBox.Controls.Add(this.VoucherNumLabel);
            this.HeaderGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.HeaderGroupBox.Location = new System.Drawing.Point(6, 0);
            this.HeaderGroupBox.Name = "HeaderGroupBox";
            this.HeaderGroupBox.Size = new System.Drawing.Size(681, 61);
            this.HeaderGroupBox.TabIndex = 0;
            this.HeaderGroupBox.TabStop = false;
            this.HeaderGroupBox.Text = "Szerződés adatok";
            // 
            // SubjectTextLabel
            // 
            this.SubjectTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Subject", true));
            this.SubjectTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.SubjectTextLabel.Location = new System.Drawing.Point(463, 39);
            this.SubjectTextLabel.Name = "SubjectTextLabel";
            this.SubjectTextLabel.Size = new System.Drawing.Size(212, 19);
            this.SubjectTextLabel.TabIndex = 7;
            this.SubjectTextLabel.Text = "label1";
            // 
            // contractBindingSource
            // 
            this.contractBindingSource.DataMember = "Contract";
            this.contractBindingSource.DataSource = this.contractBlogDataSet;
            // 
            // contractBlogDataSet
            // 
            this.contractBlogDataSet.DataSetName = "ContractBlogDataSet";
            this.contractBlogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // NameTextLabel
            // 
            this.NameTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Name", true));
            this.NameTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.NameTextLabel.Location = new System.Drawing.Point(98, 39);
            this.NameTextLabel.Name = "NameTextLabel";
            this.NameTextLabel.Size = new System.Drawing.Size(306, 19);
            this.NameTextLabel.TabIndex = 6;
            this.NameTextLabel.Text = "label1";
            // 
            // PartnerTextLabel
            // 
            this.PartnerTextLabel.AutoSize = true;
            this.PartnerTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "PartnerName", true));
            this.PartnerTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.PartnerTextLabel.Location = new System.Drawing.Point(463, 17);
            this.PartnerTextLabel.Name = "PartnerTextLabel";
            this.PartnerTextLabel.Size = new System.Drawing.Size(43, 14);
            this.PartnerTextLabel.TabIndex = 5;
            this.PartnerTextLabel.Text = "label1";
            // 
            // VoucherNumTextLabel
            // 
            this.VoucherNumTextLabel.AutoSize = true;
            this.VoucherNumTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "VoucherNum", true));
            this.VoucherNumTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.VoucherNumTextLabel.Location = new System.Drawing.Point(98, 18);
            this.VoucherNumTextLabel.Name = "VoucherNumTextLabel";
            this.VoucherNumTextLabel.Size = new System.Drawing.Size(43, 14);
            this.VoucherNumTextLabel.TabIndex = 4;
            this.VoucherNumTextLabel.Text = "label1";
            // 
            // PartnerLabel
            // 
            this.PartnerLabel.AutoSize = true;
            this.PartnerLabel.Location = new System.Drawing.Point(410, 18);
            this.PartnerLabel.Name = "PartnerLabel";
            this.PartnerLabel.Size = new System.Drawing.Size(47, 13);
            this.PartnerLabel.TabIndex = 3;
            this.PartnerLabel.Text = "Partner:";
            // 
            // SubjectLabel
            // 
            this.SubjectLabel.AutoSize = true;
            this.SubjectLabel.Location = new System.Drawing.Point(410, 40);
            this.SubjectLabel.Name = "SubjectLabel";
            this.SubjectLabel.Size = new System.Drawing.Size(39, 13);
            this.SubjectLabel.TabIndex = 2;
            this.SubjectLabel.Text = "Tárgy:";
            // 
            // NameLabel
            // 
            this.NameLabel.AutoSize = true;
            this.NameLabel.Location = new System.Drawing.Point(6, 40);
            this.NameLabel.Name = "NameLabel";
            this.NameLabel.Size = new System.Drawing.Size(71, 13);
            this.NameLabel.TabIndex = 1;
            this.NameLabel.Text = "Megnevezés:";
            // 
            // VoucherNumLabel
            // 
            this.VoucherNumLabel.AutoSize = true;
            this.VoucherNumLabel.Location = new System.Drawing.Point(6, 18);
            this.VoucherNumLabel.Name = "VoucherNumLabel";
            this.VoucherNumLabel.Size = new System.Drawing.Size(84, 13);
            this.VoucherNumLabel.TabIndex = 0;
            this.VoucherNumLabel.Text = "Szerződésszám:";
            // 
            // NewBlogTextBox
            // 
            this.NewBlogTextBox.AutoScroll = true;
            this.NewBlogTextBox.AutoWordSelection = false;
            this.NewBlogTextBox.BackColor = System.Drawing.Color.White;
            this.NewBlogTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.NewBlogTextBox.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.NewBlogTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.NewBlogTextBox.Location = new System.Drawing.Point(6, 5);
            this.NewBlogTextBox.Name = "NewBlogTextBox";
            this.NewBlogTextBox.RichTextBox.AcceptsTab = true;
            this.NewBlogTextBox.RichTextBox.BackColor = System.Drawing.Color.White;
            this.NewBlogTextBox.RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.NewBlogTextBox.RichTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.NewBlogTextBox.RichTextBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.NewBlogTextBox.RichTextBox.Location = new System.Drawing.Point(0, 27);
            this.NewBlogTextBox.RichTextBox.Name = "richTextBox";
            this.NewBlogTextBox.RichTextBox.Size = new System.Drawing.Size(679, 103);
            this.NewBlogTextBox.RichTextBox.TabIndex = 2;
            this.NewBlogTextBox.RtfText = "{\\rtf1\\ansi\\ansicpg1250\\deff0\\deflang1038{\\fonttbl{\\f0\\fnil\\fcharset238 Microsoft" +
    " Sans Serif;}}\r\n\\viewkind4\\uc1\\pard\\f0\\fs17\\par\r\n}\r\n";
            this.NewBlogTextBox.ShowRightClickMenu = false;
            this.NewBlogTextBox.Size = new System.Drawing.Size(681, 132);
            this.NewBlogTextBox.TabIndex = 2;
            this.NewBlogTextBox.Toolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
            this.NewBlogTextBox.Toolbar.ButtonSize = new System.Drawing.Size(16, 16);
            this.NewBlogTextBox.Toolbar.Divider = false;
            this.NewBlogTextBox.Toolbar.DropDownArrows = true;
            this.NewBlogTextBox.Toolbar.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.NewBlogTextBox.Toolbar.Location = new System.Drawing.Point(0, 0);
            this.NewBlogTextBox.Toolbar.Margin = new System.Windows.Forms.Padding(2);
            this.NewBlogTextBox.Toolbar.Name = "toolBar";
            this.NewBlogTextBox.Toolbar.ShowToolTips = true;
            this.NewBlogTextBox.Toolbar.Size = new System.Drawing.Size(679, 26);
            this.NewBlogTextBox.Toolbar.TabIndex = 3;
            this.NewBlogTextBox.Value = ((byte[])(resources.GetObject("NewBlogTextBox.Value")));
            // 
            // BlogTextLabel
            // 
            this.BlogTextLabel.AutoSize = true;
            this.BlogTextLabel.Location = new System.Drawing.Point(7, 3);
            this.BlogTextLabel.Name = "BlogTextLabel";
            this.BlogTextLabel.Size = new System.Drawing.Size(60, 13);
            this.BlogTextLabel.TabIndex = 0;
            this.BlogTextLabel.Text = "Bejegyzés:";
            // 
            // contractBlogBindingSource
            // 
            this.contractBlogBindingSource.DataMember = "ContractBlog";
            this.contractBlogBindingSource.DataSource = this.contractBlogDataSet;
            // 
            // contractBlogTableAdapter
            // 
            this.contractBlogTableAdapter.ClearBeforeFill = true;
            // 
            // contractTableAdapter
            // 
            this.contractTableAdapter.ClearBeforeFill = true;
            // 
            // ContractBlog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(693, 666);
            this.MinimumSize = new System.Drawing.Size(263, 133);
            this.Name = "ContractBlog";
            this.ShowInfoLabel = false;
            this.ShowSettingsBtn = true;
            this.Text = "Szerződés chat";
            this.Load += new System.EventHandler(this.ContractBlog_Load);
            this.Shown += new System.EventHandler(this.ContractBlog_Shown);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.HeaderGroupBox.ResumeLayout(false);
            this.HeaderGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogBindingSource)).EndInit();
            this.ResumeLayout(false);
        }
	    #endregion
    }
}
