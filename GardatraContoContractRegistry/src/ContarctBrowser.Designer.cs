namespace Gardatra.Conto.ContractRegistry {
    partial class ContarctBrowser {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle alternatingRowStyle = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle columnHeaderStyle = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle idColumnStyle = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle avatarIdColumnStyle = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle contractFileIdColumnStyle = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ContarctBrowser));
            this.SubjectLabel = new System.Windows.Forms.Label();
            this.SubjectTextEdit = new Gardatra.Custom.TextEdit();
            this.PartnerNameLabel = new System.Windows.Forms.Label();
            this.NameLabel = new System.Windows.Forms.Label();
            this.ContractFileCombo = new Gardatra.Custom.CComboBox();
            this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contarctBrowserDataSet = new Gardatra.Conto.ContractRegistry.ContarctBrowserDataSet();
            this.FileComboLabel = new System.Windows.Forms.Label();
            this.IdentifierCombo = new Gardatra.Custom.FComboBox();
            this.IdentifierFilterEdit = new Gardatra.Custom.TextEdit();
            this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.ordinalNumberColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.voucherNumColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.subjecColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.deadLineColumn = new Gardatra.Custom.DateColumn();
            this.processStatusColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.fullNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.unLicencedColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.avatarIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractBrowserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ChangeProcessStatusBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.BlogBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.ShowDropDownMenu = new System.Windows.Forms.ToolStripDropDownButton();
            this.ShowMessageBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowLogBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.ShowSignedAttachementBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.DefaultAttachBtn = new System.Windows.Forms.ToolStripMenuItem();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.PartnerEdit = new Gardatra.Conto.Partner.PartnerEdit();
            this.contractBrowserTableAdapter = new Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.ContractBrowserTableAdapter();
            this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.ContractFileTableAdapter();
            this.SubjectCombo = new Gardatra.Custom.FComboBox();
            this.fileStoreBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.fileStoreTableAdapter = new Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.FileStoreTableAdapter();
            this.panel1 = new System.Windows.Forms.Panel();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.FilterPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contarctBrowserDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).BeginInit();
            this.browserToolStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileStoreBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 563);
            this.FunctionPanel.Size = new System.Drawing.Size(984, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            this.DataPanel.Size = new System.Drawing.Size(984, 445);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(797, 1);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Controls.Add(this.SubjectCombo);
            this.FilterPanel.Controls.Add(this.PartnerEdit);
            this.FilterPanel.Controls.Add(this.panel1);
            this.FilterPanel.Controls.Add(this.browserToolStrip);
            this.FilterPanel.Controls.Add(this.SepPanel);
            this.FilterPanel.Controls.Add(this.SubjectLabel);
            this.FilterPanel.Controls.Add(this.SubjectTextEdit);
            this.FilterPanel.Controls.Add(this.PartnerNameLabel);
            this.FilterPanel.Controls.Add(this.NameLabel);
            this.FilterPanel.Controls.Add(this.ContractFileCombo);
            this.FilterPanel.Controls.Add(this.FileComboLabel);
            this.FilterPanel.Controls.Add(this.IdentifierCombo);
            this.FilterPanel.Controls.Add(this.IdentifierFilterEdit);
            this.FilterPanel.Location = new System.Drawing.Point(0, 485);
            this.FilterPanel.Size = new System.Drawing.Size(984, 78);
            this.FilterPanel.Controls.SetChildIndex(this.IdentifierFilterEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.IdentifierCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.FileComboLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.ContractFileCombo, 0);
            this.FilterPanel.Controls.SetChildIndex(this.NameLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.PartnerNameLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectTextEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectLabel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SepPanel, 0);
            this.FilterPanel.Controls.SetChildIndex(this.browserToolStrip, 0);
            this.FilterPanel.Controls.SetChildIndex(this.panel1, 0);
            this.FilterPanel.Controls.SetChildIndex(this.PartnerEdit, 0);
            this.FilterPanel.Controls.SetChildIndex(this.SubjectCombo, 0);
            // 
            // SelectPanel
            // 
            this.SelectPanel.Size = new System.Drawing.Size(984, 40);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(984, 602);
            // 
            // SubjectLabel
            // 
            this.SubjectLabel.AutoSize = true;
            this.SubjectLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.SubjectLabel.Location = new System.Drawing.Point(631, 30);
            this.SubjectLabel.Name = "SubjectLabel";
            this.SubjectLabel.Size = new System.Drawing.Size(39, 13);
            this.SubjectLabel.TabIndex = 49;
            this.SubjectLabel.Text = "Tárgy:";
            // 
            // SubjectTextEdit
            // 
            this.SubjectTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.SubjectTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.SubjectTextEdit.Location = new System.Drawing.Point(726, 47);
            this.SubjectTextEdit.Name = "SubjectTextEdit";
            this.SubjectTextEdit.Size = new System.Drawing.Size(90, 21);
            this.SubjectTextEdit.TabIndex = 48;
            // 
            // PartnerNameLabel
            // 
            this.PartnerNameLabel.AutoSize = true;
            this.PartnerNameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.PartnerNameLabel.Location = new System.Drawing.Point(410, 30);
            this.PartnerNameLabel.Name = "PartnerNameLabel";
            this.PartnerNameLabel.Size = new System.Drawing.Size(47, 13);
            this.PartnerNameLabel.TabIndex = 47;
            this.PartnerNameLabel.Text = "Partner:";
            // 
            // NameLabel
            // 
            this.NameLabel.AutoSize = true;
            this.NameLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.NameLabel.Location = new System.Drawing.Point(201, 30);
            this.NameLabel.Name = "NameLabel";
            this.NameLabel.Size = new System.Drawing.Size(84, 13);
            this.NameLabel.TabIndex = 44;
            this.NameLabel.Text = "Szerződésszám:";
            // 
            // ContractFileCombo
            // 
            this.ContractFileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.ContractFileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.ContractFileCombo.DataSource = this.contractFileBindingSource;
            this.ContractFileCombo.DisplayMember = "Name";
            this.ContractFileCombo.FormattingEnabled = true;
            this.ContractFileCombo.Location = new System.Drawing.Point(7, 47);
            this.ContractFileCombo.Name = "ContractFileCombo";
            this.ContractFileCombo.Size = new System.Drawing.Size(185, 21);
            this.ContractFileCombo.TabIndex = 46;
            this.ContractFileCombo.ValueMember = "Id";
            // 
            // contractFileBindingSource
            // 
            this.contractFileBindingSource.DataMember = "ContractFile";
            this.contractFileBindingSource.DataSource = this.contarctBrowserDataSet;
            // 
            // contarctBrowserDataSet
            // 
            this.contarctBrowserDataSet.DataSetName = "ContarctBrowserDataSet";
            this.contarctBrowserDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // FileComboLabel
            // 
            this.FileComboLabel.AutoSize = true;
            this.FileComboLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.FileComboLabel.Location = new System.Drawing.Point(4, 31);
            this.FileComboLabel.Name = "FileComboLabel";
            this.FileComboLabel.Size = new System.Drawing.Size(54, 13);
            this.FileComboLabel.TabIndex = 45;
            this.FileComboLabel.Text = "Állomány:";
            // 
            // IdentifierCombo
            // 
            this.IdentifierCombo.Location = new System.Drawing.Point(204, 46);
            this.IdentifierCombo.Name = "IdentifierCombo";
            this.IdentifierCombo.Size = new System.Drawing.Size(86, 21);
            this.IdentifierCombo.TabIndex = 41;
            // 
            // IdentifierFilterEdit
            // 
            this.IdentifierFilterEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.IdentifierFilterEdit.ForeColor = System.Drawing.SystemColors.WindowText;
            this.IdentifierFilterEdit.Location = new System.Drawing.Point(296, 47);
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
            this.ChangeProcessStatusBtn,
            this.toolStripSeparator2,
            this.BlogBtn,
            this.toolStripSeparator3,
            this.ShowDropDownMenu});
            this.browserToolStrip.Location = new System.Drawing.Point(0, 2);
            this.browserToolStrip.Name = "browserToolStrip";
            this.browserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.browserToolStrip.Size = new System.Drawing.Size(984, 25);
            this.browserToolStrip.TabIndex = 50;
            this.browserToolStrip.Text = "browserToolStrip1";
            // 
            // Browser
            // 
            alternatingRowStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.Browser.AlternatingRowsDefaultCellStyle = alternatingRowStyle;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.BackgroundColor = System.Drawing.Color.White;
            this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            columnHeaderStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            columnHeaderStyle.BackColor = System.Drawing.SystemColors.Control;
            columnHeaderStyle.Font = new System.Drawing.Font("Tahoma", 8.25F);
            columnHeaderStyle.ForeColor = System.Drawing.SystemColors.WindowText;
            columnHeaderStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            columnHeaderStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Browser.ColumnHeadersDefaultCellStyle = columnHeaderStyle;
            this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.ordinalNumberColumn,
            this.voucherNumColumn,
            this.nameColumn,
            this.subjecColumn,
            this.partnerNameColumn,
            this.deadLineColumn,
            this.processStatusColumn,
            this.fullNameColumn,
            this.unLicencedColumn,
            this.idColumn,
            this.avatarIdColumn,
            this.contractFileIdColumn});
            this.Browser.DataSource = this.contractBrowserBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(0, 0);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.Size = new System.Drawing.Size(984, 445);
            this.Browser.TabIndex = 7;
            this.Browser.TopCount = 100;
            this.Browser.RecInsertCommand += new System.EventHandler(this.Browser_RecInsertCommand);
            this.Browser.RecInsertMultiCommand += new System.EventHandler(this.Browser_RecInsertMultiCommand);
            this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
            this.Browser.RecDeleteCommand += new System.EventHandler(this.Browser_RecDeleteCommand);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            this.Browser.RecSelectCommand += new System.EventHandler(this.Browser_RecSelectCommand);
            this.Browser.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.Browser_RowEnter);
            // 
            // ordinalNumberColumn
            // 
            this.ordinalNumberColumn.DataPropertyName = "OrdinalNumber";
            this.ordinalNumberColumn.HeaderText = "Sorsz.";
            this.ordinalNumberColumn.Name = "ordinalNumberColumn";
            this.ordinalNumberColumn.Width = 45;
            // 
            // voucherNumColumn
            // 
            this.voucherNumColumn.DataPropertyName = "VoucherNum";
            this.voucherNumColumn.HeaderText = "Szerződésszám";
            this.voucherNumColumn.Name = "voucherNumColumn";
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            this.nameColumn.HeaderText = "Megnevezés";
            this.nameColumn.Name = "nameColumn";
            // 
            // subjecColumn
            // 
            this.subjecColumn.DataPropertyName = "Subject";
            this.subjecColumn.HeaderText = "Tárgy";
            this.subjecColumn.Name = "subjecColumn";
            this.subjecColumn.Width = 150;
            // 
            // partnerNameColumn
            // 
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Partner";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.Width = 150;
            // 
            // deadLineColumn
            // 
            this.deadLineColumn.DataPropertyName = "DeadLine";
            this.deadLineColumn.HeaderText = "Határidő";
            this.deadLineColumn.Name = "deadLineColumn";
            this.deadLineColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.deadLineColumn.Width = 75;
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
            // fullNameColumn
            // 
            this.fullNameColumn.DataPropertyName = "FullName";
            this.fullNameColumn.HeaderText = "Felelős";
            this.fullNameColumn.Name = "fullNameColumn";
            this.fullNameColumn.Width = 125;
            // 
            // unLicencedColumn
            // 
            this.unLicencedColumn.DataPropertyName = "UnLicenced";
            this.unLicencedColumn.HeaderText = "Engedélyezés";
            this.unLicencedColumn.Name = "unLicencedColumn";
            this.unLicencedColumn.ReadOnly = true;
            this.unLicencedColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.unLicencedColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.unLicencedColumn.Visible = false;
            this.unLicencedColumn.Width = 80;
            // 
            // idColumn
            // 
            this.idColumn.DataPropertyName = "Id";
            idColumnStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.idColumn.DefaultCellStyle = idColumnStyle;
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
            avatarIdColumnStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.avatarIdColumn.DefaultCellStyle = avatarIdColumnStyle;
            this.avatarIdColumn.HeaderText = "AvatarId";
            this.avatarIdColumn.Name = "avatarIdColumn";
            this.avatarIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.avatarIdColumn.Visible = false;
            this.avatarIdColumn.Width = 30;
            // 
            // contractFileIdColumn
            // 
            this.contractFileIdColumn.DataPropertyName = "ContractFileId";
            contractFileIdColumnStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractFileIdColumn.DefaultCellStyle = contractFileIdColumnStyle;
            this.contractFileIdColumn.HeaderText = "ContractFileId";
            this.contractFileIdColumn.Name = "contractFileIdColumn";
            this.contractFileIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.contractFileIdColumn.Visible = false;
            this.contractFileIdColumn.Width = 30;
            // 
            // contractBrowserBindingSource
            // 
            this.contractBrowserBindingSource.DataMember = "ContractBrowser";
            this.contractBrowserBindingSource.DataSource = this.contarctBrowserDataSet;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // ChangeProcessStatusBtn
            // 
            this.ChangeProcessStatusBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.rename;
            this.ChangeProcessStatusBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ChangeProcessStatusBtn.Name = "ChangeProcessStatusBtn";
            this.ChangeProcessStatusBtn.Size = new System.Drawing.Size(124, 22);
            this.ChangeProcessStatusBtn.Text = "Állapot változtatás";
            this.ChangeProcessStatusBtn.Click += new System.EventHandler(this.ChangeProcessStatusBtn_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // BlogBtn
            // 
            this.BlogBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.blog;
            this.BlogBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.BlogBtn.Name = "BlogBtn";
            this.BlogBtn.Size = new System.Drawing.Size(52, 22);
            this.BlogBtn.Text = "Chat";
            this.BlogBtn.Click += new System.EventHandler(this.BlogBtn_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // ShowDropDownMenu
            // 
            this.ShowDropDownMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ShowMessageBtn,
            this.ShowLogBtn,
            this.ShowSignedAttachementBtn,
            this.DefaultAttachBtn});
            this.ShowDropDownMenu.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowDropDownMenu.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ShowDropDownMenu.Name = "ShowDropDownMenu";
            this.ShowDropDownMenu.Size = new System.Drawing.Size(148, 22);
            this.ShowDropDownMenu.Text = "Adatok megtekintése";
            // 
            // ShowMessageBtn
            // 
            this.ShowMessageBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowMessageBtn.Name = "ShowMessageBtn";
            this.ShowMessageBtn.Size = new System.Drawing.Size(221, 22);
            this.ShowMessageBtn.Text = "Küldemények (sms, email)";
            this.ShowMessageBtn.Click += new System.EventHandler(this.ShowMessageBtn_Click);
            // 
            // ShowLogBtn
            // 
            this.ShowLogBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowLogBtn.Name = "ShowLogBtn";
            this.ShowLogBtn.Size = new System.Drawing.Size(221, 22);
            this.ShowLogBtn.Text = "Adatkezelési napló";
            this.ShowLogBtn.Click += new System.EventHandler(this.ShowContractLogBtn_Click);
            // 
            // ShowSignedAttachementBtn
            // 
            this.ShowSignedAttachementBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowSignedAttachementBtn.Name = "ShowSignedAttachementBtn";
            this.ShowSignedAttachementBtn.Size = new System.Drawing.Size(221, 22);
            this.ShowSignedAttachementBtn.Text = "Aláírt szerződés csatolmány";
            this.ShowSignedAttachementBtn.Click += new System.EventHandler(this.ShowSignedAttachementBtn_Click);
            // 
            // DefaultAttachBtn
            // 
            this.DefaultAttachBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.DefaultAttachBtn.Name = "DefaultAttachBtn";
            this.DefaultAttachBtn.Size = new System.Drawing.Size(221, 22);
            this.DefaultAttachBtn.Text = "Alapértelmezett csatolmány";
            this.DefaultAttachBtn.Click += new System.EventHandler(this.DefaultAttachBtn_Click);
            // 
            // SepPanel
            // 
            this.SepPanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.SepPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.SepPanel.Location = new System.Drawing.Point(0, 1);
            this.SepPanel.Name = "SepPanel";
            this.SepPanel.Size = new System.Drawing.Size(984, 1);
            this.SepPanel.TabIndex = 51;
            // 
            // PartnerEdit
            // 
            this.PartnerEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PartnerEdit.Location = new System.Drawing.Point(413, 47);
            this.PartnerEdit.Name = "PartnerEdit";
            this.PartnerEdit.Size = new System.Drawing.Size(188, 21);
            this.PartnerEdit.TabIndex = 52;
            // 
            // contractBrowserTableAdapter
            // 
            this.contractBrowserTableAdapter.ClearBeforeFill = true;
            // 
            // contractFileTableAdapter
            // 
            this.contractFileTableAdapter.ClearBeforeFill = true;
            // 
            // SubjectCombo
            // 
            this.SubjectCombo.AllowDrop = true;
            this.SubjectCombo.Location = new System.Drawing.Point(634, 47);
            this.SubjectCombo.Name = "SubjectCombo";
            this.SubjectCombo.Size = new System.Drawing.Size(86, 21);
            this.SubjectCombo.TabIndex = 53;
            // 
            // fileStoreBindingSource
            // 
            this.fileStoreBindingSource.DataMember = "FileStore";
            this.fileStoreBindingSource.DataSource = this.contarctBrowserDataSet;
            // 
            // fileStoreTableAdapter
            // 
            this.fileStoreTableAdapter.ClearBeforeFill = true;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 27);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(984, 1);
            this.panel1.TabIndex = 54;
            // 
            // ContarctBrowser
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(984, 657);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(263, 211);
            this.Name = "ContarctBrowser";
            this.Text = "Szerződések";
            this.Load += new System.EventHandler(this.ContarctBrowser_Load);
            this.formManager.FormChangeLog += new System.EventHandler(this.formManager_FormChangeLog);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.FilterPanel.ResumeLayout(false);
            this.FilterPanel.PerformLayout();
            this.MainPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contarctBrowserDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).EndInit();
            this.browserToolStrip.ResumeLayout(false);
            this.browserToolStrip.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileStoreBindingSource)).EndInit();
            this.ResumeLayout(false);
        }

        private Gardatra.Custom.CBrowserGrid Browser;
        private Gardatra.Custom.BrowserToolStrip browserToolStrip;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton ChangeProcessStatusBtn;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.Label SubjectLabel;
        private Gardatra.Custom.TextEdit SubjectTextEdit;
        private System.Windows.Forms.Label PartnerNameLabel;
        private System.Windows.Forms.Label NameLabel;
        private Gardatra.Custom.CComboBox ContractFileCombo;
        private System.Windows.Forms.Label FileComboLabel;
        private Gardatra.Custom.FComboBox IdentifierCombo;
        private Gardatra.Custom.TextEdit IdentifierFilterEdit;
        private System.Windows.Forms.Panel SepPanel;
        private Gardatra.Conto.Partner.PartnerEdit PartnerEdit;
        private ContarctBrowserDataSet contarctBrowserDataSet;
        private System.Windows.Forms.BindingSource contractBrowserBindingSource;
        private Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.ContractBrowserTableAdapter contractBrowserTableAdapter;
        private Gardatra.Conto.Partner.PartnerColumn partnerIdColumn;
        private System.Windows.Forms.BindingSource contractFileBindingSource;
        private Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
        private Gardatra.Custom.FComboBox SubjectCombo;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton BlogBtn;
        private System.Windows.Forms.ToolStripDropDownButton ShowDropDownMenu;
        private System.Windows.Forms.ToolStripMenuItem ShowMessageBtn;
        private System.Windows.Forms.ToolStripMenuItem ShowLogBtn;
        private System.Windows.Forms.ToolStripMenuItem ShowSignedAttachementBtn;
        private System.Windows.Forms.ToolStripMenuItem DefaultAttachBtn;
        private System.Windows.Forms.BindingSource fileStoreBindingSource;
        private Gardatra.Conto.ContractRegistry.ContarctBrowserDataSetTableAdapters.FileStoreTableAdapter fileStoreTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn ordinalNumberColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn voucherNumColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn subjecColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn partnerNameColumn;
        private Gardatra.Custom.DateColumn deadLineColumn;
        private System.Windows.Forms.DataGridViewComboBoxColumn processStatusColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn fullNameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn unLicencedColumn;
        private Gardatra.Custom.IdentityColumn idColumn;
        private Gardatra.Custom.IdentityColumn avatarIdColumn;
        private Gardatra.Custom.IdentityColumn contractFileIdColumn;
        private System.Windows.Forms.Panel panel1;
    }
}
