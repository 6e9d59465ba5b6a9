namespace Gardatra.Conto.ContractRegistry
{
    partial class ContractDialog
    {
        /// <summary>
        /// Creates the card's controls: the contract, its partner, access list, key words and approvals on
        /// top, the to-dos, events, chat, note and contacts, attachments, extra data, related contracts and
        /// messages on the tabs below, all bound to contractDialogDataSet.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.ContractGroupBox = new System.Windows.Forms.GroupBox();
            this.VoucherNumTextLabel = new System.Windows.Forms.Label();
            this.OrdinalNumberIntegerLabel = new Gardatra.Custom.IntegerLabel();
            this.VoucherNumLabel = new System.Windows.Forms.Label();
            this.OrdinalNumberLabel = new System.Windows.Forms.Label();
            this.ContractLabel = new System.Windows.Forms.Label();
            this.ContractNameEdit = new Gardatra.Custom.TextEdit();
            this.contractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractDialogDataSet = new Gardatra.Conto.ContractRegistry.ContractDialogDataSet();
            this.contractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractTableAdapter();
            this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractFileTableAdapter();
            this.PartnerSearchGroupBox = new System.Windows.Forms.GroupBox();
            this.StreetTextEdit = new Gardatra.Custom.TextEdit();
            this.CityTextEdit = new Gardatra.Custom.TextEdit();
            this.ZipTextEdit = new Gardatra.Custom.TextEdit();
            this.AddressLabel = new Gardatra.Custom.TextLabel();
            this.ClientNoTextLabel = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.SubjectTextEdit = new Gardatra.Custom.TextEdit();
            this.DeadlineDateEdit = new Gardatra.Custom.DateEdit();
            this.DeadLineLabel = new System.Windows.Forms.Label();
            this.partnerAddressBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.partnerAddressTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.PartnerAddressTableAdapter();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.BlogPage = new System.Windows.Forms.TabPage();
            this.TodoPage = new System.Windows.Forms.TabPage();
            this.ExtraDataPage = new System.Windows.Forms.TabPage();
            this.NoteTextBox = new System.Windows.Forms.TextBox();
            this.ProcessStatusLabel = new System.Windows.Forms.Label();
            this.contractKeyWordBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractKeyWordTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractKeyWordTableAdapter();
            this.contractTodoTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractTodoTableAdapter();
            this.KeywordGrid = new Gardatra.Custom.CDataGrid();
            this.panel2 = new System.Windows.Forms.Panel();
            this.dataGridToolStrip = new Gardatra.Custom.DataGridToolStrip();
            this.keyWordBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.keyWordTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.KeyWordTableAdapter();
            this.UsersGroupBox = new System.Windows.Forms.GroupBox();
            this.KeywordGroupBox = new System.Windows.Forms.GroupBox();
            this.LicencingGroupBox = new System.Windows.Forms.GroupBox();
            this.AttachementPage = new System.Windows.Forms.TabPage();
            this.BlogTextBox = new Gardatra.Custom.CRichTextEdit();
            this.panel1 = new System.Windows.Forms.Panel();
            this.blogToolStrip = new System.Windows.Forms.ToolStrip();
            this.AddBlogBtn = new System.Windows.Forms.ToolStripButton();
            this.contractBlogBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractBlogTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractBlogTableAdapter();
            this.licencingToolStrip = new Gardatra.Custom.DataGridToolStrip();
            this.UsersToolStrip = new Gardatra.Custom.DataGridToolStrip();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.LicencingGrid = new Gardatra.Custom.CDataGrid();
            this.UsersGrid = new Gardatra.Custom.CDataGrid();
            this.AttachmentBrowser = new Gardatra.Conto.Link.AttachmentsControl();
            this.extraDataControl = new Lorlalia.Util.ExtraDataControl();
            this.BottomPanel = new System.Windows.Forms.Panel();
            this.NotePanel = new System.Windows.Forms.Panel();
            this.panel15 = new System.Windows.Forms.Panel();
            this.DescriptonTextBox = new System.Windows.Forms.TextBox();
            this.panel5 = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.StornoDescriptionPanel = new System.Windows.Forms.Panel();
            this.panel6 = new System.Windows.Forms.Panel();
            this.textBox1 = new System.Windows.Forms.TextBox();
            this.panel7 = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.stornoBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.panel8 = new System.Windows.Forms.Panel();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.contractUsersBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractUsersTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractUsersTableAdapter();
            this.contractLicensingBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractLicensingTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractLicensingTableAdapter();
            this.contoUserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contoUserTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContoUserTableAdapter();
            this.contoUserBindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.ExtraDataPanel = new System.Windows.Forms.Panel();
            this.TopPanel = new System.Windows.Forms.Panel();
            this.userIdColumn1 = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.deadLineColumn = new Gardatra.Custom.DateColumn();
            this.licencingDateColumn = new Gardatra.Custom.DateColumn();
            this.isLicencedColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.idColumn1 = new Gardatra.Custom.IdentityColumn();
            this.contractIdColumn1 = new Gardatra.Custom.IdentityColumn();
            this.keyWordIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.contractIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractTodoBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.ProcessStatusTextLabel = new System.Windows.Forms.Label();
            this.userIdColumn2 = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.rightTypeIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.contractIdDataGridViewTextBoxColumn = new Gardatra.Custom.IdentityColumn();
            this.ResposibleUserLabel = new System.Windows.Forms.Label();
            this.UserFileCombo = new Gardatra.Custom.CComboBox();
            this.contoUserBindingSource2 = new System.Windows.Forms.BindingSource(this.components);
            this.PrintBtn = new System.Windows.Forms.Button();
            this.EventPage = new System.Windows.Forms.TabPage();
            this.eventBrowserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.EventBrowser = new Gardatra.Custom.CBrowserGrid();
            this.panel9 = new System.Windows.Forms.Panel();
            this.contractEventBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractEventTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractEventTableAdapter();
            this.processStatusIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.eventDatexColumn = new Gardatra.Custom.DateColumn();
            this.descriptionColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.isGeneratedColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.eventTypeIdColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.eventIdColumn = new Gardatra.Custom.IdentityColumn();
            this.eventContractIdColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panel10 = new System.Windows.Forms.Panel();
            this.MessageLabel = new System.Windows.Forms.Label();
            this.MassegaTextBox = new System.Windows.Forms.TextBox();
            this.RelationContractPage = new System.Windows.Forms.TabPage();
            this.relationContractToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.RelationContractBrowser = new Gardatra.Custom.CBrowserGrid();
            this.contractSmsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractSmsTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractSmsTableAdapter();
            this.emailBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.emailTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.EmailTableAdapter();
            this.FinalizedCheckBox = new System.Windows.Forms.CheckBox();
            this.contoUserBindingSource3 = new System.Windows.Forms.BindingSource(this.components);
            this.NotePage = new System.Windows.Forms.TabPage();
            this.ContactGroupBox = new System.Windows.Forms.GroupBox();
            this.ContactGrid = new Gardatra.Custom.CDataGrid();
            this.panel14 = new System.Windows.Forms.Panel();
            this.ContactToolStrip = new Gardatra.Custom.DataGridToolStrip();
            this.panel13 = new System.Windows.Forms.Panel();
            this.contractContactBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractContactTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractContactTableAdapter();
            this.PartnerLabel = new System.Windows.Forms.Label();
            this.panel16 = new System.Windows.Forms.Panel();
            this.contactIdDataGridViewTextBoxColumn = new Gardatra.Conto.Partner.ContactColumn();
            this.phoneValueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.emailValueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.mobilValueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.idDataGridViewTextBoxColumn = new Gardatra.Custom.IdentityColumn();
            this.contractIdDataGridViewTextBoxColumn1 = new Gardatra.Custom.IdentityColumn();
            this.contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.PackageToContactBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.PackageToUserBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.PackagePage = new System.Windows.Forms.TabPage();
            this.packageToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.OnlySentEmailCheckBox = new Gardatra.Custom.ToolStripCheckBox();
            this.panel17 = new System.Windows.Forms.Panel();
            this.PackageBrowser = new Gardatra.Custom.CBrowserGrid();
            this.showPackagesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.showPackagesTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ShowPackagesTableAdapter();
            this.dateColumn = new Gardatra.Custom.DateColumn();
            this.addressColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.textColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.packageTypexColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.packageIdColumn = new Gardatra.Custom.IdentityColumn();
            this.packagTypeIdColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.eventDateColumn = new Gardatra.Custom.DateColumn();
            this.browserNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.browserDeadLineColumn = new Gardatra.Custom.DateColumn();
            this.responsibleUserColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.typeIdColumn = new Gardatra.Conto.ContractRegistry.ContractTodoRowStateColumn();
            this.browserIdColumn = new Gardatra.Custom.IdentityColumn();
            this.browserContractIdColumn = new Gardatra.Custom.IdentityColumn();
            this.InvoicingBtn = new System.Windows.Forms.Button();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.AddPackageMenuItem = new System.Windows.Forms.ToolStripDropDownButton();
            this.AddMessageToUserBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.AddPackageToPartnerBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.PartnerEdit = new Gardatra.Conto.Partner.PartnerEdit();
            this.VoucherDateEdit = new Gardatra.Custom.DateEdit();
            this.label6 = new System.Windows.Forms.Label();
            this.panel11 = new System.Windows.Forms.Panel();
            this.contractToContractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractToContractTableAdapter = new Gardatra.Conto.ContractRegistry.ContractDialogDataSetTableAdapters.ContractToContractTableAdapter();
            this.relationStatusColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationVoucherColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationProcessStatusColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.relationIdColumn = new Gardatra.Custom.IdentityColumn();
            this.AddRealtionContractMenu = new System.Windows.Forms.ToolStripDropDownButton();
            this.AddDarftContractBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.AddFinalizetContractBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.AddArchiveContractBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.AddressPartnerAddButton = new Gardatra.Custom.CButton();
            this.ProjectLinkLabel = new System.Windows.Forms.LinkLabel();
            this.ProjectEdit = new Gardatra.Conto.Project.ProjectEdit();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.ContractGroupBox.SuspendLayout();
            this.PartnerSearchGroupBox.SuspendLayout();
            this.TopPanel.SuspendLayout();
            this.panel11.SuspendLayout();
            this.tabControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractDialogDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerAddressBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractKeyWordBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.keyWordBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractUsersBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractEventBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractSmsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.emailBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.showPackagesBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractContactBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractToContractBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.KeywordGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.UsersGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.LicencingGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ContactGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.EventBrowser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.RelationContractBrowser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PackageBrowser)).BeginInit();
            this.SuspendLayout();
            // 
            // contractDialogDataSet
            // 
            this.contractDialogDataSet.DataSetName = "ContractDialogDataSet";
            this.contractDialogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // binding sources: the contract and the lookups (the contract's children are bound at the end)
            // 
            this.contractBindingSource.DataMember = "Contract";
            this.contractBindingSource.DataSource = this.contractDialogDataSet;
            this.contractFileBindingSource.DataMember = "ContractFile";
            this.contractFileBindingSource.DataSource = this.contractDialogDataSet;
            this.partnerAddressBindingSource.DataMember = "PartnerAddress";
            this.partnerAddressBindingSource.DataSource = this.contractDialogDataSet;
            this.keyWordBindingSource.DataMember = "KeyWord";
            this.keyWordBindingSource.DataSource = this.contractDialogDataSet;
            this.contoUserBindingSource.DataMember = "ContoUser";
            this.contoUserBindingSource.DataSource = this.contractDialogDataSet;
            this.contoUserBindingSource1.DataMember = "ContoUser";
            this.contoUserBindingSource1.DataSource = this.contractDialogDataSet;
            this.contoUserBindingSource2.DataMember = "ContoUser";
            this.contoUserBindingSource2.DataSource = this.contractDialogDataSet;
            this.contoUserBindingSource3.DataMember = "ContoUser";
            this.contoUserBindingSource3.DataSource = this.contractDialogDataSet;
            this.contractTodoBindingSource.DataMember = "ContractTodo";
            this.contractTodoBindingSource.DataSource = this.contractDialogDataSet;
            this.contractBlogBindingSource.DataMember = "ContractBlog";
            this.contractBlogBindingSource.DataSource = this.contractDialogDataSet;
            this.contractEventBindingSource.DataMember = "ContractEvent";
            this.contractEventBindingSource.DataSource = this.contractDialogDataSet;
            this.contractSmsBindingSource.DataMember = "ContractSms";
            this.contractSmsBindingSource.DataSource = this.contractDialogDataSet;
            this.emailBindingSource.DataMember = "Email";
            this.emailBindingSource.DataSource = this.contractDialogDataSet;
            this.showPackagesBindingSource.DataMember = "ShowPackages";
            this.showPackagesBindingSource.DataSource = this.contractDialogDataSet;
            this.contractToContractBindingSource.DataMember = "ContractToContract";
            this.contractToContractBindingSource.DataSource = this.contractDialogDataSet;
            // 
            // table adapters
            // 
            this.contractTableAdapter.ClearBeforeFill = true;
            this.contractFileTableAdapter.ClearBeforeFill = true;
            this.partnerAddressTableAdapter.ClearBeforeFill = true;
            this.contractKeyWordTableAdapter.ClearBeforeFill = true;
            this.contractTodoTableAdapter.ClearBeforeFill = true;
            this.keyWordTableAdapter.ClearBeforeFill = true;
            this.contractBlogTableAdapter.ClearBeforeFill = true;
            this.contractUsersTableAdapter.ClearBeforeFill = true;
            this.contractLicensingTableAdapter.ClearBeforeFill = true;
            this.contoUserTableAdapter.ClearBeforeFill = true;
            this.contractEventTableAdapter.ClearBeforeFill = true;
            this.contractSmsTableAdapter.ClearBeforeFill = true;
            this.emailTableAdapter.ClearBeforeFill = true;
            this.contractContactTableAdapter.ClearBeforeFill = true;
            this.showPackagesTableAdapter.ClearBeforeFill = true;
            this.contractToContractTableAdapter.ClearBeforeFill = true;
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Controls.Add(this.BottomPanel);
            this.FunctionPanel.Location = new System.Drawing.Point(0, 621);
            this.FunctionPanel.Size = new System.Drawing.Size(984, 39);
            this.FunctionPanel.Controls.SetChildIndex(this.BottomPanel, 0);
            // 
            // BottomPanel
            // 
            this.BottomPanel.Controls.Add(this.InvoicingBtn);
            this.BottomPanel.Controls.Add(this.PrintBtn);
            this.BottomPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this.BottomPanel.Name = "BottomPanel";
            this.BottomPanel.Size = new System.Drawing.Size(220, 39);
            this.BottomPanel.TabIndex = 10;
            // 
            // PrintBtn
            // 
            this.PrintBtn.Location = new System.Drawing.Point(8, 8);
            this.PrintBtn.Name = "PrintBtn";
            this.PrintBtn.Size = new System.Drawing.Size(95, 23);
            this.PrintBtn.TabIndex = 0;
            this.PrintBtn.Text = "Nyomtatás";
            this.PrintBtn.UseVisualStyleBackColor = true;
            this.PrintBtn.Click += new System.EventHandler(this.PrintBtn_Click);
            // 
            // InvoicingBtn
            // 
            this.InvoicingBtn.Location = new System.Drawing.Point(111, 8);
            this.InvoicingBtn.Name = "InvoicingBtn";
            this.InvoicingBtn.Size = new System.Drawing.Size(95, 23);
            this.InvoicingBtn.TabIndex = 1;
            this.InvoicingBtn.Text = "Elszámolás";
            this.InvoicingBtn.UseVisualStyleBackColor = true;
            this.InvoicingBtn.Click += new System.EventHandler(this.InvoicingBtn_Click);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.splitContainer1);
            this.DataPanel.Size = new System.Drawing.Size(984, 621);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(984, 660);
            // 
            // splitContainer1: the contract with its partner, users, key words and approvals above, the tabs below
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer1.Panel1.Controls.Add(this.panel11);
            this.splitContainer1.Panel1.Controls.Add(this.TopPanel);
            this.splitContainer1.Panel2.Controls.Add(this.tabControl);
            this.splitContainer1.Size = new System.Drawing.Size(984, 621);
            this.splitContainer1.SplitterDistance = 340;
            this.splitContainer1.TabIndex = 0;
            // 
            // TopPanel
            // 
            this.TopPanel.Controls.Add(this.PartnerSearchGroupBox);
            this.TopPanel.Controls.Add(this.ContractGroupBox);
            this.TopPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TopPanel.Name = "TopPanel";
            this.TopPanel.Size = new System.Drawing.Size(984, 190);
            this.TopPanel.TabIndex = 0;
            // 
            // ContractGroupBox
            // 
            this.ContractGroupBox.Controls.Add(this.OrdinalNumberLabel);
            this.ContractGroupBox.Controls.Add(this.OrdinalNumberIntegerLabel);
            this.ContractGroupBox.Controls.Add(this.VoucherNumLabel);
            this.ContractGroupBox.Controls.Add(this.VoucherNumTextLabel);
            this.ContractGroupBox.Controls.Add(this.label6);
            this.ContractGroupBox.Controls.Add(this.VoucherDateEdit);
            this.ContractGroupBox.Controls.Add(this.ContractLabel);
            this.ContractGroupBox.Controls.Add(this.ContractNameEdit);
            this.ContractGroupBox.Controls.Add(this.SubjectLabel);
            this.ContractGroupBox.Controls.Add(this.SubjectTextEdit);
            this.ContractGroupBox.Controls.Add(this.DeadLineLabel);
            this.ContractGroupBox.Controls.Add(this.DeadlineDateEdit);
            this.ContractGroupBox.Controls.Add(this.ResposibleUserLabel);
            this.ContractGroupBox.Controls.Add(this.UserFileCombo);
            this.ContractGroupBox.Controls.Add(this.ProcessStatusLabel);
            this.ContractGroupBox.Controls.Add(this.ProcessStatusTextLabel);
            this.ContractGroupBox.Controls.Add(this.FinalizedCheckBox);
            this.ContractGroupBox.Controls.Add(this.ProjectLinkLabel);
            this.ContractGroupBox.Controls.Add(this.ProjectEdit);
            this.ContractGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this.ContractGroupBox.Name = "ContractGroupBox";
            this.ContractGroupBox.Size = new System.Drawing.Size(520, 190);
            this.ContractGroupBox.TabIndex = 0;
            this.ContractGroupBox.TabStop = false;
            this.ContractGroupBox.Text = "Szerződés";
            // 
            // OrdinalNumberLabel, OrdinalNumberIntegerLabel
            // 
            this.OrdinalNumberLabel.AutoSize = true;
            this.OrdinalNumberLabel.Location = new System.Drawing.Point(6, 20);
            this.OrdinalNumberLabel.Name = "OrdinalNumberLabel";
            this.OrdinalNumberLabel.Text = "Sorszám:";
            this.OrdinalNumberIntegerLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "OrdinalNumber", true));
            this.OrdinalNumberIntegerLabel.Location = new System.Drawing.Point(100, 20);
            this.OrdinalNumberIntegerLabel.Name = "OrdinalNumberIntegerLabel";
            this.OrdinalNumberIntegerLabel.Size = new System.Drawing.Size(60, 13);
            // 
            // VoucherNumLabel, VoucherNumTextLabel
            // 
            this.VoucherNumLabel.AutoSize = true;
            this.VoucherNumLabel.Location = new System.Drawing.Point(170, 20);
            this.VoucherNumLabel.Name = "VoucherNumLabel";
            this.VoucherNumLabel.Text = "Szerződésszám:";
            this.VoucherNumTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "VoucherNum", true));
            this.VoucherNumTextLabel.Location = new System.Drawing.Point(262, 20);
            this.VoucherNumTextLabel.Name = "VoucherNumTextLabel";
            this.VoucherNumTextLabel.Size = new System.Drawing.Size(120, 13);
            // 
            // label6, VoucherDateEdit
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(385, 20);
            this.label6.Name = "label6";
            this.label6.Text = "Kelt:";
            this.VoucherDateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "VoucherDate", true));
            this.VoucherDateEdit.Location = new System.Drawing.Point(420, 17);
            this.VoucherDateEdit.Name = "VoucherDateEdit";
            this.VoucherDateEdit.Size = new System.Drawing.Size(90, 21);
            this.VoucherDateEdit.TabIndex = 1;
            // 
            // ContractLabel, ContractNameEdit
            // 
            this.ContractLabel.AutoSize = true;
            this.ContractLabel.Location = new System.Drawing.Point(6, 47);
            this.ContractLabel.Name = "ContractLabel";
            this.ContractLabel.Text = "Megnevezés:*";
            this.ContractNameEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "Name", true));
            this.ContractNameEdit.Location = new System.Drawing.Point(100, 44);
            this.ContractNameEdit.Name = "ContractNameEdit";
            this.ContractNameEdit.Size = new System.Drawing.Size(410, 21);
            this.ContractNameEdit.TabIndex = 2;
            // 
            // SubjectLabel, SubjectTextEdit
            // 
            this.SubjectLabel.AutoSize = true;
            this.SubjectLabel.Location = new System.Drawing.Point(6, 74);
            this.SubjectLabel.Name = "SubjectLabel";
            this.SubjectLabel.Text = "Tárgy:";
            this.SubjectTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "Subject", true));
            this.SubjectTextEdit.Location = new System.Drawing.Point(100, 71);
            this.SubjectTextEdit.Name = "SubjectTextEdit";
            this.SubjectTextEdit.Size = new System.Drawing.Size(410, 21);
            this.SubjectTextEdit.TabIndex = 3;
            // 
            // DeadLineLabel, DeadlineDateEdit
            // 
            this.DeadLineLabel.AutoSize = true;
            this.DeadLineLabel.Location = new System.Drawing.Point(6, 101);
            this.DeadLineLabel.Name = "DeadLineLabel";
            this.DeadLineLabel.Text = "Határidő:";
            this.DeadlineDateEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "DeadLine", true));
            this.DeadlineDateEdit.Location = new System.Drawing.Point(100, 98);
            this.DeadlineDateEdit.Name = "DeadlineDateEdit";
            this.DeadlineDateEdit.Size = new System.Drawing.Size(90, 21);
            this.DeadlineDateEdit.TabIndex = 4;
            // 
            // ResposibleUserLabel, UserFileCombo: the responsible user
            // 
            this.ResposibleUserLabel.AutoSize = true;
            this.ResposibleUserLabel.Location = new System.Drawing.Point(200, 101);
            this.ResposibleUserLabel.Name = "ResposibleUserLabel";
            this.ResposibleUserLabel.Text = "Felelős:*";
            this.UserFileCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contractBindingSource, "ResponsibleUser", true));
            this.UserFileCombo.DataSource = this.contoUserBindingSource2;
            this.UserFileCombo.DisplayMember = "FullName";
            this.UserFileCombo.ValueMember = "Id";
            this.UserFileCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.UserFileCombo.Location = new System.Drawing.Point(262, 98);
            this.UserFileCombo.Name = "UserFileCombo";
            this.UserFileCombo.Size = new System.Drawing.Size(248, 21);
            this.UserFileCombo.TabIndex = 5;
            // 
            // ProcessStatusLabel, ProcessStatusTextLabel, FinalizedCheckBox
            // 
            this.ProcessStatusLabel.AutoSize = true;
            this.ProcessStatusLabel.Location = new System.Drawing.Point(6, 128);
            this.ProcessStatusLabel.Name = "ProcessStatusLabel";
            this.ProcessStatusLabel.Text = "Állapot:";
            this.ProcessStatusTextLabel.Location = new System.Drawing.Point(100, 128);
            this.ProcessStatusTextLabel.Name = "ProcessStatusTextLabel";
            this.ProcessStatusTextLabel.Size = new System.Drawing.Size(200, 13);
            this.FinalizedCheckBox.AutoSize = true;
            this.FinalizedCheckBox.Enabled = false;
            this.FinalizedCheckBox.Location = new System.Drawing.Point(320, 126);
            this.FinalizedCheckBox.Name = "FinalizedCheckBox";
            this.FinalizedCheckBox.Text = "Lezárt";
            this.FinalizedCheckBox.Visible = false;
            // 
            // ProjectLinkLabel, ProjectEdit
            // 
            this.ProjectLinkLabel.AutoSize = true;
            this.ProjectLinkLabel.Location = new System.Drawing.Point(6, 155);
            this.ProjectLinkLabel.Name = "ProjectLinkLabel";
            this.ProjectLinkLabel.TabStop = true;
            this.ProjectLinkLabel.Text = "Projekt:";
            this.ProjectLinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ProjectLinkLabel_LinkClicked);
            this.ProjectEdit.Location = new System.Drawing.Point(100, 152);
            this.ProjectEdit.Name = "ProjectEdit";
            this.ProjectEdit.ReadOnly = true;
            this.ProjectEdit.Size = new System.Drawing.Size(410, 21);
            this.ProjectEdit.TabIndex = 6;
            // 
            // PartnerSearchGroupBox: the partner, its address and client number
            // 
            this.PartnerSearchGroupBox.Controls.Add(this.PartnerLabel);
            this.PartnerSearchGroupBox.Controls.Add(this.PartnerEdit);
            this.PartnerSearchGroupBox.Controls.Add(this.AddressPartnerAddButton);
            this.PartnerSearchGroupBox.Controls.Add(this.AddressLabel);
            this.PartnerSearchGroupBox.Controls.Add(this.ZipTextEdit);
            this.PartnerSearchGroupBox.Controls.Add(this.CityTextEdit);
            this.PartnerSearchGroupBox.Controls.Add(this.StreetTextEdit);
            this.PartnerSearchGroupBox.Controls.Add(this.label1);
            this.PartnerSearchGroupBox.Controls.Add(this.ClientNoTextLabel);
            this.PartnerSearchGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PartnerSearchGroupBox.Name = "PartnerSearchGroupBox";
            this.PartnerSearchGroupBox.TabIndex = 1;
            this.PartnerSearchGroupBox.TabStop = false;
            this.PartnerSearchGroupBox.Text = "Partner";
            this.PartnerLabel.AutoSize = true;
            this.PartnerLabel.Location = new System.Drawing.Point(6, 20);
            this.PartnerLabel.Name = "PartnerLabel";
            this.PartnerLabel.Text = "Partner:*";
            this.PartnerEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contractBindingSource, "PartnerId", true));
            this.PartnerEdit.Location = new System.Drawing.Point(80, 17);
            this.PartnerEdit.Name = "PartnerEdit";
            this.PartnerEdit.Size = new System.Drawing.Size(300, 21);
            this.PartnerEdit.TabIndex = 0;
            this.AddressPartnerAddButton.Location = new System.Drawing.Point(385, 16);
            this.AddressPartnerAddButton.Name = "AddressPartnerAddButton";
            this.AddressPartnerAddButton.Size = new System.Drawing.Size(60, 23);
            this.AddressPartnerAddButton.TabIndex = 1;
            this.AddressPartnerAddButton.Text = "Új...";
            this.AddressPartnerAddButton.Click += new System.EventHandler(this.AddressPartnerAddButton_Click);
            this.AddressLabel.Location = new System.Drawing.Point(6, 47);
            this.AddressLabel.Name = "AddressLabel";
            this.AddressLabel.Size = new System.Drawing.Size(70, 13);
            this.AddressLabel.Text = "Cím:";
            this.ZipTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.partnerAddressBindingSource, "Zip", true));
            this.ZipTextEdit.Location = new System.Drawing.Point(80, 44);
            this.ZipTextEdit.Name = "ZipTextEdit";
            this.ZipTextEdit.ReadOnly = true;
            this.ZipTextEdit.Size = new System.Drawing.Size(50, 21);
            this.ZipTextEdit.TabStop = false;
            this.CityTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.partnerAddressBindingSource, "City", true));
            this.CityTextEdit.Location = new System.Drawing.Point(135, 44);
            this.CityTextEdit.Name = "CityTextEdit";
            this.CityTextEdit.ReadOnly = true;
            this.CityTextEdit.Size = new System.Drawing.Size(120, 21);
            this.CityTextEdit.TabStop = false;
            this.StreetTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.partnerAddressBindingSource, "Street", true));
            this.StreetTextEdit.Location = new System.Drawing.Point(260, 44);
            this.StreetTextEdit.Name = "StreetTextEdit";
            this.StreetTextEdit.ReadOnly = true;
            this.StreetTextEdit.Size = new System.Drawing.Size(185, 21);
            this.StreetTextEdit.TabStop = false;
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 74);
            this.label1.Name = "label1";
            this.label1.Text = "Partner azonosító:";
            this.ClientNoTextLabel.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.partnerAddressBindingSource, "ClientNo", true));
            this.ClientNoTextLabel.Location = new System.Drawing.Point(110, 74);
            this.ClientNoTextLabel.Name = "ClientNoTextLabel";
            this.ClientNoTextLabel.Size = new System.Drawing.Size(200, 13);
            // 
            // panel11: the access list, the key words and the approvals
            // 
            this.panel11.Controls.Add(this.LicencingGroupBox);
            this.panel11.Controls.Add(this.KeywordGroupBox);
            this.panel11.Controls.Add(this.UsersGroupBox);
            this.panel11.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel11.Name = "panel11";
            this.panel11.TabIndex = 1;
            // 
            // UsersGroupBox
            // 
            this.UsersGroupBox.Controls.Add(this.UsersGrid);
            this.UsersGroupBox.Controls.Add(this.panel3);
            this.UsersGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this.UsersGroupBox.Name = "UsersGroupBox";
            this.UsersGroupBox.Size = new System.Drawing.Size(340, 150);
            this.UsersGroupBox.TabIndex = 0;
            this.UsersGroupBox.TabStop = false;
            this.UsersGroupBox.Text = "Hozzáférési jogosultak";
            this.panel3.Controls.Add(this.UsersToolStrip);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(334, 25);
            this.UsersToolStrip.DataGrid = this.UsersGrid;
            this.UsersToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UsersToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.UsersToolStrip.Name = "UsersToolStrip";
            this.UsersGrid.AllowUserToAddRows = false;
            this.UsersGrid.AutoGenerateColumns = false;
            this.UsersGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.userIdColumn2,
            this.rightTypeIdColumn,
            this.idColumn,
            this.contractIdDataGridViewTextBoxColumn});
            this.UsersGrid.DataSource = this.contractUsersBindingSource;
            this.UsersGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UsersGrid.Name = "UsersGrid";
            this.UsersGrid.TabIndex = 1;
            this.userIdColumn2.DataPropertyName = "UserId";
            this.userIdColumn2.DataSource = this.contoUserBindingSource1;
            this.userIdColumn2.DisplayMember = "FullName";
            this.userIdColumn2.ValueMember = "Id";
            this.userIdColumn2.HeaderText = "Felhasználó";
            this.userIdColumn2.Name = "userIdColumn2";
            this.userIdColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.rightTypeIdColumn.DataPropertyName = "RightTypeId";
            this.rightTypeIdColumn.HeaderText = "Jog";
            this.rightTypeIdColumn.Name = "rightTypeIdColumn";
            this.rightTypeIdColumn.Width = 90;
            this.idColumn.DataPropertyName = "Id";
            this.idColumn.HeaderText = "Id";
            this.idColumn.Name = "idColumn";
            this.idColumn.Visible = false;
            this.contractIdDataGridViewTextBoxColumn.DataPropertyName = "ContractId";
            this.contractIdDataGridViewTextBoxColumn.HeaderText = "ContractId";
            this.contractIdDataGridViewTextBoxColumn.Name = "contractIdDataGridViewTextBoxColumn";
            this.contractIdDataGridViewTextBoxColumn.Visible = false;
            // 
            // KeywordGroupBox
            // 
            this.KeywordGroupBox.Controls.Add(this.KeywordGrid);
            this.KeywordGroupBox.Controls.Add(this.panel2);
            this.KeywordGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this.KeywordGroupBox.Name = "KeywordGroupBox";
            this.KeywordGroupBox.Size = new System.Drawing.Size(240, 150);
            this.KeywordGroupBox.TabIndex = 1;
            this.KeywordGroupBox.TabStop = false;
            this.KeywordGroupBox.Text = "Kulcsszavak";
            this.panel2.Controls.Add(this.dataGridToolStrip);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(234, 25);
            this.dataGridToolStrip.DataGrid = this.KeywordGrid;
            this.dataGridToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.dataGridToolStrip.Name = "dataGridToolStrip";
            this.dataGridToolStrip.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.dataGridToolStrip_ItemClicked);
            this.KeywordGrid.AllowUserToAddRows = false;
            this.KeywordGrid.AutoGenerateColumns = false;
            this.KeywordGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.keyWordIdColumn,
            this.contractIdColumn});
            this.KeywordGrid.DataSource = this.contractKeyWordBindingSource;
            this.KeywordGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.KeywordGrid.Name = "KeywordGrid";
            this.KeywordGrid.TabIndex = 1;
            this.keyWordIdColumn.DataPropertyName = "KeyWordId";
            this.keyWordIdColumn.DataSource = this.keyWordBindingSource;
            this.keyWordIdColumn.DisplayMember = "Name";
            this.keyWordIdColumn.ValueMember = "Id";
            this.keyWordIdColumn.HeaderText = "Kulcsszó";
            this.keyWordIdColumn.Name = "keyWordIdColumn";
            this.keyWordIdColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.contractIdColumn.DataPropertyName = "ContractId";
            this.contractIdColumn.HeaderText = "ContractId";
            this.contractIdColumn.Name = "contractIdColumn";
            this.contractIdColumn.Visible = false;
            // 
            // LicencingGroupBox: the approvals
            // 
            this.LicencingGroupBox.Controls.Add(this.LicencingGrid);
            this.LicencingGroupBox.Controls.Add(this.panel4);
            this.LicencingGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LicencingGroupBox.Name = "LicencingGroupBox";
            this.LicencingGroupBox.TabIndex = 2;
            this.LicencingGroupBox.TabStop = false;
            this.LicencingGroupBox.Text = "Engedélyezők";
            this.panel4.Controls.Add(this.licencingToolStrip);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(398, 25);
            this.licencingToolStrip.DataGrid = this.LicencingGrid;
            this.licencingToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.licencingToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.licencingToolStrip.Name = "licencingToolStrip";
            this.LicencingGrid.AllowUserToAddRows = false;
            this.LicencingGrid.AutoGenerateColumns = false;
            this.LicencingGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.userIdColumn1,
            this.deadLineColumn,
            this.licencingDateColumn,
            this.isLicencedColumn,
            this.idColumn1,
            this.contractIdColumn1});
            this.LicencingGrid.DataSource = this.contractLicensingBindingSource;
            this.LicencingGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LicencingGrid.Name = "LicencingGrid";
            this.LicencingGrid.TabIndex = 1;
            this.userIdColumn1.DataPropertyName = "UserId";
            this.userIdColumn1.DataSource = this.contoUserBindingSource;
            this.userIdColumn1.DisplayMember = "FullName";
            this.userIdColumn1.ValueMember = "Id";
            this.userIdColumn1.HeaderText = "Engedélyező";
            this.userIdColumn1.Name = "userIdColumn1";
            this.userIdColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.deadLineColumn.DataPropertyName = "DeadLine";
            this.deadLineColumn.HeaderText = "Határidő";
            this.deadLineColumn.Name = "deadLineColumn";
            this.deadLineColumn.Width = 75;
            this.licencingDateColumn.DataPropertyName = "LicencingDate";
            this.licencingDateColumn.HeaderText = "Engedélyezve";
            this.licencingDateColumn.Name = "licencingDateColumn";
            this.licencingDateColumn.ReadOnly = true;
            this.licencingDateColumn.Width = 80;
            this.isLicencedColumn.DataPropertyName = "IsLicenced";
            this.isLicencedColumn.HeaderText = "E";
            this.isLicencedColumn.Name = "isLicencedColumn";
            this.isLicencedColumn.ReadOnly = true;
            this.isLicencedColumn.Width = 25;
            this.idColumn1.DataPropertyName = "Id";
            this.idColumn1.HeaderText = "Id";
            this.idColumn1.Name = "idColumn1";
            this.idColumn1.Visible = false;
            this.contractIdColumn1.DataPropertyName = "ContractId";
            this.contractIdColumn1.HeaderText = "ContractId";
            this.contractIdColumn1.Name = "contractIdColumn1";
            this.contractIdColumn1.Visible = false;
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.TodoPage);
            this.tabControl.Controls.Add(this.EventPage);
            this.tabControl.Controls.Add(this.BlogPage);
            this.tabControl.Controls.Add(this.NotePage);
            this.tabControl.Controls.Add(this.AttachementPage);
            this.tabControl.Controls.Add(this.ExtraDataPage);
            this.tabControl.Controls.Add(this.RelationContractPage);
            this.tabControl.Controls.Add(this.PackagePage);
            this.tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.TabIndex = 0;
            // 
            // TodoPage: the to-dos, with the selected one's description and cancellation reason
            // 
            this.TodoPage.Controls.Add(this.Browser);
            this.TodoPage.Controls.Add(this.StornoDescriptionPanel);
            this.TodoPage.Controls.Add(this.NotePanel);
            this.TodoPage.Controls.Add(this.panel8);
            this.TodoPage.Name = "TodoPage";
            this.TodoPage.Text = "Teendők";
            this.TodoPage.UseVisualStyleBackColor = true;
            this.panel8.Controls.Add(this.browserToolStrip);
            this.panel8.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel8.Name = "panel8";
            this.panel8.Size = new System.Drawing.Size(970, 25);
            this.browserToolStrip.BrowserGrid = this.Browser;
            this.browserToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.browserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.browserToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator4,
            this.stornoBtn,
            this.toolStripSeparator6});
            this.browserToolStrip.Name = "browserToolStrip";
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.stornoBtn.Name = "stornoBtn";
            this.stornoBtn.Text = "Sztornó";
            this.stornoBtn.Click += new System.EventHandler(this.Browser_RecDeleteCommand);
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            this.Browser.AllowUserToAddRows = false;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.typeIdColumn,
            this.eventDateColumn,
            this.browserNameColumn,
            this.browserDeadLineColumn,
            this.responsibleUserColumn,
            this.browserIdColumn,
            this.browserContractIdColumn});
            this.Browser.DataSource = this.contractTodoBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ReadOnly = true;
            this.Browser.TabIndex = 0;
            this.Browser.RecInsertCommand += new System.EventHandler(this.Browser_RecInsertCommand);
            this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            this.Browser.RecDeleteCommand += new System.EventHandler(this.Browser_RecDeleteCommand);
            this.Browser.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.Browser_RowEnter);
            this.typeIdColumn.DataPropertyName = "TypeId";
            this.typeIdColumn.HeaderText = "Á";
            this.typeIdColumn.Name = "typeIdColumn";
            this.typeIdColumn.Width = 30;
            this.eventDateColumn.DataPropertyName = "EventDate";
            this.eventDateColumn.HeaderText = "Rögzítve";
            this.eventDateColumn.Name = "eventDateColumn";
            this.eventDateColumn.Width = 80;
            this.browserNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.browserNameColumn.DataPropertyName = "Name";
            this.browserNameColumn.HeaderText = "Megnevezés";
            this.browserNameColumn.Name = "browserNameColumn";
            this.browserDeadLineColumn.DataPropertyName = "DeadLine";
            this.browserDeadLineColumn.HeaderText = "Határidő";
            this.browserDeadLineColumn.Name = "browserDeadLineColumn";
            this.browserDeadLineColumn.Width = 80;
            this.responsibleUserColumn.DataPropertyName = "ResponsibleUser";
            this.responsibleUserColumn.DataSource = this.contoUserBindingSource3;
            this.responsibleUserColumn.DisplayMember = "FullName";
            this.responsibleUserColumn.ValueMember = "Id";
            this.responsibleUserColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
            this.responsibleUserColumn.HeaderText = "Felelős";
            this.responsibleUserColumn.Name = "responsibleUserColumn";
            this.responsibleUserColumn.Width = 150;
            this.browserIdColumn.DataPropertyName = "Id";
            this.browserIdColumn.HeaderText = "Id";
            this.browserIdColumn.Name = "browserIdColumn";
            this.browserIdColumn.Visible = false;
            this.browserContractIdColumn.DataPropertyName = "ContractId";
            this.browserContractIdColumn.HeaderText = "ContractId";
            this.browserContractIdColumn.Name = "browserContractIdColumn";
            this.browserContractIdColumn.Visible = false;
            this.NotePanel.Controls.Add(this.panel15);
            this.NotePanel.Controls.Add(this.panel5);
            this.NotePanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.NotePanel.Name = "NotePanel";
            this.NotePanel.Size = new System.Drawing.Size(970, 70);
            this.panel5.Controls.Add(this.label2);
            this.panel5.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(970, 18);
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(3, 2);
            this.label2.Name = "label2";
            this.label2.Text = "Teendő leírása:";
            this.panel15.Controls.Add(this.DescriptonTextBox);
            this.panel15.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel15.Name = "panel15";
            this.DescriptonTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractTodoBindingSource, "Note", true));
            this.DescriptonTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.DescriptonTextBox.Multiline = true;
            this.DescriptonTextBox.Name = "DescriptonTextBox";
            this.DescriptonTextBox.ReadOnly = true;
            this.DescriptonTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.StornoDescriptionPanel.Controls.Add(this.panel6);
            this.StornoDescriptionPanel.Controls.Add(this.panel7);
            this.StornoDescriptionPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.StornoDescriptionPanel.Name = "StornoDescriptionPanel";
            this.StornoDescriptionPanel.Size = new System.Drawing.Size(970, 60);
            this.StornoDescriptionPanel.Visible = false;
            this.panel7.Controls.Add(this.label3);
            this.panel7.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(970, 18);
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(3, 2);
            this.label3.Name = "label3";
            this.label3.Text = "Sztornó indoklás:";
            this.panel6.Controls.Add(this.textBox1);
            this.panel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel6.Name = "panel6";
            this.textBox1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractTodoBindingSource, "StornoNote", true));
            this.textBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textBox1.Multiline = true;
            this.textBox1.Name = "textBox1";
            this.textBox1.ReadOnly = true;
            // 
            // EventPage
            // 
            this.EventPage.Controls.Add(this.EventBrowser);
            this.EventPage.Controls.Add(this.panel9);
            this.EventPage.Name = "EventPage";
            this.EventPage.Text = "Események";
            this.EventPage.UseVisualStyleBackColor = true;
            this.panel9.Controls.Add(this.eventBrowserToolStrip);
            this.panel9.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel9.Name = "panel9";
            this.panel9.Size = new System.Drawing.Size(970, 25);
            this.eventBrowserToolStrip.BrowserGrid = this.EventBrowser;
            this.eventBrowserToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.eventBrowserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.eventBrowserToolStrip.Name = "eventBrowserToolStrip";
            this.EventBrowser.AllowUserToAddRows = false;
            this.EventBrowser.AutoGenerateColumns = false;
            this.EventBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.eventDatexColumn,
            this.processStatusIdColumn,
            this.descriptionColumn,
            this.isGeneratedColumn,
            this.eventTypeIdColumn,
            this.eventIdColumn,
            this.eventContractIdColumn});
            this.EventBrowser.DataSource = this.contractEventBindingSource;
            this.EventBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.EventBrowser.MultiSelect = false;
            this.EventBrowser.Name = "EventBrowser";
            this.EventBrowser.ReadOnly = true;
            this.EventBrowser.TabIndex = 0;
            this.EventBrowser.RecInsertCommand += new System.EventHandler(this.EventBrowser_RecInsertCommand);
            this.EventBrowser.RecDeleteCommand += new System.EventHandler(this.EventBrowser_RecDeleteCommand);
            this.eventDatexColumn.DataPropertyName = "EventDate";
            this.eventDatexColumn.HeaderText = "Dátum";
            this.eventDatexColumn.Name = "eventDatexColumn";
            this.eventDatexColumn.Width = 80;
            this.processStatusIdColumn.DataPropertyName = "ProcessStatusId";
            this.processStatusIdColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
            this.processStatusIdColumn.HeaderText = "Állapot";
            this.processStatusIdColumn.Name = "processStatusIdColumn";
            this.processStatusIdColumn.Width = 125;
            this.descriptionColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.descriptionColumn.DataPropertyName = "Description";
            this.descriptionColumn.HeaderText = "Leírás";
            this.descriptionColumn.Name = "descriptionColumn";
            this.isGeneratedColumn.DataPropertyName = "IsGenerated";
            this.isGeneratedColumn.HeaderText = "G";
            this.isGeneratedColumn.Name = "isGeneratedColumn";
            this.isGeneratedColumn.Width = 25;
            this.eventTypeIdColumn.DataPropertyName = "EventTypeId";
            this.eventTypeIdColumn.HeaderText = "EventTypeId";
            this.eventTypeIdColumn.Name = "eventTypeIdColumn";
            this.eventTypeIdColumn.Visible = false;
            this.eventIdColumn.DataPropertyName = "Id";
            this.eventIdColumn.HeaderText = "Id";
            this.eventIdColumn.Name = "eventIdColumn";
            this.eventIdColumn.Visible = false;
            this.eventContractIdColumn.DataPropertyName = "ContractId";
            this.eventContractIdColumn.HeaderText = "ContractId";
            this.eventContractIdColumn.Name = "eventContractIdColumn";
            this.eventContractIdColumn.Visible = false;
            // 
            // BlogPage: the chat
            // 
            this.BlogPage.Controls.Add(this.BlogTextBox);
            this.BlogPage.Controls.Add(this.panel1);
            this.BlogPage.Name = "BlogPage";
            this.BlogPage.Text = "Chat";
            this.BlogPage.UseVisualStyleBackColor = true;
            this.panel1.Controls.Add(this.blogToolStrip);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(970, 25);
            this.blogToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.blogToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.blogToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.AddBlogBtn});
            this.blogToolStrip.Name = "blogToolStrip";
            this.AddBlogBtn.Name = "AddBlogBtn";
            this.AddBlogBtn.Text = "Új bejegyzés";
            this.AddBlogBtn.Click += new System.EventHandler(this.AddBlogBtn_Click);
            this.BlogTextBox.DataBindings.Add(new System.Windows.Forms.Binding("RtfText", this.contractBlogBindingSource, "BlogRtf", true));
            this.BlogTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BlogTextBox.Name = "BlogTextBox";
            this.BlogTextBox.ReadOnly = true;
            // 
            // NotePage: the note and the partner's contacts of the contract
            // 
            this.NotePage.Controls.Add(this.ContactGroupBox);
            this.NotePage.Controls.Add(this.panel16);
            this.NotePage.Controls.Add(this.panel13);
            this.NotePage.Name = "NotePage";
            this.NotePage.Text = "Megjegyzés, kapcsolattartók";
            this.NotePage.UseVisualStyleBackColor = true;
            this.panel13.Controls.Add(this.NoteTextBox);
            this.panel13.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel13.Name = "panel13";
            this.panel13.Size = new System.Drawing.Size(970, 90);
            this.NoteTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractBindingSource, "Note", true));
            this.NoteTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.NoteTextBox.Multiline = true;
            this.NoteTextBox.Name = "NoteTextBox";
            this.NoteTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.NoteTextBox.TabIndex = 0;
            this.panel16.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel16.Name = "panel16";
            this.panel16.Size = new System.Drawing.Size(970, 6);
            this.ContactGroupBox.Controls.Add(this.ContactGrid);
            this.ContactGroupBox.Controls.Add(this.panel14);
            this.ContactGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContactGroupBox.Name = "ContactGroupBox";
            this.ContactGroupBox.TabIndex = 1;
            this.ContactGroupBox.TabStop = false;
            this.ContactGroupBox.Text = "Kapcsolattartók";
            this.panel14.Controls.Add(this.ContactToolStrip);
            this.panel14.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel14.Name = "panel14";
            this.panel14.Size = new System.Drawing.Size(964, 25);
            this.ContactToolStrip.DataGrid = this.ContactGrid;
            this.ContactToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContactToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.ContactToolStrip.Name = "ContactToolStrip";
            this.ContactGrid.AllowUserToAddRows = false;
            this.ContactGrid.AutoGenerateColumns = false;
            this.ContactGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.contactIdDataGridViewTextBoxColumn,
            this.phoneValueDataGridViewTextBoxColumn,
            this.emailValueDataGridViewTextBoxColumn,
            this.mobilValueDataGridViewTextBoxColumn,
            this.idDataGridViewTextBoxColumn,
            this.contractIdDataGridViewTextBoxColumn1});
            this.ContactGrid.ContextMenuStrip = this.contextMenuStrip;
            this.ContactGrid.DataSource = this.contractContactBindingSource;
            this.ContactGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContactGrid.Name = "ContactGrid";
            this.ContactGrid.TabIndex = 1;
            this.contactIdDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.contactIdDataGridViewTextBoxColumn.DataPropertyName = "ContactId";
            this.contactIdDataGridViewTextBoxColumn.HeaderText = "Kapcsolattartó";
            this.contactIdDataGridViewTextBoxColumn.Name = "contactIdDataGridViewTextBoxColumn";
            this.phoneValueDataGridViewTextBoxColumn.DataPropertyName = "PhoneValue";
            this.phoneValueDataGridViewTextBoxColumn.HeaderText = "Telefon";
            this.phoneValueDataGridViewTextBoxColumn.Name = "phoneValueDataGridViewTextBoxColumn";
            this.phoneValueDataGridViewTextBoxColumn.ReadOnly = true;
            this.phoneValueDataGridViewTextBoxColumn.Width = 120;
            this.emailValueDataGridViewTextBoxColumn.DataPropertyName = "EmailValue";
            this.emailValueDataGridViewTextBoxColumn.HeaderText = "E-mail";
            this.emailValueDataGridViewTextBoxColumn.Name = "emailValueDataGridViewTextBoxColumn";
            this.emailValueDataGridViewTextBoxColumn.ReadOnly = true;
            this.emailValueDataGridViewTextBoxColumn.Width = 160;
            this.mobilValueDataGridViewTextBoxColumn.DataPropertyName = "MobilValue";
            this.mobilValueDataGridViewTextBoxColumn.HeaderText = "Mobil";
            this.mobilValueDataGridViewTextBoxColumn.Name = "mobilValueDataGridViewTextBoxColumn";
            this.mobilValueDataGridViewTextBoxColumn.ReadOnly = true;
            this.mobilValueDataGridViewTextBoxColumn.Width = 120;
            this.idDataGridViewTextBoxColumn.DataPropertyName = "Id";
            this.idDataGridViewTextBoxColumn.HeaderText = "Id";
            this.idDataGridViewTextBoxColumn.Name = "idDataGridViewTextBoxColumn";
            this.idDataGridViewTextBoxColumn.Visible = false;
            this.contractIdDataGridViewTextBoxColumn1.DataPropertyName = "ContractId";
            this.contractIdDataGridViewTextBoxColumn1.HeaderText = "ContractId";
            this.contractIdDataGridViewTextBoxColumn1.Name = "contractIdDataGridViewTextBoxColumn1";
            this.contractIdDataGridViewTextBoxColumn1.Visible = false;
            this.contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.PackageToContactBtn,
            this.PackageToUserBtn});
            this.contextMenuStrip.Name = "contextMenuStrip";
            this.PackageToContactBtn.Name = "PackageToContactBtn";
            this.PackageToContactBtn.Text = "Közlemény a kapcsolattartónak";
            this.PackageToUserBtn.Name = "PackageToUserBtn";
            this.PackageToUserBtn.Text = "Közlemény a felhasználónak";
            // 
            // AttachementPage
            // 
            this.AttachementPage.Controls.Add(this.AttachmentBrowser);
            this.AttachementPage.Name = "AttachementPage";
            this.AttachementPage.Text = "Csatolmányok";
            this.AttachementPage.UseVisualStyleBackColor = true;
            this.AttachmentBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.AttachmentBrowser.Name = "AttachmentBrowser";
            // 
            // ExtraDataPage
            // 
            this.ExtraDataPage.Controls.Add(this.ExtraDataPanel);
            this.ExtraDataPage.Name = "ExtraDataPage";
            this.ExtraDataPage.Text = "Egyedi adatok";
            this.ExtraDataPage.UseVisualStyleBackColor = true;
            this.ExtraDataPanel.Controls.Add(this.extraDataControl);
            this.ExtraDataPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ExtraDataPanel.Name = "ExtraDataPanel";
            this.ExtraDataPanel.Size = new System.Drawing.Size(970, 240);
            this.extraDataControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.extraDataControl.Name = "extraDataControl";
            // 
            // RelationContractPage: the related contracts
            // 
            this.RelationContractPage.Controls.Add(this.RelationContractBrowser);
            this.RelationContractPage.Controls.Add(this.relationContractToolStrip);
            this.RelationContractPage.Name = "RelationContractPage";
            this.RelationContractPage.Text = "Kapcsolódó szerződések";
            this.RelationContractPage.UseVisualStyleBackColor = true;
            this.relationContractToolStrip.BrowserGrid = this.RelationContractBrowser;
            this.relationContractToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.relationContractToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator2,
            this.AddRealtionContractMenu});
            this.relationContractToolStrip.Name = "relationContractToolStrip";
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.AddRealtionContractMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.AddDarftContractBtn,
            this.AddFinalizetContractBtn,
            this.AddArchiveContractBtn});
            this.AddRealtionContractMenu.Name = "AddRealtionContractMenu";
            this.AddRealtionContractMenu.Text = "Kapcsolat hozzáadása";
            this.AddDarftContractBtn.Name = "AddDarftContractBtn";
            this.AddDarftContractBtn.Text = "Előkészített szerződés";
            this.AddDarftContractBtn.Click += new System.EventHandler(this.AddDarftContractBtn_Click);
            this.AddFinalizetContractBtn.Name = "AddFinalizetContractBtn";
            this.AddFinalizetContractBtn.Text = "Hatályos szerződés";
            this.AddFinalizetContractBtn.Click += new System.EventHandler(this.AddFinalizetContractBtn_Click);
            this.AddArchiveContractBtn.Name = "AddArchiveContractBtn";
            this.AddArchiveContractBtn.Text = "Lezárt szerződés";
            this.AddArchiveContractBtn.Click += new System.EventHandler(this.AddArchiveContractBtn_Click);
            this.RelationContractBrowser.AllowUserToAddRows = false;
            this.RelationContractBrowser.AutoGenerateColumns = false;
            this.RelationContractBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.relationStatusColumn,
            this.relationVoucherColumn,
            this.relationNameColumn,
            this.partnerNameColumn,
            this.relationProcessStatusColumn,
            this.relationIdColumn});
            this.RelationContractBrowser.DataSource = this.contractToContractBindingSource;
            this.RelationContractBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RelationContractBrowser.MultiSelect = false;
            this.RelationContractBrowser.Name = "RelationContractBrowser";
            this.RelationContractBrowser.ReadOnly = true;
            this.RelationContractBrowser.TabIndex = 0;
            this.RelationContractBrowser.RecRefreshCommand += new System.EventHandler(this.RelationContractBrowser_RecRefreshCommand);
            this.RelationContractBrowser.RecOpenCommand += new System.EventHandler(this.RelationContractBrowser_RecOpenCommand);
            this.relationStatusColumn.DataPropertyName = "RelationStatus";
            this.relationStatusColumn.HeaderText = "Viszonylat";
            this.relationStatusColumn.Name = "relationStatusColumn";
            this.relationStatusColumn.Width = 60;
            this.relationVoucherColumn.DataPropertyName = "RelationVoucher";
            this.relationVoucherColumn.HeaderText = "Szerződésszám";
            this.relationVoucherColumn.Name = "relationVoucherColumn";
            this.relationVoucherColumn.Width = 110;
            this.relationNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.relationNameColumn.DataPropertyName = "RelationName";
            this.relationNameColumn.HeaderText = "Megnevezés";
            this.relationNameColumn.Name = "relationNameColumn";
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Partner";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.Width = 150;
            this.relationProcessStatusColumn.DataPropertyName = "RelationProcessStatus";
            this.relationProcessStatusColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
            this.relationProcessStatusColumn.HeaderText = "Állapot";
            this.relationProcessStatusColumn.Name = "relationProcessStatusColumn";
            this.relationProcessStatusColumn.Width = 125;
            this.relationIdColumn.DataPropertyName = "RelationId";
            this.relationIdColumn.HeaderText = "Id";
            this.relationIdColumn.Name = "relationIdColumn";
            this.relationIdColumn.Visible = false;
            // 
            // PackagePage: the messages sent for the contract
            // 
            this.PackagePage.Controls.Add(this.PackageBrowser);
            this.PackagePage.Controls.Add(this.panel10);
            this.PackagePage.Controls.Add(this.panel17);
            this.PackagePage.Name = "PackagePage";
            this.PackagePage.Text = "Küldemények";
            this.PackagePage.UseVisualStyleBackColor = true;
            this.panel17.Controls.Add(this.packageToolStrip);
            this.panel17.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel17.Name = "panel17";
            this.panel17.Size = new System.Drawing.Size(970, 25);
            this.packageToolStrip.BrowserGrid = this.PackageBrowser;
            this.packageToolStrip.Dock = System.Windows.Forms.DockStyle.Fill;
            this.packageToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.packageToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator5,
            this.OnlySentEmailCheckBox,
            this.toolStripSeparator7,
            this.AddPackageMenuItem});
            this.packageToolStrip.Name = "packageToolStrip";
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.OnlySentEmailCheckBox.Name = "OnlySentEmailCheckBox";
            this.OnlySentEmailCheckBox.Text = "Csak elküldöttek";
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            this.AddPackageMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.AddMessageToUserBtn,
            this.AddPackageToPartnerBtn});
            this.AddPackageMenuItem.Name = "AddPackageMenuItem";
            this.AddPackageMenuItem.Text = "Új küldemény";
            this.AddMessageToUserBtn.Name = "AddMessageToUserBtn";
            this.AddMessageToUserBtn.Text = "Üzenet a felhasználóknak";
            this.AddMessageToUserBtn.Click += new System.EventHandler(this.AddMessageToUserBtn_Click);
            this.AddPackageToPartnerBtn.Name = "AddPackageToPartnerBtn";
            this.AddPackageToPartnerBtn.Text = "Közlemény a partnernek";
            this.AddPackageToPartnerBtn.Click += new System.EventHandler(this.AddPackageToPartnerBtn_Click);
            this.PackageBrowser.AllowUserToAddRows = false;
            this.PackageBrowser.AutoGenerateColumns = false;
            this.PackageBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dateColumn,
            this.packageTypexColumn,
            this.addressColumn,
            this.textColumn,
            this.packageIdColumn,
            this.packagTypeIdColumn});
            this.PackageBrowser.DataSource = this.showPackagesBindingSource;
            this.PackageBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PackageBrowser.MultiSelect = false;
            this.PackageBrowser.Name = "PackageBrowser";
            this.PackageBrowser.ReadOnly = true;
            this.PackageBrowser.TabIndex = 0;
            this.PackageBrowser.RecRefreshCommand += new System.EventHandler(this.PackageBrowser_RecRefreshCommand);
            this.PackageBrowser.RecViewCommand += new System.EventHandler(this.PackageBrowser_RecViewCommand);
            this.dateColumn.DataPropertyName = "Date";
            this.dateColumn.HeaderText = "Dátum";
            this.dateColumn.Name = "dateColumn";
            this.dateColumn.Width = 80;
            this.packageTypexColumn.DataPropertyName = "PackageType";
            this.packageTypexColumn.HeaderText = "Típus";
            this.packageTypexColumn.Name = "packageTypexColumn";
            this.packageTypexColumn.Width = 60;
            this.addressColumn.DataPropertyName = "Address";
            this.addressColumn.HeaderText = "Cím";
            this.addressColumn.Name = "addressColumn";
            this.addressColumn.Width = 180;
            this.textColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.textColumn.DataPropertyName = "Text";
            this.textColumn.HeaderText = "Szöveg";
            this.textColumn.Name = "textColumn";
            this.packageIdColumn.DataPropertyName = "Id";
            this.packageIdColumn.HeaderText = "Id";
            this.packageIdColumn.Name = "packageIdColumn";
            this.packageIdColumn.Visible = false;
            this.packagTypeIdColumn.DataPropertyName = "PackageTypeId";
            this.packagTypeIdColumn.HeaderText = "PackageTypeId";
            this.packagTypeIdColumn.Name = "packagTypeIdColumn";
            this.packagTypeIdColumn.Visible = false;
            this.panel10.Controls.Add(this.MassegaTextBox);
            this.panel10.Controls.Add(this.MessageLabel);
            this.panel10.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel10.Name = "panel10";
            this.panel10.Size = new System.Drawing.Size(970, 80);
            this.MessageLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this.MessageLabel.Name = "MessageLabel";
            this.MessageLabel.Size = new System.Drawing.Size(970, 16);
            this.MessageLabel.Text = "Üzenet:";
            this.MassegaTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.showPackagesBindingSource, "Text", true));
            this.MassegaTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.MassegaTextBox.Multiline = true;
            this.MassegaTextBox.Name = "MassegaTextBox";
            this.MassegaTextBox.ReadOnly = true;
            this.MassegaTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            // 
            // ContractDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(984, 715);
            this.Name = "ContractDialog";
            this.Text = "Szerződés";
            this.Load += new System.EventHandler(this.ContractDialog_Load);
            this.Shown += new System.EventHandler(this.ContractDialog_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.contractDialogDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerAddressBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractKeyWordBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.keyWordBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBlogBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractUsersBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTodoBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractEventBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractSmsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.emailBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.showPackagesBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractContactBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractToContractBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.KeywordGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.UsersGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.LicencingGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ContactGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.EventBrowser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.RelationContractBrowser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PackageBrowser)).EndInit();
            this.tabControl.ResumeLayout(false);
            this.panel11.ResumeLayout(false);
            this.TopPanel.ResumeLayout(false);
            this.PartnerSearchGroupBox.ResumeLayout(false);
            this.PartnerSearchGroupBox.PerformLayout();
            this.ContractGroupBox.ResumeLayout(false);
            this.ContractGroupBox.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.FunctionPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            // 
            // The child rows saved with the contract are bound through the contract's relations once the
            // contract's binding source is initialized (Mono's BindingSource drops a relation member it cannot
            // resolve yet), and rebound when the contract row arrives, which Mono's BindingSource does not follow; their
            // grids are given the lists anew then, as Mono's grids bind their columns only to a list given them.
            // 
            this.contractKeyWordBindingSource.DataMember = "FK_Contract_ContractKeyWord";
            this.contractKeyWordBindingSource.DataSource = this.contractBindingSource;
            this.contractUsersBindingSource.DataMember = "FK_Contract_ContractUsers";
            this.contractUsersBindingSource.DataSource = this.contractBindingSource;
            this.contractLicensingBindingSource.DataMember = "FK_Contract_ContractLicensing";
            this.contractLicensingBindingSource.DataSource = this.contractBindingSource;
            this.contractContactBindingSource.DataMember = "FK_Contract_ContractContact";
            this.contractContactBindingSource.DataSource = this.contractBindingSource;
            this.contractBindingSource.ListChanged += delegate (object sender, System.ComponentModel.ListChangedEventArgs e)
            {
                if (e.ListChangedType != System.ComponentModel.ListChangedType.ItemAdded)
                    return;
                this.contractBindingSource.ResetBindings(false);
                foreach (Gardatra.Custom.CDataGrid grid in new Gardatra.Custom.CDataGrid[] { this.UsersGrid, this.KeywordGrid, this.LicencingGrid, this.ContactGrid })
                {
                    object list = grid.DataSource;
                    grid.DataSource = null;
                    grid.DataSource = list;
                }
            };
        }
    }
}
