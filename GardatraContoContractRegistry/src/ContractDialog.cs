#region Using directives

using System;
using System.Data.SqlTypes;
using System.Data.SqlClient;
using System.Data;
using System.ComponentModel;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Util;
using Gardatra.Conto.Data;
using Gardatra.Conto.Link;
using Gardatra.Conto.Partner;
using Gardatra.Profile;
using Gardatra.Conto.Project;
using Gardatra.Conto.Report;
using Gardatra.Conto.Invoice;
using Gardatra.Conto.Login;
using Gardatra.Conto.MailSender;

using Lorlalia.Util;


using CrystalDecisions.CrystalReports.Engine;


#endregion

namespace Gardatra.Conto.ContractRegistry
{
	public partial class ContractDialog : DialogBase
	{
		#region Designer Created Variables

        private ProcessStatusFormDataSet processStatusFormDataSet = new ProcessStatusFormDataSet();
        /// <summary>
        /// A contract event adapter from a separate typed data set; UpdateAll gives it the save
        /// connection and transaction along with the dialog's own adapters.
        /// </summary>
        private ProcessStatusFormDataSetTableAdapters.ContractEventTableAdapter pContractEventTableAdapter = 
            new ProcessStatusFormDataSetTableAdapters.ContractEventTableAdapter();
    

        private SplitContainer splitContainer1;
		private GroupBox ContractGroupBox;
        private Label VoucherNumTextLabel;
        private IntegerLabel OrdinalNumberIntegerLabel;
        private Label VoucherNumLabel;
        private Label OrdinalNumberLabel;
        private Label ContractLabel;
        private TextEdit ContractNameEdit;
        private BindingSource contractBindingSource;
        private ContractDialogDataSet contractDialogDataSet;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractTableAdapter contractTableAdapter;
        private VoucherNumber mVoucherNumber = new VoucherNumber();
        private BindingSource contractFileBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
        private GroupBox PartnerSearchGroupBox;
        private TextEdit StreetTextEdit;
        private TextEdit CityTextEdit;
        private TextEdit ZipTextEdit;
        private TextLabel AddressLabel;
        private Label ClientNoTextLabel;
        private Label label1;
        private Label SubjectLabel;
        private TextEdit SubjectTextEdit;
        private DateEdit DeadlineDateEdit;
        private Label DeadLineLabel;
        private BindingSource partnerAddressBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.PartnerAddressTableAdapter partnerAddressTableAdapter;
        private TabControl tabControl;
        private TabPage BlogPage;
        private TabPage TodoPage;
        private TabPage ExtraDataPage;
        private TextBox NoteTextBox;
        private Label ProcessStatusLabel;
        private BindingSource contractKeyWordBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractKeyWordTableAdapter contractKeyWordTableAdapter;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractTodoTableAdapter contractTodoTableAdapter;
        private CDataGrid KeywordGrid;
        private System.Windows.Forms.Panel panel2;
        private DataGridToolStrip dataGridToolStrip;
        private BindingSource keyWordBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.KeyWordTableAdapter keyWordTableAdapter;
        private System.Windows.Forms.GroupBox UsersGroupBox;
        private GroupBox KeywordGroupBox;
        private System.Windows.Forms.GroupBox LicencingGroupBox;
        private System.Windows.Forms.TabPage AttachementPage;
        private Gardatra.Custom.CRichTextEdit BlogTextBox;
        private Panel panel1;
        private ToolStrip blogToolStrip;
        private ToolStripButton AddBlogBtn;
        private BindingSource contractBlogBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractBlogTableAdapter contractBlogTableAdapter;
        private Gardatra.Custom.DataGridToolStrip licencingToolStrip;
        private Gardatra.Custom.DataGridToolStrip UsersToolStrip;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Panel panel3;
        private Gardatra.Custom.CDataGrid LicencingGrid;
        private Gardatra.Custom.CDataGrid UsersGrid;
        private Gardatra.Conto.Link.AttachmentsControl AttachmentBrowser;
        private Lorlalia.Util.ExtraDataControl extraDataControl;
        private System.Windows.Forms.Panel BottomPanel;
        private System.Windows.Forms.Panel NotePanel;
        public Panel panel15;
        private TextBox DescriptonTextBox;
        private Panel panel5;
        private Label label2;
        private Panel StornoDescriptionPanel;
        public Panel panel6;
        private TextBox textBox1;
        private Panel panel7;
        private Label label3;
        private Gardatra.Custom.BrowserToolStrip browserToolStrip;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private ToolStripButton stornoBtn;
        private ToolStripSeparator toolStripSeparator6;
        private Panel panel8;
        private CBrowserGrid Browser;
        private BindingSource contractUsersBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractUsersTableAdapter contractUsersTableAdapter;
        private BindingSource contractLicensingBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractLicensingTableAdapter contractLicensingTableAdapter;
        private BindingSource contoUserBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContoUserTableAdapter contoUserTableAdapter;
        private BindingSource contoUserBindingSource1;
        private Panel ExtraDataPanel;
        private Panel TopPanel;
        private DataGridViewComboBoxColumn userIdColumn1;
        private Gardatra.Custom.DateColumn deadLineColumn;
        private Gardatra.Custom.DateColumn licencingDateColumn;
        private DataGridViewCheckBoxColumn isLicencedColumn;
        private Gardatra.Custom.IdentityColumn idColumn1;
        private Gardatra.Custom.IdentityColumn contractIdColumn1;
        private DataGridViewComboBoxColumn keyWordIdColumn;
        private Gardatra.Custom.IdentityColumn contractIdColumn;
        private BindingSource contractTodoBindingSource;
        private Label ProcessStatusTextLabel;
        private DataGridViewComboBoxColumn userIdColumn2;
        private DataGridViewComboBoxColumn rightTypeIdColumn;
        private Gardatra.Custom.IdentityColumn idColumn;
        private Gardatra.Custom.IdentityColumn contractIdDataGridViewTextBoxColumn;
        private Label ResposibleUserLabel;
        private Gardatra.Custom.CComboBox UserFileCombo;
        private BindingSource contoUserBindingSource2;
        private Button PrintBtn;
        private TabPage EventPage;
        private BrowserToolStrip eventBrowserToolStrip;
        private CBrowserGrid EventBrowser;
        private Panel panel9;
        private BindingSource contractEventBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractEventTableAdapter contractEventTableAdapter;
        private DataGridViewComboBoxColumn processStatusIdColumn;
        private DateColumn eventDatexColumn;
        private DataGridViewTextBoxColumn descriptionColumn;
        private DataGridViewCheckBoxColumn isGeneratedColumn;
        private DataGridViewTextBoxColumn eventTypeIdColumn;
        private IdentityColumn eventIdColumn;
        private DataGridViewTextBoxColumn eventContractIdColumn;
        private Panel panel10;
        private System.Windows.Forms.Label MessageLabel;
        private TextBox MassegaTextBox;
        private TabPage RelationContractPage;
        private BrowserToolStrip relationContractToolStrip;
        private ToolStripSeparator toolStripSeparator2;
        private CBrowserGrid RelationContractBrowser;
        private BindingSource contractSmsBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractSmsTableAdapter contractSmsTableAdapter;
        private BindingSource emailBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.EmailTableAdapter emailTableAdapter;
        private CheckBox FinalizedCheckBox;
        private BindingSource contoUserBindingSource3;
        private TabPage NotePage;
        private GroupBox ContactGroupBox;
        private CDataGrid ContactGrid;
        private Panel panel14;
        private DataGridToolStrip ContactToolStrip;
        private Panel panel13;
        private BindingSource contractContactBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractContactTableAdapter contractContactTableAdapter;
        private Label PartnerLabel;
        private Panel panel16;
        private Gardatra.Conto.Partner.ContactColumn contactIdDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn phoneValueDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn emailValueDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn mobilValueDataGridViewTextBoxColumn;
        private Gardatra.Custom.IdentityColumn idDataGridViewTextBoxColumn;
        private Gardatra.Custom.IdentityColumn contractIdDataGridViewTextBoxColumn1;
        private ContextMenuStrip contextMenuStrip;
        private ToolStripMenuItem PackageToContactBtn;
        private ToolStripMenuItem PackageToUserBtn;
        private TabPage PackagePage;
        private BrowserToolStrip packageToolStrip;
        private ToolStripSeparator toolStripSeparator5;
        private ToolStripCheckBox OnlySentEmailCheckBox;
        private Panel panel17;
        private CBrowserGrid PackageBrowser;
        private BindingSource showPackagesBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ShowPackagesTableAdapter showPackagesTableAdapter;
        private DateColumn dateColumn;
        private DataGridViewTextBoxColumn addressColumn;
        private DataGridViewTextBoxColumn textColumn;
        private DataGridViewTextBoxColumn packageTypexColumn;
        private IdentityColumn packageIdColumn;
        private DataGridViewTextBoxColumn packagTypeIdColumn;
        private DateColumn eventDateColumn;
        private DataGridViewTextBoxColumn browserNameColumn;
        private DateColumn browserDeadLineColumn;
        private DataGridViewComboBoxColumn responsibleUserColumn;
        private ContractTodoRowStateColumn typeIdColumn;
        private IdentityColumn browserIdColumn;
        private IdentityColumn browserContractIdColumn;
        private System.Windows.Forms.Button InvoicingBtn;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripDropDownButton AddPackageMenuItem;
        private ToolStripMenuItem AddMessageToUserBtn;
        private ToolStripMenuItem AddPackageToPartnerBtn;
        private Gardatra.Conto.Partner.PartnerEdit PartnerEdit;
        private DateEdit VoucherDateEdit;
        private Label label6;
        private Panel panel11;
        private BindingSource contractToContractBindingSource;
        private Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractToContractTableAdapter contractToContractTableAdapter;
        private DataGridViewTextBoxColumn relationStatusColumn;
        private DataGridViewTextBoxColumn relationVoucherColumn;
        private DataGridViewTextBoxColumn relationNameColumn;
        private DataGridViewTextBoxColumn partnerNameColumn;
        private DataGridViewComboBoxColumn relationProcessStatusColumn;
        private IdentityColumn relationIdColumn;
        private ToolStripDropDownButton AddRealtionContractMenu;
        private ToolStripMenuItem AddDarftContractBtn;
        private ToolStripMenuItem AddFinalizetContractBtn;
        private ToolStripMenuItem AddArchiveContractBtn;
        private CButton AddressPartnerAddButton;
        private LinkLabel ProjectLinkLabel;
        private ProjectEdit ProjectEdit;
        
            /// <summary>
            /// Row version bytes of the loaded contract, exposed through TimeStamp; only the
            /// constructor sets it.
            /// </summary>
            private SqlBinary mTimeStamp = null;

            /// <summary>
            /// Converts each package text to plain text right after ShowPackages is filled in
            /// SafeLoad.
            /// </summary>
            private Lorlalia.Util.HtmlToPlaintext htp = new Lorlalia.Util.HtmlToPlaintext();
            /// <summary>
            /// Licence information; after Loaded() its IsInvoicing flag decides whether
            /// InvoicingBtn stays visible.
            /// </summary>
            private LorlaLiaLicence.Licence.LicenceInformation li = new LorlaLiaLicence.Licence.LicenceInformation();
            /// <summary>
            /// The single contract row being edited, taken as the first Contract row. SafeLoad sets
            /// it, and UpdateAll reassigns it after the contract update. Its ResponsibleUser
            /// decides whether licensing changes are written.
            /// </summary>
            private ContractDialogDataSet.ContractRow contractRow = null;
            /// <summary>
            /// The contract file row for ContractFileId; SafeLoad requires it, and it supplies the
            /// extra data category in the Shown handler.
            /// </summary>
            private ContractDialogDataSet.ContractFileRow fileRow = null;
            private int messageStatus = 1;
            /// <summary>
            /// Contract id given to the constructor and the filter for the Contract fill and every
            /// contract-keyed child fill; reading ContractId overwrites it.
            /// </summary>
            private int mContractId = 0;
            private System.ComponentModel.IContainer components = null;


            /// <summary>
            /// Chooses the attachment save overload in UpdateAll: an empty value uses the default
            /// overload, any other value is passed on. UpdateAll reads its Length, so it must be
            /// set before saving.
            /// </summary>
            public string ArchiveDb { get; set; }
       

            /// <summary>
            /// The getter ignores the stored value: it re-reads Id from the first Contract row, or
            /// returns 0 when the table is empty. It also writes that result back into mContractId,
            /// which SafeLoad uses as its fill filter.
            /// </summary>
            public int ContractId
        {
            get
            {
                mContractId = 0;

                if (contractDialogDataSet.Contract.Rows.Count > 0)
                {
                    object obj = contractDialogDataSet.Contract.Rows[0][contractDialogDataSet.Contract.IdColumn];
                    if (obj != null)
                    {
                        mContractId = (int)obj;
                    }

                }
                return mContractId;
            }
            set
            {
                mContractId = value;
            }
        }

        /// <summary>
        /// Must be set before SafeLoad runs; SafeLoad fills ContractFile with it, stamps it on a
        /// new contract row and throws when no file row matches.
        /// </summary>
        public int ContractFileId { get; set; }

        /// <summary>
        /// Key for messages, emails, packages, attachments and extra data. It returns 0 when there
        /// is no contract row or the column does not hold an int. For example, a new row whose
        /// AvatarId is DBNull fails the is-int test and yields 0.
        /// </summary>
        public int AvatarId
        {
            get
            {
                int value = 0;

                if (contractDialogDataSet.Contract.Rows.Count > 0)
                {
                    object obj = contractDialogDataSet.Contract.Rows[0][contractDialogDataSet.Contract.AvatarIdColumn];
                    if (obj is int)
                    {
                        value = (int)obj;
                    }

                }
                return value;
            }
        }

        public SqlBinary TimeStamp
        {
            get { return mTimeStamp; }
        }
        #endregion

        /// <summary>
        /// Settings loaded in SafeLoad; ClientNoId from it filters the partner address fill.
        /// </summary>
        SettingsValue sv = new SettingsValue();

        /// <summary>
        /// Fills run in the constructor, so the contract row, and with it AvatarId and the
        /// timestamp, exists before SafeLoad reads them.
        /// </summary>
        public ContractDialog(int AContractId)
        {
            InitializeComponent();

            SetConnection();
            mContractId = AContractId;

            // The right type and process status combo columns get their lookup lists before any
            // data rows are bound.
            rightTypeIdColumn.DataSource = RightTypes.Names;
            rightTypeIdColumn.ValueMember = RightTypes.ValueMember;
            rightTypeIdColumn.DisplayMember = RightTypes.DisplayMember;

            processStatusIdColumn.DataSource = ProcessStatusTypes.Names;
            processStatusIdColumn.ValueMember = ProcessStatusTypes.ValueMember;
            processStatusIdColumn.DisplayMember = ProcessStatusTypes.DisplayMember;

            // Lookup tables come first, then the contract itself, filtered by the id passed in.
            keyWordTableAdapter.Fill(contractDialogDataSet.KeyWord);
            contoUserTableAdapter.Fill(contractDialogDataSet.ContoUser);
            contractTableAdapter.Fill(contractDialogDataSet.Contract, mContractId);

            if (contractDialogDataSet.Contract.Rows.Count > 0)
            {
                // If the column holds DBNull, the as-cast gives null, and SqlBinary built from a
                // null array is SqlBinary.Null.
                byte[] val = contractDialogDataSet.Contract.Rows[0]["timestamp"] as byte[];
                mTimeStamp = new SqlBinary(val);
            }
        }

        private void ContractDialog_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The contract file check comes before all child loads, so an invalid ContractFileId stops
        /// the dialog before anything else is fetched.
        /// </summary>
        protected override void SafeLoad()
        {
            relationProcessStatusColumn.DataSource = ProcessStatusTypes.Names;
            relationProcessStatusColumn.ValueMember = ProcessStatusTypes.ValueMember;
            relationProcessStatusColumn.DisplayMember = ProcessStatusTypes.DisplayMember;
                  

            // At least one ContractFile row is required; when none matches, InvalidValueException
            // stops the load.
            contractFileTableAdapter.Fill(contractDialogDataSet.ContractFile, ContractFileId);
            if (contractDialogDataSet.ContractFile.Rows.Count == 0)
                throw new InvalidValueException("Hibás állomány azonosító!");
            fileRow = (ContractDialogDataSet.ContractFileRow)contractDialogDataSet.ContractFile.Rows[0];

            contractToContractTableAdapter.Fill(contractDialogDataSet.ContractToContract, mContractId);
            
            contractContactTableAdapter.Fill(contractDialogDataSet.ContractContact, mContractId);

            contractTodoTableAdapter.Fill(contractDialogDataSet.ContractTodo, mContractId);
            contractBlogTableAdapter.Fill(contractDialogDataSet.ContractBlog, mContractId);
            contractKeyWordTableAdapter.Fill(contractDialogDataSet.ContractKeyWord, mContractId);
            contractLicensingTableAdapter.Fill(contractDialogDataSet.ContractLicensing, mContractId);
            contractUsersTableAdapter.Fill(contractDialogDataSet.ContractUsers, mContractId);
            contractEventTableAdapter.Fill(contractDialogDataSet.ContractEvent, mContractId);
            // Messages, emails and packages are keyed by AvatarId instead. AvatarId reads the
            // Contract row filled in the constructor, so for a new contract these fills use 0.
            contractSmsTableAdapter.Fill(contractDialogDataSet.ContractSms, AvatarId);
            emailTableAdapter.Fill(contractDialogDataSet.Email, AvatarId);
            showPackagesTableAdapter.Fill(contractDialogDataSet.ShowPackages, AvatarId, -2);
            
            // Each package text is overwritten in place with its plain-text conversion before
            // display.
            foreach (ContractDialogDataSet.ShowPackagesRow r in contractDialogDataSet.ShowPackages.Rows)
            {
                r.Text = htp.MakePlaintext(r.Text);
            }

            sv.Load();

            // An id below 1 means a new contract is being created.
            if (mContractId < 1)//ujnyilvantartas

            {
                IsNewRec = true;
                contractRow = contractDialogDataSet.Contract.NewContractRow();
                contractRow.ContractFileId = ContractFileId;
                // Defaults for a new draft: ordinal 0, voucher number "-", empty name and subject,
                // and today's voucher date.
                contractRow.OrdinalNumber = 0;
                contractRow.VoucherNum = "-";
                contractRow.Name = string.Empty;
                contractRow.Subject = string.Empty;
                contractRow.ProcessStatus = ProcessStatusTypes.Draft;
                // The creator becomes the responsible user, which is also the user allowed to save
                // licensing rows in UpdateAll.
                contractRow.ResponsibleUser = Gardatra.Conto.Login.ContoUser.Id;
                contractRow.VoucherDate = DateTime.Today;
                contractDialogDataSet.Contract.AddContractRow(contractRow);
                // Grants the creator write right automatically. Because OnPreValidate demands at
                // least two user rows, the creator must still add at least one more user before
                // saving.
                ContractDialogDataSet.ContractUsersRow contractUsersRow = 
                    contractDialogDataSet.ContractUsers.NewContractUsersRow();
                contractUsersRow.ContractId = contractRow.Id;
                contractUsersRow.UserId = Gardatra.Conto.Login.ContoUser.Id;
                contractUsersRow.RightTypeId = (int)RightTypes.Value.WriteRight;
                contractDialogDataSet.ContractUsers.AddContractUsersRow(contractUsersRow);
                // Re-reads the first row so contractRow points at the row the table actually
                // holds.
                contractRow = (ContractDialogDataSet.ContractRow)contractDialogDataSet.Contract.Rows[0];
                // Tabs, invoicing and printing stay disabled until the new contract has been saved
                // once.
                tabControl.Enabled = InvoicingBtn.Enabled = PrintBtn.Enabled = false;
            }
            else
            {
                contractRow = (ContractDialogDataSet.ContractRow)contractDialogDataSet.Contract.Rows[0];
                
                // Partner addresses are fetched for the contract's partner, filtered by the client
                // number id from the settings.
                partnerAddressTableAdapter.Fill(contractDialogDataSet.PartnerAddress, sv.ClientNoId, contractRow.PartnerId);
            }
            // The condition holds unless the dialog is read-only and the status is other than
            // Operation. For example, read-only with Operation gives true, and read-only with
            // Draft gives false.
            if (!(ReadOnly && contractRow.ProcessStatus != ProcessStatusTypes.Operation))
            {
                InvoicingBtn.Enabled = true;
            }
            
            // Attachments are loaded by AvatarId, which is 0 for an unsaved contract.
            AttachmentBrowser.LoadAttachments(AvatarId, Connection);
            ProcessStatusTextLabel.Text = GetProcessStatusName();

            // Defaults for rows added in the grids: a new licensing row starts unlicensed, and a
            // new user row starts with write right.
            contractDialogDataSet.ContractLicensing.IsLicencedColumn.DefaultValue = false;
            contractDialogDataSet.ContractUsers.RightTypeIdColumn.DefaultValue = (int)RightTypes.Value.WriteRight;

            // This runs after the status-based check above, so InvoicingBtn ends up enabled
            // exactly when the dialog is not read-only and the contract is already saved.
            stornoBtn.Enabled =
                InvoicingBtn.Enabled =
                browserToolStrip.Enabled =
                eventBrowserToolStrip.Enabled =
                blogToolStrip.Enabled =
                Browser.Enabled =
                EventBrowser.Enabled =
                PrintBtn.Enabled = !ReadOnly && !IsNewRec;

            // Without the invoicing licence the button is hidden, whatever its Enabled state.
            li.Loaded();
            if (!li.IsInvoicing) InvoicingBtn.Visible = false;

            //Partnerválasztsáról Cim Id-nek megfelelő cimek lekérdezése

            PartnerEdit.DataChanged += PartnerEdit_DataChangeCommitted;
            // The linked-contract tool strip is shown whatever the dialog state.
            relationContractToolStrip.Visible = true;
        }

        /// <summary>
        /// Extra data loads when the form is shown and gets the panel's current width. The category
        /// is 0 when the file row has none.
        /// </summary>
        private void ContractDialog_Shown(object sender, EventArgs e)
        {
            int catId = 0;
            if (!fileRow.IsExtraDataCategoryIdNull()) catId = fileRow.ExtraDataCategoryId;
            extraDataControl.LoadData(AvatarId, 6, catId, Connection, ExtraDataPanel.Width);
        }

        /// <summary>
        /// Maps the contract's process status to its localized label; a status not listed returns
        /// an empty string.
        /// </summary>
        private string GetProcessStatusName()
        {
            switch (contractRow.ProcessStatus)
            {
                case ProcessStatusTypes.BreakDown:
                    return LocalText.ProcessStatusBreakDown;                    
                case ProcessStatusTypes.Closed:
                    return LocalText.ProcessStatusClosed;                    
                case ProcessStatusTypes.Deleted:
                    return LocalText.ProcessStatusDeleted;                    
                case ProcessStatusTypes.Draft:
                    return LocalText.ProcessStatusDraft;                    
                case ProcessStatusTypes.Operation:
                    return LocalText.ProcessStatusOperation;
                case ProcessStatusTypes.WaitingForPassing:
                    return LocalText.ProcessStatusWaitingForPassing;
                default:
                    return string.Empty;                    
            }
        }

        /// <summary>
        /// Runs before saving. Example: a new contract with only the automatically added creator
        /// row has one current user row and is rejected.
        /// </summary>
        protected override void OnPreValidate()
        {
            // A contract without a partner is rejected before any count check.
            if (PartnerEdit.DataField.IsNull)
                throw new InvalidValueException(CMessageBox.MsgErrNotNull);

            // Checks the row count, not unique users; deleted rows are not counted.
            if (contractDialogDataSet.ContractUsers.Select(null, null, DataViewRowState.CurrentRows).Length < 2)
            {
                throw new InvalidValueException("Minimum 2 hozzáféérési jogosult kell");
            }
        }

        /// <summary>
        /// The save runs against a copy, so when a step fails the live data set keeps its pending
        /// changes and the user can retry or cancel.
        /// </summary>
        protected override void AcceptChanges()
        {
            ContractDialogDataSet bufDs = (ContractDialogDataSet)contractDialogDataSet.Copy();
            // The base class's connection is opened here and always closed in the finally block,
            // whether the commit succeeds or not.
            SqlConnection workConnection = Connection;
            workConnection.Open();
            SqlTransaction workTransaction = workConnection.BeginTransaction();
            try
            {
                // Attachments, extra data and both logs are written inside UpdateAll, so the
                // rollback covers them as well.
                UpdateAll(workConnection, workTransaction, bufDs);
                workTransaction.Commit();
                // The live rows are accepted and cleared, then refilled from the saved copy. This
                // way the dialog shows the values the adapters wrote back, and the bindings are
                // then reset to redraw the fields.
                contractDialogDataSet.AcceptChanges();
                contractDialogDataSet.Clear();
                contractDialogDataSet.Merge(bufDs);
                contractBindingSource.ResetBindings(false);
            }
            catch (Exception e)
            {
                // The rollback runs before the exception is rethrown, so the caller still sees the
                // failure.
                workTransaction.Rollback();
                throw e;
            }
            finally
            {
                workConnection.Close();
            }
        }

        /// <summary>
        /// The parameter hides the field of the same name. Every table reference in this method
        /// therefore points at the copy from AcceptChanges, not the data set the controls are bound
        /// to.
        /// </summary>
        private void UpdateAll(SqlConnection workConnection, SqlTransaction workTransaction,
            ContractDialogDataSet contractDialogDataSet)
        {
            #region változóértékeket adja
            // Each adapter that writes here is given the open connection and the transaction so
            // its commands join the single transaction.
            contractTableAdapter.Connection = workConnection;
            contractTableAdapter.Transaction = workTransaction;
            contractKeyWordTableAdapter.Connection = workConnection;
            contractKeyWordTableAdapter.Transaction = workTransaction;
            contractFileTableAdapter.Connection = workConnection;
            contractFileTableAdapter.Transaction = workTransaction;
            contractUsersTableAdapter.Connection = workConnection;
            contractUsersTableAdapter.Transaction = workTransaction;
            contractLicensingTableAdapter.Connection = workConnection;
            contractLicensingTableAdapter.Transaction = workTransaction;
            pContractEventTableAdapter.Connection = workConnection;
            pContractEventTableAdapter.Transaction = workTransaction;
            contractContactTableAdapter.Connection = workConnection;
            contractContactTableAdapter.Transaction = workTransaction;
#endregion

            // Built before any Update runs, while the contract row still carries both its original
            // and its changed values.
            string sChangeLog = ChangeLog.MakeRecordChangeLog(contractDialogDataSet.Contract);
#region Törlések felvitele
            //Törlendők
            contractKeyWordTableAdapter.Update(contractDialogDataSet.ContractKeyWord.Select(null, null, DataViewRowState.Deleted));
            // Child deletions are written first. The contract row is then updated, and child
            // additions run only after it has been written.
            contractUsersTableAdapter.Update(contractDialogDataSet.ContractUsers.Select(null, null, DataViewRowState.Deleted));
            contractContactTableAdapter.Update(contractDialogDataSet.ContractContact.Select(null, null, DataViewRowState.Deleted));
            
            // Licensing changes, deletions included, are written only when the logged-in user is
            // the contract's responsible user; for anyone else they are not written.
            if (contractRow.ResponsibleUser == Gardatra.Conto.Login.ContoUser.Id)
                contractLicensingTableAdapter.Update(contractDialogDataSet.ContractLicensing.Select(null, null, DataViewRowState.Deleted));
#endregion
#region Módosítottak felvitele
            contractTableAdapter.Update(contractDialogDataSet.Contract);
            // Points contractRow at the row in the copy being saved, so the following
            // ResponsibleUser check and the contract log use it.
            contractRow = (ContractDialogDataSet.ContractRow)contractDialogDataSet.Contract.Rows[0];
            
            contractKeyWordTableAdapter.Update(contractDialogDataSet.ContractKeyWord.Select(null, null, DataViewRowState.ModifiedCurrent));
            contractUsersTableAdapter.Update(contractDialogDataSet.ContractUsers.Select(null, null, DataViewRowState.ModifiedCurrent)); 
            contractContactTableAdapter.Update(contractDialogDataSet.ContractContact.Select(null, null, DataViewRowState.ModifiedCurrent));
#endregion
#region Hozzprendltezők felvitele

            // New keyword, user and contact rows are inserted last, after the contract row has
            // been written.
            contractKeyWordTableAdapter.Update(contractDialogDataSet.ContractKeyWord.Select(null, null, DataViewRowState.Added));
            contractUsersTableAdapter.Update(contractDialogDataSet.ContractUsers.Select(null, null, DataViewRowState.Added));
            contractContactTableAdapter.Update(contractDialogDataSet.ContractContact.Select(null, null, DataViewRowState.Added));

            if (contractRow.ResponsibleUser == Gardatra.Conto.Login.ContoUser.Id)
            {
                contractLicensingTableAdapter.Update(contractDialogDataSet.ContractLicensing.Select(null, null, DataViewRowState.ModifiedCurrent));            
                contractLicensingTableAdapter.Update(contractDialogDataSet.ContractLicensing.Select(null, null, DataViewRowState.Added));            
            }

            #endregion
            // Read from the copy after the contract update. The direct cast needs a non-null int
            // here, unlike the AvatarId property, which falls back to 0.
            int avatarId = (int)contractDialogDataSet.Contract.Rows[0][contractDialogDataSet.Contract.AvatarIdColumn];
            // The change log text is stored under the avatar id and the current user inside the
            // same transaction.
            ChangeLog.StoreRecordChangeLog(sChangeLog, avatarId, ContoUser.Id, workConnection, workTransaction);

            // An empty archive name selects the overload without it; otherwise the name is passed
            // as an extra argument.
            if (ArchiveDb.Length == 0)
            {
                AttachmentBrowser.SaveAttachments(avatarId, workConnection, workTransaction);
            }
            else
            {
                AttachmentBrowser.SaveAttachments(avatarId, workConnection, workTransaction,ArchiveDb);
            }

            // Extra data is saved under the same avatar id and the same transaction.
            extraDataControl.SaveData(avatarId, workConnection, workTransaction);

            string msg = string.Empty;

            ContractLog conLog = new ContractLog();
            // Only a change log longer than four characters is turned into a message, and its last
            // four characters are cut off. For example, a 30-character log contributes its first
            // 26 characters after the new-record or modification header line.
            if (sChangeLog.Length >4)
            {
               
                if (IsNewRec)                
                {
                    msg += "Végrehajtott funkció: szerződés létrehozása" + Environment.NewLine + sChangeLog.Substring(0, sChangeLog.Length - 4);
                }
                else
                {
                    msg += "Végrehajtott funkció: szerződés módosítása" + Environment.NewLine + sChangeLog.Substring(0, sChangeLog.Length - 4); 
                }
               
            }
            // A contract log entry is added on every save, with an empty message when the change
            // log was four characters or shorter.
            conLog.AddNewLog(contractRow.Id,ContoUser.Id,msg,workConnection,workTransaction);

        }

        /// <summary>
        /// Reverts only the data set's pending changes; attachments and extra data are not reset
        /// here.
        /// </summary>
        protected override void RejectChanges()
        {
            contractDialogDataSet.RejectChanges();
        }

        /// <summary>
        /// First ends pending edits on four binding sources so that values still in editing
        /// controls reach the rows. It then reports a change in the data set, the attachments or
        /// the extra data.
        /// </summary>
        protected override bool HasChanges()
        {
            Developer.EndEditBinding(contractBindingSource);
            Developer.EndEditBinding(contractKeyWordBindingSource);
            Developer.EndEditBinding(contractLicensingBindingSource);
            Developer.EndEditBinding(contractUsersBindingSource);
         
            return (contractDialogDataSet.HasChanges() || AttachmentBrowser.HasChanges() || extraDataControl.HasChanges());
        }
             }
}
