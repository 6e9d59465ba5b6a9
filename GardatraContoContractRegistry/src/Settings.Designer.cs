namespace Gardatra.Conto.ContractRegistry
{
  partial class Settings
  {
    private System.ComponentModel.IContainer components = null;

    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
      System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Settings));
      this.VoucherGroup = new System.Windows.Forms.GroupBox();
      this.YearNumIntegerEdit = new Gardatra.Custom.IntegerEdit();
      this.contarctRegistrySettingsBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.settingsDataSet = new Gardatra.Conto.ContractRegistry.SettingsDataSet();
      this.YearNumLabel = new Gardatra.Custom.CLabel();
      this.voucherSampleLabel = new Gardatra.Custom.CLabel();
      this.voucherFormatLabel = new Gardatra.Custom.CLabel();
      this.voucherLastSepTextEdit = new Gardatra.Custom.TextEdit();
      this.voucherSablonTextEdit = new Gardatra.Custom.TextEdit();
      this.voucherLasttSepLabel = new Gardatra.Custom.CLabel();
      this.voucherFirstSepTextEdit = new Gardatra.Custom.TextEdit();
      this.voucherFirstSepLabel = new Gardatra.Custom.CLabel();
      this.voucherFormatCombo = new Gardatra.Custom.CComboBox();
      this.voucherDigitsEdit = new Gardatra.Custom.IntegerEdit();
      this.voucherDigitsLabel = new Gardatra.Custom.CLabel();
      this.IdentGroupBox = new System.Windows.Forms.GroupBox();
      this.isMustDefaultAttachementCheckBox = new System.Windows.Forms.CheckBox();
      this.contractSettingMoreBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.settingsParamDataSet = new Gardatra.Conto.ContractRegistry.SettingsParamDataSet();
      this.numericUpDown = new System.Windows.Forms.NumericUpDown();
      this.DeadlineDayLabel = new System.Windows.Forms.Label();
      this.PartnerClientNoLinkLabel = new System.Windows.Forms.LinkLabel();
      this.ClientNoCombo = new Gardatra.Custom.CComboBox();
      this.clientNoBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.IsDraftDeletableCheckBox = new System.Windows.Forms.CheckBox();
      this.IsStartTodoCheckBox = new System.Windows.Forms.CheckBox();
      this.splitContainer1 = new System.Windows.Forms.SplitContainer();
      this.archiveGroupBox = new System.Windows.Forms.GroupBox();
      this.label2 = new System.Windows.Forms.Label();
      this.dbSizeDecimalLabel = new Gardatra.Custom.DecimalLabel();
      this.dbSizeLinkLabel = new System.Windows.Forms.LinkLabel();
      this.createDbBtn = new System.Windows.Forms.Button();
      this.archiveDbTextBox = new System.Windows.Forms.TextBox();
      this.label1 = new System.Windows.Forms.Label();
      this.UsersGroupBox = new System.Windows.Forms.GroupBox();
      this.Grid = new Gardatra.Custom.CDataGrid();
      this.userIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
      this.contoUserBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.rightTypeIdColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
      this.idColumn = new Gardatra.Custom.IdentityColumn();
      this.contractUserRightBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.panel3 = new System.Windows.Forms.Panel();
      this.dataGridToolStrip = new Gardatra.Custom.DataGridToolStrip();
      this.UserChannelGroupBox = new System.Windows.Forms.GroupBox();
      this.panel4 = new System.Windows.Forms.Panel();
      this.dataGridToolStrip1 = new Gardatra.Custom.DataGridToolStrip();
      this.cDataGrid1 = new Gardatra.Custom.CDataGrid();
      this.channelIdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
      this.channelBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.valueDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
      this.idDataGridViewTextBoxColumn = new Gardatra.Custom.IdentityColumn();
      this.contractUserRightIdDataGridViewTextBoxColumn = new Gardatra.Custom.IdentityColumn();
      this.contractUserChannelBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.panel7 = new System.Windows.Forms.Panel();
      this.picturePanel = new System.Windows.Forms.Panel();
      this.panel5 = new System.Windows.Forms.Panel();
      this.toolStrip2 = new System.Windows.Forms.ToolStrip();
      this.signatureLogoLoadBtn = new System.Windows.Forms.ToolStripButton();
      this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
      this.signatureLogoRemoveBtn = new System.Windows.Forms.ToolStripButton();
      this.ImagePanel = new System.Windows.Forms.Panel();
      this.HeaderPictureExplanationLabel = new System.Windows.Forms.Label();
      this.HeaderPicturePanel = new System.Windows.Forms.Panel();
      this.SepPanel = new System.Windows.Forms.Panel();
      this.ImageSizePanel = new System.Windows.Forms.Panel();
      this.ImageSizeLabel = new System.Windows.Forms.Label();
      this.panel6 = new System.Windows.Forms.Panel();
      this.toolStrip1 = new System.Windows.Forms.ToolStrip();
      this.headerLogoLoadBtn = new System.Windows.Forms.ToolStripButton();
      this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
      this.headerLogoRemoveBtn = new System.Windows.Forms.ToolStripButton();
      this.contractSettingTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractSettingTableAdapter();
      this.contarctRegistryRowCountBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.contarctRowCountTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractRowCountTableAdapter();
      this.clientNoTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ClientNoTableAdapter();
      this.contractUserRightTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractUserRightTableAdapter();
      this.contoUserTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContoUserTableAdapter();
      this.contractUserChannelTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractUserChannelTableAdapter();
      this.channelTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ChannelTableAdapter();
      this.pluginParamBindingSource = new System.Windows.Forms.BindingSource(this.components);
      this.pluginParamTableAdapter = new Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.PluginParamTableAdapter();
      this.tabControl1 = new System.Windows.Forms.TabControl();
      this.signitureLogopage = new System.Windows.Forms.TabPage();
      this.letterLogoPage = new System.Windows.Forms.TabPage();
      this.panel2 = new System.Windows.Forms.Panel();
      this.FunctionPanel.SuspendLayout();
      this.DataPanel.SuspendLayout();
      this.ButtonsPanel.SuspendLayout();
      this.MainPanel.SuspendLayout();
      this.VoucherGroup.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contarctRegistrySettingsBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.settingsDataSet)).BeginInit();
      this.IdentGroupBox.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contractSettingMoreBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.settingsParamDataSet)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.numericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.clientNoBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
      this.splitContainer1.Panel1.SuspendLayout();
      this.splitContainer1.Panel2.SuspendLayout();
      this.splitContainer1.SuspendLayout();
      this.archiveGroupBox.SuspendLayout();
      this.UsersGroupBox.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.Grid)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.contractUserRightBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip)).BeginInit();
      this.UserChannelGroupBox.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.cDataGrid1)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.channelBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.contractUserChannelBindingSource)).BeginInit();
      this.panel7.SuspendLayout();
      this.toolStrip2.SuspendLayout();
      this.ImagePanel.SuspendLayout();
      this.ImageSizePanel.SuspendLayout();
      this.toolStrip1.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contarctRegistryRowCountBindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).BeginInit();
      this.tabControl1.SuspendLayout();
      this.signitureLogopage.SuspendLayout();
      this.letterLogoPage.SuspendLayout();
      this.SuspendLayout();
      // 
      // FunctionPanel
      // 
      this.FunctionPanel.Location = new System.Drawing.Point(0, 567);
      this.FunctionPanel.Size = new System.Drawing.Size(692, 39);
      // 
      // DataPanel
      // 
      this.DataPanel.Controls.Add(this.tabControl1);
      this.DataPanel.Controls.Add(this.panel2);
      this.DataPanel.Controls.Add(this.splitContainer1);
      this.DataPanel.Padding = new System.Windows.Forms.Padding(6, 3, 6, 6);
      this.DataPanel.Size = new System.Drawing.Size(692, 567);
      // 
      // ButtonsPanel
      // 
      this.ButtonsPanel.Location = new System.Drawing.Point(505, 1);
      // 
      // FunctionSeparatorPanel
      // 
      this.FunctionSeparatorPanel.Size = new System.Drawing.Size(692, 1);
      // 
      // MainPanel
      // 
      this.MainPanel.Size = new System.Drawing.Size(692, 606);
      // 
      // VoucherGroup
      // 
      this.VoucherGroup.Controls.Add(this.YearNumIntegerEdit);
      this.VoucherGroup.Controls.Add(this.YearNumLabel);
      this.VoucherGroup.Controls.Add(this.voucherSampleLabel);
      this.VoucherGroup.Controls.Add(this.voucherFormatLabel);
      this.VoucherGroup.Controls.Add(this.voucherLastSepTextEdit);
      this.VoucherGroup.Controls.Add(this.voucherSablonTextEdit);
      this.VoucherGroup.Controls.Add(this.voucherLasttSepLabel);
      this.VoucherGroup.Controls.Add(this.voucherFirstSepTextEdit);
      this.VoucherGroup.Controls.Add(this.voucherFirstSepLabel);
      this.VoucherGroup.Controls.Add(this.voucherFormatCombo);
      this.VoucherGroup.Controls.Add(this.voucherDigitsEdit);
      this.VoucherGroup.Controls.Add(this.voucherDigitsLabel);
      this.VoucherGroup.Dock = System.Windows.Forms.DockStyle.Fill;
      this.VoucherGroup.Location = new System.Drawing.Point(0, 152);
      this.VoucherGroup.Name = "VoucherGroup";
      this.VoucherGroup.Size = new System.Drawing.Size(336, 135);
      this.VoucherGroup.TabIndex = 6;
      this.VoucherGroup.TabStop = false;
      this.VoucherGroup.Text = "Ügyletszám formátum";
      // 
      // YearNumIntegerEdit
      // 
      this.YearNumIntegerEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.YearNumIntegerEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contarctRegistrySettingsBindingSource, "YearNum", true));
      this.YearNumIntegerEdit.ForeColor = System.Drawing.SystemColors.WindowText;
      this.YearNumIntegerEdit.Location = new System.Drawing.Point(275, 43);
      this.YearNumIntegerEdit.Name = "YearNumIntegerEdit";
      this.YearNumIntegerEdit.Size = new System.Drawing.Size(49, 21);
      this.YearNumIntegerEdit.TabIndex = 25;
      this.YearNumIntegerEdit.Validated += new System.EventHandler(this.YearNumIntegerEdit_Validated);
      // 
      // contarctRegistrySettingsBindingSource
      // 
      this.contarctRegistrySettingsBindingSource.DataMember = "ContractSetting";
      this.contarctRegistrySettingsBindingSource.DataSource = this.settingsDataSet;
      // 
      // settingsDataSet
      // 
      this.settingsDataSet.DataSetName = "SettingsDataSet";
      this.settingsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
      // 
      // YearNumLabel
      // 
      this.YearNumLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.YearNumLabel.Location = new System.Drawing.Point(165, 45);
      this.YearNumLabel.Name = "YearNumLabel";
      this.YearNumLabel.Size = new System.Drawing.Size(111, 13);
      this.YearNumLabel.TabIndex = 24;
      this.YearNumLabel.Text = "Azonosító (évszám):*";
      // 
      // voucherSampleLabel
      // 
      this.voucherSampleLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.voucherSampleLabel.Location = new System.Drawing.Point(9, 110);
      this.voucherSampleLabel.Name = "voucherSampleLabel";
      this.voucherSampleLabel.Size = new System.Drawing.Size(37, 13);
      this.voucherSampleLabel.TabIndex = 22;
      this.voucherSampleLabel.Text = "Minta:";
      // 
      // voucherFormatLabel
      // 
      this.voucherFormatLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.voucherFormatLabel.Location = new System.Drawing.Point(6, 20);
      this.voucherFormatLabel.Name = "voucherFormatLabel";
      this.voucherFormatLabel.Size = new System.Drawing.Size(65, 13);
      this.voucherFormatLabel.TabIndex = 10;
      this.voucherFormatLabel.Text = "Formátum:*";
      // 
      // voucherLastSepTextEdit
      // 
      this.voucherLastSepTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.voucherLastSepTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contarctRegistrySettingsBindingSource, "VoucherSepLast", true));
      this.voucherLastSepTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
      this.voucherLastSepTextEdit.Location = new System.Drawing.Point(275, 72);
      this.voucherLastSepTextEdit.Name = "voucherLastSepTextEdit";
      this.voucherLastSepTextEdit.Size = new System.Drawing.Size(49, 21);
      this.voucherLastSepTextEdit.TabIndex = 3;
      this.voucherLastSepTextEdit.Validated += new System.EventHandler(this.voucherLastSepTextEdit_Validated);
      // 
      // voucherSablonTextEdit
      // 
      this.voucherSablonTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
      this.voucherSablonTextEdit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource;
      this.voucherSablonTextEdit.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
      this.voucherSablonTextEdit.Enabled = false;
      this.voucherSablonTextEdit.Font = new System.Drawing.Font("Tahoma", 14F, System.Drawing.FontStyle.Bold);
      this.voucherSablonTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
      this.voucherSablonTextEdit.Location = new System.Drawing.Point(109, 99);
      this.voucherSablonTextEdit.Name = "voucherSablonTextEdit";
      this.voucherSablonTextEdit.ReadOnly = true;
      this.voucherSablonTextEdit.Size = new System.Drawing.Size(215, 30);
      this.voucherSablonTextEdit.TabIndex = 21;
      this.voucherSablonTextEdit.TabStop = false;
      // 
      // voucherLasttSepLabel
      // 
      this.voucherLasttSepLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.voucherLasttSepLabel.Location = new System.Drawing.Point(165, 74);
      this.voucherLasttSepLabel.Name = "voucherLasttSepLabel";
      this.voucherLasttSepLabel.Size = new System.Drawing.Size(90, 13);
      this.voucherLasttSepLabel.TabIndex = 16;
      this.voucherLasttSepLabel.Text = "Hátsó elválasztó:";
      // 
      // voucherFirstSepTextEdit
      // 
      this.voucherFirstSepTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.voucherFirstSepTextEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contarctRegistrySettingsBindingSource, "VoucherSepFirst", true));
      this.voucherFirstSepTextEdit.ForeColor = System.Drawing.SystemColors.WindowText;
      this.voucherFirstSepTextEdit.Location = new System.Drawing.Point(109, 72);
      this.voucherFirstSepTextEdit.Name = "voucherFirstSepTextEdit";
      this.voucherFirstSepTextEdit.Size = new System.Drawing.Size(49, 21);
      this.voucherFirstSepTextEdit.TabIndex = 2;
      this.voucherFirstSepTextEdit.Validated += new System.EventHandler(this.voucherFirstSepTextEdit_Validated);
      // 
      // voucherFirstSepLabel
      // 
      this.voucherFirstSepLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.voucherFirstSepLabel.Location = new System.Drawing.Point(5, 74);
      this.voucherFirstSepLabel.Name = "voucherFirstSepLabel";
      this.voucherFirstSepLabel.Size = new System.Drawing.Size(81, 13);
      this.voucherFirstSepLabel.TabIndex = 14;
      this.voucherFirstSepLabel.Text = "Első elválasztó:";
      // 
      // voucherFormatCombo
      // 
      this.voucherFormatCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.voucherFormatCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
      this.voucherFormatCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contarctRegistrySettingsBindingSource, "VoucherFormat", true));
      this.voucherFormatCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.voucherFormatCombo.FormattingEnabled = true;
      this.voucherFormatCombo.Location = new System.Drawing.Point(110, 16);
      this.voucherFormatCombo.Name = "voucherFormatCombo";
      this.voucherFormatCombo.Size = new System.Drawing.Size(215, 21);
      this.voucherFormatCombo.TabIndex = 0;
      this.voucherFormatCombo.SelectionChangeCommitted += new System.EventHandler(this.voucherFormatCombo_SelectionChangeCommitted);
      // 
      // voucherDigitsEdit
      // 
      this.voucherDigitsEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.voucherDigitsEdit.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contarctRegistrySettingsBindingSource, "VoucherDigits", true));
      this.voucherDigitsEdit.ForeColor = System.Drawing.SystemColors.WindowText;
      this.voucherDigitsEdit.GroupSeparator = false;
      this.voucherDigitsEdit.Location = new System.Drawing.Point(110, 43);
      this.voucherDigitsEdit.Name = "voucherDigitsEdit";
      this.voucherDigitsEdit.Size = new System.Drawing.Size(49, 21);
      this.voucherDigitsEdit.TabIndex = 1;
      this.voucherDigitsEdit.DataChanged += new System.EventHandler(this.voucherDigitsEdit_DataChangeCommitted);
      // 
      // voucherDigitsLabel
      // 
      this.voucherDigitsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
      this.voucherDigitsLabel.Location = new System.Drawing.Point(6, 45);
      this.voucherDigitsLabel.Name = "voucherDigitsLabel";
      this.voucherDigitsLabel.Size = new System.Drawing.Size(87, 13);
      this.voucherDigitsLabel.TabIndex = 12;
      this.voucherDigitsLabel.Text = "Sorszám hossz:*";
      // 
      // IdentGroupBox
      // 
      this.IdentGroupBox.Controls.Add(this.isMustDefaultAttachementCheckBox);
      this.IdentGroupBox.Controls.Add(this.numericUpDown);
      this.IdentGroupBox.Controls.Add(this.DeadlineDayLabel);
      this.IdentGroupBox.Controls.Add(this.PartnerClientNoLinkLabel);
      this.IdentGroupBox.Controls.Add(this.ClientNoCombo);
      this.IdentGroupBox.Controls.Add(this.IsDraftDeletableCheckBox);
      this.IdentGroupBox.Controls.Add(this.IsStartTodoCheckBox);
      this.IdentGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
      this.IdentGroupBox.Location = new System.Drawing.Point(0, 0);
      this.IdentGroupBox.Name = "IdentGroupBox";
      this.IdentGroupBox.Size = new System.Drawing.Size(336, 152);
      this.IdentGroupBox.TabIndex = 106;
      this.IdentGroupBox.TabStop = false;
      this.IdentGroupBox.Text = "Azonosítók";
      // 
      // isMustDefaultAttachementCheckBox
      // 
      this.isMustDefaultAttachementCheckBox.AutoSize = true;
      this.isMustDefaultAttachementCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.contractSettingMoreBindingSource, "IsMustDefaultAttachement", true));
      this.isMustDefaultAttachementCheckBox.Location = new System.Drawing.Point(10, 67);
      this.isMustDefaultAttachementCheckBox.Name = "isMustDefaultAttachementCheckBox";
      this.isMustDefaultAttachementCheckBox.Size = new System.Drawing.Size(284, 17);
      this.isMustDefaultAttachementCheckBox.TabIndex = 26;
      this.isMustDefaultAttachementCheckBox.Text = "Hatályos szerződéshez szereződés csatolása kötelező";
      this.isMustDefaultAttachementCheckBox.UseVisualStyleBackColor = true;
      // 
      // contractSettingMoreBindingSource
      // 
      this.contractSettingMoreBindingSource.DataMember = "ContractSettingMore";
      this.contractSettingMoreBindingSource.DataSource = this.settingsParamDataSet;
      // 
      // settingsParamDataSet
      // 
      this.settingsParamDataSet.DataSetName = "SettingsParamDataSet";
      this.settingsParamDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
      // 
      // numericUpDown
      // 
      this.numericUpDown.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.contarctRegistrySettingsBindingSource, "DeadlineDay", true));
      this.numericUpDown.Location = new System.Drawing.Point(264, 117);
      this.numericUpDown.Name = "numericUpDown";
      this.numericUpDown.Size = new System.Drawing.Size(60, 21);
      this.numericUpDown.TabIndex = 113;
      // 
      // DeadlineDayLabel
      // 
      this.DeadlineDayLabel.AutoSize = true;
      this.DeadlineDayLabel.Location = new System.Drawing.Point(9, 119);
      this.DeadlineDayLabel.Name = "DeadlineDayLabel";
      this.DeadlineDayLabel.Size = new System.Drawing.Size(165, 13);
      this.DeadlineDayLabel.TabIndex = 112;
      this.DeadlineDayLabel.Text = "Határidő figyelési napok száma:*";
      // 
      // PartnerClientNoLinkLabel
      // 
      this.PartnerClientNoLinkLabel.AutoSize = true;
      this.PartnerClientNoLinkLabel.Location = new System.Drawing.Point(8, 93);
      this.PartnerClientNoLinkLabel.Name = "PartnerClientNoLinkLabel";
      this.PartnerClientNoLinkLabel.Size = new System.Drawing.Size(102, 13);
      this.PartnerClientNoLinkLabel.TabIndex = 111;
      this.PartnerClientNoLinkLabel.TabStop = true;
      this.PartnerClientNoLinkLabel.Text = "Partner azonosító:*";
      this.PartnerClientNoLinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.PartnerClientNoLinkLabel_LinkClicked);
      // 
      // ClientNoCombo
      // 
      this.ClientNoCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
      this.ClientNoCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
      this.ClientNoCombo.DataSource = this.clientNoBindingSource;
      this.ClientNoCombo.DisplayMember = "Name";
      this.ClientNoCombo.FormattingEnabled = true;
      this.ClientNoCombo.Location = new System.Drawing.Point(156, 90);
      this.ClientNoCombo.Name = "ClientNoCombo";
      this.ClientNoCombo.Size = new System.Drawing.Size(169, 21);
      this.ClientNoCombo.TabIndex = 110;
      this.ClientNoCombo.ValueMember = "Id";
      this.ClientNoCombo.DataBindings.Add(new System.Windows.Forms.Binding("SelectedValue", this.contarctRegistrySettingsBindingSource, "ClientNoId", true));
      // 
      // clientNoBindingSource
      // 
      this.clientNoBindingSource.DataMember = "ClientNo";
      this.clientNoBindingSource.DataSource = this.settingsDataSet;
      // 
      // IsDraftDeletableCheckBox
      // 
      this.IsDraftDeletableCheckBox.AutoSize = true;
      this.IsDraftDeletableCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.contarctRegistrySettingsBindingSource, "IsDraftDeletable", true));
      this.IsDraftDeletableCheckBox.Location = new System.Drawing.Point(10, 44);
      this.IsDraftDeletableCheckBox.Name = "IsDraftDeletableCheckBox";
      this.IsDraftDeletableCheckBox.Size = new System.Drawing.Size(179, 17);
      this.IsDraftDeletableCheckBox.TabIndex = 109;
      this.IsDraftDeletableCheckBox.Text = "Előkészített szerződés törölhető";
      this.IsDraftDeletableCheckBox.UseVisualStyleBackColor = true;
      // 
      // IsStartTodoCheckBox
      // 
      this.IsStartTodoCheckBox.AutoSize = true;
      this.IsStartTodoCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.contarctRegistrySettingsBindingSource, "IsLog", true));
      this.IsStartTodoCheckBox.Location = new System.Drawing.Point(10, 20);
      this.IsStartTodoCheckBox.Name = "IsStartTodoCheckBox";
      this.IsStartTodoCheckBox.Size = new System.Drawing.Size(170, 17);
      this.IsStartTodoCheckBox.TabIndex = 0;
      this.IsStartTodoCheckBox.Text = "Változás napló (Log) vezetése";
      this.IsStartTodoCheckBox.UseVisualStyleBackColor = true;
      // 
      // splitContainer1
      // 
      this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Top;
      this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
      this.splitContainer1.Location = new System.Drawing.Point(6, 3);
      this.splitContainer1.Name = "splitContainer1";
      // 
      // splitContainer1.Panel1
      // 
      this.splitContainer1.Panel1.Controls.Add(this.VoucherGroup);
      this.splitContainer1.Panel1.Controls.Add(this.archiveGroupBox);
      this.splitContainer1.Panel1.Controls.Add(this.IdentGroupBox);
      // 
      // splitContainer1.Panel2
      // 
      this.splitContainer1.Panel2.Controls.Add(this.UsersGroupBox);
      this.splitContainer1.Panel2.Controls.Add(this.UserChannelGroupBox);
      this.splitContainer1.Size = new System.Drawing.Size(680, 398);
      this.splitContainer1.SplitterDistance = 336;
      this.splitContainer1.TabIndex = 96;
      // 
      // archiveGroupBox
      // 
      this.archiveGroupBox.Controls.Add(this.label2);
      this.archiveGroupBox.Controls.Add(this.dbSizeDecimalLabel);
      this.archiveGroupBox.Controls.Add(this.dbSizeLinkLabel);
      this.archiveGroupBox.Controls.Add(this.createDbBtn);
      this.archiveGroupBox.Controls.Add(this.archiveDbTextBox);
      this.archiveGroupBox.Controls.Add(this.label1);
      this.archiveGroupBox.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.archiveGroupBox.Location = new System.Drawing.Point(0, 287);
      this.archiveGroupBox.Name = "archiveGroupBox";
      this.archiveGroupBox.Size = new System.Drawing.Size(336, 111);
      this.archiveGroupBox.TabIndex = 108;
      this.archiveGroupBox.TabStop = false;
      // 
      // label2
      // 
      this.label2.AutoSize = true;
      this.label2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
      this.label2.Location = new System.Drawing.Point(288, 76);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(41, 13);
      this.label2.TabIndex = 14;
      this.label2.Text = "Gbyte";
      // 
      // dbSizeDecimalLabel
      // 
      this.dbSizeDecimalLabel.AutoSize = false;
      this.dbSizeDecimalLabel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
      this.dbSizeDecimalLabel.Location = new System.Drawing.Point(186, 73);
      this.dbSizeDecimalLabel.Name = "dbSizeDecimalLabel";
      this.dbSizeDecimalLabel.Size = new System.Drawing.Size(100, 18);
      this.dbSizeDecimalLabel.TabIndex = 13;
      this.dbSizeDecimalLabel.Text = "-";
      this.dbSizeDecimalLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // dbSizeLinkLabel
      // 
      this.dbSizeLinkLabel.AutoSize = true;
      this.dbSizeLinkLabel.Location = new System.Drawing.Point(4, 73);
      this.dbSizeLinkLabel.Name = "dbSizeLinkLabel";
      this.dbSizeLinkLabel.Size = new System.Drawing.Size(121, 13);
      this.dbSizeLinkLabel.TabIndex = 12;
      this.dbSizeLinkLabel.TabStop = true;
      this.dbSizeLinkLabel.Text = "Archív adatbázis méret:";
      this.dbSizeLinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.dbSizeLinkLabel_LinkClicked);
      // 
      // createDbBtn
      // 
      this.createDbBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.database_add;
      this.createDbBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
      this.createDbBtn.Location = new System.Drawing.Point(186, 41);
      this.createDbBtn.Name = "createDbBtn";
      this.createDbBtn.Size = new System.Drawing.Size(138, 26);
      this.createDbBtn.TabIndex = 8;
      this.createDbBtn.Text = "Adatbázis létrehozása";
      this.createDbBtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      this.createDbBtn.UseVisualStyleBackColor = true;
      this.createDbBtn.Click += new System.EventHandler(this.createDbBtn_Click);
      // 
      // archiveDbTextBox
      // 
      this.archiveDbTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractSettingMoreBindingSource, "ArchiveDb", true));
      this.archiveDbTextBox.Location = new System.Drawing.Point(160, 14);
      this.archiveDbTextBox.Name = "archiveDbTextBox";
      this.archiveDbTextBox.Size = new System.Drawing.Size(164, 21);
      this.archiveDbTextBox.TabIndex = 7;
      // 
      // label1
      // 
      this.label1.AutoSize = true;
      this.label1.Location = new System.Drawing.Point(4, 17);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(90, 13);
      this.label1.TabIndex = 6;
      this.label1.Text = "Archív adatbázis:";
      // 
      // UsersGroupBox
      // 
      this.UsersGroupBox.Controls.Add(this.Grid);
      this.UsersGroupBox.Controls.Add(this.panel3);
      this.UsersGroupBox.Controls.Add(this.dataGridToolStrip);
      this.UsersGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
      this.UsersGroupBox.Location = new System.Drawing.Point(0, 0);
      this.UsersGroupBox.Name = "UsersGroupBox";
      this.UsersGroupBox.Size = new System.Drawing.Size(340, 263);
      this.UsersGroupBox.TabIndex = 0;
      this.UsersGroupBox.TabStop = false;
      this.UsersGroupBox.Text = "Felhasználói jogosultságok";
      // 
      // Grid
      // 
      dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(237, 232, 216);
      this.Grid.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
      this.Grid.AutoGenerateColumns = false;
      this.Grid.BackgroundColor = System.Drawing.Color.White;
      this.Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
      dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
      dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
      dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F);
      dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
      dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
      dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
      this.Grid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
      this.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.userIdColumn,
            this.rightTypeIdColumn,
            this.idColumn});
      this.Grid.DataSource = this.contractUserRightBindingSource;
      this.Grid.Dock = System.Windows.Forms.DockStyle.Fill;
      this.Grid.Location = new System.Drawing.Point(3, 17);
      this.Grid.MultiSelect = false;
      this.Grid.Name = "Grid";
      this.Grid.Size = new System.Drawing.Size(334, 217);
      this.Grid.TabIndex = 7;
      // 
      // userIdColumn
      // 
      this.userIdColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
      this.userIdColumn.DataPropertyName = "UserId";
      this.userIdColumn.DataSource = this.contoUserBindingSource;
      this.userIdColumn.DisplayMember = "FullName";
      this.userIdColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
      this.userIdColumn.DisplayStyleForCurrentCellOnly = true;
      this.userIdColumn.HeaderText = "Felhasználó";
      this.userIdColumn.Name = "userIdColumn";
      this.userIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.userIdColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
      this.userIdColumn.ValueMember = "Id";
      // 
      // contoUserBindingSource
      // 
      this.contoUserBindingSource.DataMember = "ContoUser";
      this.contoUserBindingSource.DataSource = this.settingsDataSet;
      // 
      // rightTypeIdColumn
      // 
      this.rightTypeIdColumn.DataPropertyName = "RightTypeId";
      this.rightTypeIdColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
      this.rightTypeIdColumn.DisplayStyleForCurrentCellOnly = true;
      this.rightTypeIdColumn.HeaderText = "Jogosultság";
      this.rightTypeIdColumn.Name = "rightTypeIdColumn";
      this.rightTypeIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.rightTypeIdColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
      this.rightTypeIdColumn.Width = 125;
      // 
      // idColumn
      // 
      this.idColumn.DataPropertyName = "Id";
      dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
      this.idColumn.DefaultCellStyle = dataGridViewCellStyle3;
      this.idColumn.HeaderText = "Id";
      this.idColumn.Name = "idColumn";
      this.idColumn.ReadOnly = true;
      this.idColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.idColumn.Visible = false;
      this.idColumn.Width = 30;
      // 
      // contractUserRightBindingSource
      // 
      this.contractUserRightBindingSource.DataMember = "ContractUserRight";
      this.contractUserRightBindingSource.DataSource = this.settingsDataSet;
      // 
      // panel3
      // 
      this.panel3.BackColor = System.Drawing.Color.FromArgb(173, 168, 153);
      this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel3.Location = new System.Drawing.Point(3, 234);
      this.panel3.Name = "panel3";
      this.panel3.Size = new System.Drawing.Size(334, 1);
      this.panel3.TabIndex = 6;
      // 
      // dataGridToolStrip
      // 
      this.dataGridToolStrip.BackColor = System.Drawing.Color.FromArgb(249, 247, 242);
      this.dataGridToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.dataGridToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.dataGridToolStrip.ImagesOnly = true;
      this.dataGridToolStrip.Location = new System.Drawing.Point(3, 235);
      this.dataGridToolStrip.Name = "dataGridToolStrip";
      this.dataGridToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
      this.dataGridToolStrip.Size = new System.Drawing.Size(334, 25);
      this.dataGridToolStrip.TabIndex = 3;
      this.dataGridToolStrip.Text = "dataGridToolStrip1";
      // 
      // UserChannelGroupBox
      // 
      this.UserChannelGroupBox.Controls.Add(this.panel4);
      this.UserChannelGroupBox.Controls.Add(this.dataGridToolStrip1);
      this.UserChannelGroupBox.Controls.Add(this.cDataGrid1);
      this.UserChannelGroupBox.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.UserChannelGroupBox.Location = new System.Drawing.Point(0, 263);
      this.UserChannelGroupBox.Name = "UserChannelGroupBox";
      this.UserChannelGroupBox.Size = new System.Drawing.Size(340, 135);
      this.UserChannelGroupBox.TabIndex = 8;
      this.UserChannelGroupBox.TabStop = false;
      this.UserChannelGroupBox.Text = "Kommunikációs csatorna értékek";
      // 
      // panel4
      // 
      this.panel4.BackColor = System.Drawing.Color.FromArgb(173, 168, 153);
      this.panel4.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel4.Location = new System.Drawing.Point(3, 106);
      this.panel4.Name = "panel4";
      this.panel4.Size = new System.Drawing.Size(334, 1);
      this.panel4.TabIndex = 7;
      // 
      // dataGridToolStrip1
      // 
      this.dataGridToolStrip1.BackColor = System.Drawing.Color.FromArgb(249, 247, 242);
      this.dataGridToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.dataGridToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.dataGridToolStrip1.ImagesOnly = true;
      this.dataGridToolStrip1.Location = new System.Drawing.Point(3, 107);
      this.dataGridToolStrip1.Name = "dataGridToolStrip1";
      this.dataGridToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
      this.dataGridToolStrip1.Size = new System.Drawing.Size(334, 25);
      this.dataGridToolStrip1.TabIndex = 4;
      this.dataGridToolStrip1.Text = "dataGridToolStrip1";
      // 
      // cDataGrid1
      // 
      dataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(237, 232, 216);
      this.cDataGrid1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle4;
      this.cDataGrid1.AutoGenerateColumns = false;
      this.cDataGrid1.BackgroundColor = System.Drawing.Color.White;
      this.cDataGrid1.BorderStyle = System.Windows.Forms.BorderStyle.None;
      dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
      dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control;
      dataGridViewCellStyle5.Font = new System.Drawing.Font("Tahoma", 8.25F);
      dataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText;
      dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight;
      dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
      this.cDataGrid1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle5;
      this.cDataGrid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.cDataGrid1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.channelIdDataGridViewTextBoxColumn,
            this.valueDataGridViewTextBoxColumn,
            this.idDataGridViewTextBoxColumn,
            this.contractUserRightIdDataGridViewTextBoxColumn});
      this.cDataGrid1.DataSource = this.contractUserChannelBindingSource;
      this.cDataGrid1.Dock = System.Windows.Forms.DockStyle.Fill;
      this.cDataGrid1.Location = new System.Drawing.Point(3, 17);
      this.cDataGrid1.MultiSelect = false;
      this.cDataGrid1.Name = "cDataGrid1";
      this.cDataGrid1.Size = new System.Drawing.Size(334, 115);
      this.cDataGrid1.TabIndex = 8;
      // 
      // channelIdDataGridViewTextBoxColumn
      // 
      this.channelIdDataGridViewTextBoxColumn.DataPropertyName = "ChannelId";
      this.channelIdDataGridViewTextBoxColumn.DataSource = this.channelBindingSource;
      this.channelIdDataGridViewTextBoxColumn.DisplayMember = "Name";
      this.channelIdDataGridViewTextBoxColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing;
      this.channelIdDataGridViewTextBoxColumn.DisplayStyleForCurrentCellOnly = true;
      this.channelIdDataGridViewTextBoxColumn.HeaderText = "Csatorna";
      this.channelIdDataGridViewTextBoxColumn.Name = "channelIdDataGridViewTextBoxColumn";
      this.channelIdDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.channelIdDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
      this.channelIdDataGridViewTextBoxColumn.ValueMember = "Id";
      this.channelIdDataGridViewTextBoxColumn.Width = 125;
      // 
      // channelBindingSource
      // 
      this.channelBindingSource.DataMember = "Channel";
      this.channelBindingSource.DataSource = this.settingsDataSet;
      // 
      // valueDataGridViewTextBoxColumn
      // 
      this.valueDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
      this.valueDataGridViewTextBoxColumn.DataPropertyName = "Value";
      this.valueDataGridViewTextBoxColumn.HeaderText = "Érték";
      this.valueDataGridViewTextBoxColumn.Name = "valueDataGridViewTextBoxColumn";
      // 
      // idDataGridViewTextBoxColumn
      // 
      this.idDataGridViewTextBoxColumn.DataPropertyName = "Id";
      dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
      this.idDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle6;
      this.idDataGridViewTextBoxColumn.HeaderText = "Id";
      this.idDataGridViewTextBoxColumn.Name = "idDataGridViewTextBoxColumn";
      this.idDataGridViewTextBoxColumn.ReadOnly = true;
      this.idDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.idDataGridViewTextBoxColumn.Visible = false;
      this.idDataGridViewTextBoxColumn.Width = 30;
      // 
      // contractUserRightIdDataGridViewTextBoxColumn
      // 
      this.contractUserRightIdDataGridViewTextBoxColumn.DataPropertyName = "ContractUserRightId";
      dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
      this.contractUserRightIdDataGridViewTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle7;
      this.contractUserRightIdDataGridViewTextBoxColumn.HeaderText = "ContractUserRightId";
      this.contractUserRightIdDataGridViewTextBoxColumn.Name = "contractUserRightIdDataGridViewTextBoxColumn";
      this.contractUserRightIdDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
      this.contractUserRightIdDataGridViewTextBoxColumn.Visible = false;
      this.contractUserRightIdDataGridViewTextBoxColumn.Width = 30;
      // 
      // contractUserChannelBindingSource
      // 
      this.contractUserChannelBindingSource.DataMember = "fContractUserChannelContractUserRight";
      this.contractUserChannelBindingSource.DataSource = this.contractUserRightBindingSource;
      // 
      // panel7
      // 
      this.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.panel7.Controls.Add(this.picturePanel);
      this.panel7.Controls.Add(this.panel5);
      this.panel7.Controls.Add(this.toolStrip2);
      this.panel7.Dock = System.Windows.Forms.DockStyle.Fill;
      this.panel7.Location = new System.Drawing.Point(3, 3);
      this.panel7.Name = "panel7";
      this.panel7.Size = new System.Drawing.Size(666, 122);
      this.panel7.TabIndex = 8;
      // 
      // picturePanel
      // 
      this.picturePanel.BackColor = System.Drawing.Color.FromArgb(249, 247, 242);
      this.picturePanel.BackgroundImage = global::Gardatra.Conto.ContractRegistry.Properties.Resources.signature;
      this.picturePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
      this.picturePanel.Dock = System.Windows.Forms.DockStyle.Fill;
      this.picturePanel.Location = new System.Drawing.Point(0, 0);
      this.picturePanel.Name = "picturePanel";
      this.picturePanel.Size = new System.Drawing.Size(664, 94);
      this.picturePanel.TabIndex = 8;
      // 
      // panel5
      // 
      this.panel5.BackColor = System.Drawing.Color.FromArgb(173, 168, 153);
      this.panel5.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel5.Location = new System.Drawing.Point(0, 94);
      this.panel5.Name = "panel5";
      this.panel5.Size = new System.Drawing.Size(664, 1);
      this.panel5.TabIndex = 7;
      // 
      // toolStrip2
      // 
      this.toolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.toolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.toolStrip2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.signatureLogoLoadBtn,
            this.toolStripSeparator2,
            this.signatureLogoRemoveBtn});
      this.toolStrip2.Location = new System.Drawing.Point(0, 95);
      this.toolStrip2.Name = "toolStrip2";
      this.toolStrip2.Size = new System.Drawing.Size(664, 25);
      this.toolStrip2.TabIndex = 1;
      this.toolStrip2.Text = "toolStrip2";
      // 
      // signatureLogoLoadBtn
      // 
      this.signatureLogoLoadBtn.Image = ((System.Drawing.Image)(resources.GetObject("signatureLogoLoadBtn.Image")));
      this.signatureLogoLoadBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.signatureLogoLoadBtn.Name = "signatureLogoLoadBtn";
      this.signatureLogoLoadBtn.Size = new System.Drawing.Size(105, 22);
      this.signatureLogoLoadBtn.Text = "Logó betöltése";
      this.signatureLogoLoadBtn.Click += new System.EventHandler(this.signatureLogoLoadBtn_Click);
      // 
      // toolStripSeparator2
      // 
      this.toolStripSeparator2.Name = "toolStripSeparator2";
      this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
      // 
      // signatureLogoRemoveBtn
      // 
      this.signatureLogoRemoveBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.delete;
      this.signatureLogoRemoveBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.signatureLogoRemoveBtn.Name = "signatureLogoRemoveBtn";
      this.signatureLogoRemoveBtn.Size = new System.Drawing.Size(92, 22);
      this.signatureLogoRemoveBtn.Text = "Logó törlése";
      this.signatureLogoRemoveBtn.Click += new System.EventHandler(this.signatureLogoRemoveBtn_Click);
      // 
      // ImagePanel
      // 
      this.ImagePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
      this.ImagePanel.Controls.Add(this.HeaderPictureExplanationLabel);
      this.ImagePanel.Controls.Add(this.HeaderPicturePanel);
      this.ImagePanel.Controls.Add(this.SepPanel);
      this.ImagePanel.Controls.Add(this.ImageSizePanel);
      this.ImagePanel.Dock = System.Windows.Forms.DockStyle.Fill;
      this.ImagePanel.Location = new System.Drawing.Point(3, 3);
      this.ImagePanel.Name = "ImagePanel";
      this.ImagePanel.Size = new System.Drawing.Size(366, 0);
      this.ImagePanel.TabIndex = 94;
      // 
      // HeaderPictureExplanationLabel
      // 
      this.HeaderPictureExplanationLabel.Dock = System.Windows.Forms.DockStyle.Fill;
      this.HeaderPictureExplanationLabel.Location = new System.Drawing.Point(0, 0);
      this.HeaderPictureExplanationLabel.Name = "HeaderPictureExplanationLabel";
      this.HeaderPictureExplanationLabel.Size = new System.Drawing.Size(364, 0);
      this.HeaderPictureExplanationLabel.TabIndex = 94;
      this.HeaderPictureExplanationLabel.Text = "\r\nÁtszámítás a különböző mértékegységek között:\r\n1 cm ~  567 twip\r\n1 inch ~ 2,54 cm = 1440 twip\r\n\r\n";
      this.HeaderPictureExplanationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      // 
      // HeaderPicturePanel
      // 
      this.HeaderPicturePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
      this.HeaderPicturePanel.Dock = System.Windows.Forms.DockStyle.Fill;
      this.HeaderPicturePanel.Location = new System.Drawing.Point(0, 0);
      this.HeaderPicturePanel.Name = "HeaderPicturePanel";
      this.HeaderPicturePanel.Size = new System.Drawing.Size(364, 0);
      this.HeaderPicturePanel.TabIndex = 96;
      this.HeaderPicturePanel.Visible = false;
      // 
      // SepPanel
      // 
      this.SepPanel.BackColor = System.Drawing.Color.FromArgb(173, 168, 153);
      this.SepPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.SepPanel.Location = new System.Drawing.Point(0, -21);
      this.SepPanel.Name = "SepPanel";
      this.SepPanel.Size = new System.Drawing.Size(364, 1);
      this.SepPanel.TabIndex = 97;
      // 
      // ImageSizePanel
      // 
      this.ImageSizePanel.Controls.Add(this.ImageSizeLabel);
      this.ImageSizePanel.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.ImageSizePanel.Location = new System.Drawing.Point(0, -20);
      this.ImageSizePanel.Name = "ImageSizePanel";
      this.ImageSizePanel.Size = new System.Drawing.Size(364, 20);
      this.ImageSizePanel.TabIndex = 96;
      // 
      // ImageSizeLabel
      // 
      this.ImageSizeLabel.Location = new System.Drawing.Point(7, 0);
      this.ImageSizeLabel.Name = "ImageSizeLabel";
      this.ImageSizeLabel.Size = new System.Drawing.Size(643, 16);
      this.ImageSizeLabel.TabIndex = 0;
      this.ImageSizeLabel.Text = "Felbontás:";
      this.ImageSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // panel6
      // 
      this.panel6.BackColor = System.Drawing.Color.FromArgb(173, 168, 153);
      this.panel6.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.panel6.Location = new System.Drawing.Point(3, -29);
      this.panel6.Name = "panel6";
      this.panel6.Size = new System.Drawing.Size(366, 1);
      this.panel6.TabIndex = 95;
      // 
      // toolStrip1
      // 
      this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.headerLogoLoadBtn,
            this.toolStripSeparator1,
            this.headerLogoRemoveBtn});
      this.toolStrip1.Location = new System.Drawing.Point(3, -28);
      this.toolStrip1.Name = "toolStrip1";
      this.toolStrip1.Size = new System.Drawing.Size(366, 25);
      this.toolStrip1.TabIndex = 0;
      this.toolStrip1.Text = "toolStrip1";
      // 
      // headerLogoLoadBtn
      // 
      this.headerLogoLoadBtn.Image = ((System.Drawing.Image)(resources.GetObject("headerLogoLoadBtn.Image")));
      this.headerLogoLoadBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.headerLogoLoadBtn.Name = "headerLogoLoadBtn";
      this.headerLogoLoadBtn.Size = new System.Drawing.Size(105, 22);
      this.headerLogoLoadBtn.Text = "Logó betöltése";
      this.headerLogoLoadBtn.Click += new System.EventHandler(this.headerLogoLoadBtn_Click);
      // 
      // toolStripSeparator1
      // 
      this.toolStripSeparator1.Name = "toolStripSeparator1";
      this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
      // 
      // headerLogoRemoveBtn
      // 
      this.headerLogoRemoveBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.delete;
      this.headerLogoRemoveBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.headerLogoRemoveBtn.Name = "headerLogoRemoveBtn";
      this.headerLogoRemoveBtn.Size = new System.Drawing.Size(92, 22);
      this.headerLogoRemoveBtn.Text = "Logó törlése";
      this.headerLogoRemoveBtn.Click += new System.EventHandler(this.headerLogoRemoveBtn_Click);
      // 
      // contractSettingTableAdapter
      // 
      this.contractSettingTableAdapter.ClearBeforeFill = true;
      // 
      // contarctRegistryRowCountBindingSource
      // 
      this.contarctRegistryRowCountBindingSource.DataMember = "ContractRowCount";
      this.contarctRegistryRowCountBindingSource.DataSource = this.settingsDataSet;
      // 
      // contarctRowCountTableAdapter
      // 
      this.contarctRowCountTableAdapter.ClearBeforeFill = true;
      // 
      // clientNoTableAdapter
      // 
      this.clientNoTableAdapter.ClearBeforeFill = true;
      // 
      // contractUserRightTableAdapter
      // 
      this.contractUserRightTableAdapter.ClearBeforeFill = true;
      // 
      // contoUserTableAdapter
      // 
      this.contoUserTableAdapter.ClearBeforeFill = true;
      // 
      // contractUserChannelTableAdapter
      // 
      this.contractUserChannelTableAdapter.ClearBeforeFill = true;
      // 
      // channelTableAdapter
      // 
      this.channelTableAdapter.ClearBeforeFill = true;
      // 
      // pluginParamBindingSource
      // 
      this.pluginParamBindingSource.DataMember = "PluginParam";
      this.pluginParamBindingSource.DataSource = this.settingsDataSet;
      // 
      // pluginParamTableAdapter
      // 
      this.pluginParamTableAdapter.ClearBeforeFill = true;
      // 
      // tabControl1
      // 
      this.tabControl1.Controls.Add(this.signitureLogopage);
      this.tabControl1.Controls.Add(this.letterLogoPage);
      this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
      this.tabControl1.Location = new System.Drawing.Point(6, 407);
      this.tabControl1.Name = "tabControl1";
      this.tabControl1.SelectedIndex = 0;
      this.tabControl1.Size = new System.Drawing.Size(680, 154);
      this.tabControl1.TabIndex = 96;
      // 
      // signitureLogopage
      // 
      this.signitureLogopage.Controls.Add(this.panel7);
      this.signitureLogopage.Location = new System.Drawing.Point(4, 22);
      this.signitureLogopage.Name = "signitureLogopage";
      this.signitureLogopage.Padding = new System.Windows.Forms.Padding(3);
      this.signitureLogopage.Size = new System.Drawing.Size(672, 128);
      this.signitureLogopage.TabIndex = 0;
      this.signitureLogopage.Text = "Aláírás logó";
      this.signitureLogopage.UseVisualStyleBackColor = true;
      // 
      // letterLogoPage
      // 
      this.letterLogoPage.Controls.Add(this.ImagePanel);
      this.letterLogoPage.Controls.Add(this.panel6);
      this.letterLogoPage.Controls.Add(this.toolStrip1);
      this.letterLogoPage.Location = new System.Drawing.Point(4, 22);
      this.letterLogoPage.Name = "letterLogoPage";
      this.letterLogoPage.Padding = new System.Windows.Forms.Padding(3);
      this.letterLogoPage.Size = new System.Drawing.Size(372, 0);
      this.letterLogoPage.TabIndex = 1;
      this.letterLogoPage.Text = "Levél fejléc logó";
      this.letterLogoPage.UseVisualStyleBackColor = true;
      // 
      // panel2
      // 
      this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
      this.panel2.Location = new System.Drawing.Point(6, 401);
      this.panel2.Name = "panel2";
      this.panel2.Size = new System.Drawing.Size(680, 6);
      this.panel2.TabIndex = 26;
      // 
      // Settings
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(692, 661);
      this.MinimumSize = new System.Drawing.Size(263, 133);
      this.Name = "Settings";
      this.Text = "Program paraméterek";
      this.Load += new System.EventHandler(this.Settings_Load);
      this.FunctionPanel.ResumeLayout(false);
      this.DataPanel.ResumeLayout(false);
      this.ButtonsPanel.ResumeLayout(false);
      this.MainPanel.ResumeLayout(false);
      this.VoucherGroup.ResumeLayout(false);
      this.VoucherGroup.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contarctRegistrySettingsBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.settingsDataSet)).EndInit();
      this.IdentGroupBox.ResumeLayout(false);
      this.IdentGroupBox.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contractSettingMoreBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.settingsParamDataSet)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.numericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.clientNoBindingSource)).EndInit();
      this.splitContainer1.Panel1.ResumeLayout(false);
      this.splitContainer1.Panel2.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
      this.splitContainer1.ResumeLayout(false);
      this.archiveGroupBox.ResumeLayout(false);
      this.archiveGroupBox.PerformLayout();
      this.UsersGroupBox.ResumeLayout(false);
      this.UsersGroupBox.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.Grid)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.contoUserBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.contractUserRightBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip)).EndInit();
      this.UserChannelGroupBox.ResumeLayout(false);
      this.UserChannelGroupBox.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.dataGridToolStrip1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.cDataGrid1)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.channelBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.contractUserChannelBindingSource)).EndInit();
      this.panel7.ResumeLayout(false);
      this.panel7.PerformLayout();
      this.toolStrip2.ResumeLayout(false);
      this.toolStrip2.PerformLayout();
      this.ImagePanel.ResumeLayout(false);
      this.ImageSizePanel.ResumeLayout(false);
      this.toolStrip1.ResumeLayout(false);
      this.toolStrip1.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.contarctRegistryRowCountBindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).EndInit();
      this.tabControl1.ResumeLayout(false);
      this.signitureLogopage.ResumeLayout(false);
      this.letterLogoPage.ResumeLayout(false);
      this.letterLogoPage.PerformLayout();
      this.ResumeLayout(false);

    }

    private System.Windows.Forms.GroupBox VoucherGroup;
    private Gardatra.Custom.CLabel voucherSampleLabel;
    private Gardatra.Custom.CLabel voucherFormatLabel;
    private Gardatra.Custom.TextEdit voucherLastSepTextEdit;
    private Gardatra.Custom.TextEdit voucherSablonTextEdit;
    private Gardatra.Custom.CLabel voucherLasttSepLabel;
    private Gardatra.Custom.TextEdit voucherFirstSepTextEdit;
    private Gardatra.Custom.CLabel voucherFirstSepLabel;
    private Gardatra.Custom.CComboBox voucherFormatCombo;
    private Gardatra.Custom.IntegerEdit voucherDigitsEdit;
    private Gardatra.Custom.CLabel voucherDigitsLabel;
    private SettingsDataSet settingsDataSet;
    private System.Windows.Forms.BindingSource contarctRegistrySettingsBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractSettingTableAdapter contractSettingTableAdapter;
    private System.Windows.Forms.GroupBox IdentGroupBox;
    private Gardatra.Custom.CLabel YearNumLabel;
    private Gardatra.Custom.IntegerEdit YearNumIntegerEdit;
    private System.Windows.Forms.SplitContainer splitContainer1;
    private System.Windows.Forms.Panel ImagePanel;
    private System.Windows.Forms.Label HeaderPictureExplanationLabel;
    private System.Windows.Forms.CheckBox IsStartTodoCheckBox;
    private System.Windows.Forms.BindingSource contarctRegistryRowCountBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractRowCountTableAdapter contarctRowCountTableAdapter;
    private System.Windows.Forms.CheckBox IsDraftDeletableCheckBox;
    private System.Windows.Forms.LinkLabel PartnerClientNoLinkLabel;
    private Gardatra.Custom.CComboBox ClientNoCombo;
    private System.Windows.Forms.BindingSource clientNoBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ClientNoTableAdapter clientNoTableAdapter;
    private System.Windows.Forms.GroupBox UsersGroupBox;
    private Gardatra.Custom.DataGridToolStrip dataGridToolStrip;
    private System.Windows.Forms.Panel panel3;
    private Gardatra.Custom.CDataGrid Grid;
    private System.Windows.Forms.BindingSource contractUserRightBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractUserRightTableAdapter contractUserRightTableAdapter;
    private System.Windows.Forms.BindingSource contoUserBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContoUserTableAdapter contoUserTableAdapter;
    private System.Windows.Forms.DataGridViewComboBoxColumn userIdColumn;
    private System.Windows.Forms.DataGridViewComboBoxColumn rightTypeIdColumn;
    private Gardatra.Custom.IdentityColumn idColumn;
    private System.Windows.Forms.GroupBox UserChannelGroupBox;
    private System.Windows.Forms.Panel panel4;
    private Gardatra.Custom.DataGridToolStrip dataGridToolStrip1;
    private Gardatra.Custom.CDataGrid cDataGrid1;
    private System.Windows.Forms.BindingSource contractUserChannelBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ContractUserChannelTableAdapter contractUserChannelTableAdapter;
    private System.Windows.Forms.BindingSource channelBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.ChannelTableAdapter channelTableAdapter;
    private System.Windows.Forms.DataGridViewComboBoxColumn channelIdDataGridViewTextBoxColumn;
    private System.Windows.Forms.DataGridViewTextBoxColumn valueDataGridViewTextBoxColumn;
    private Gardatra.Custom.IdentityColumn idDataGridViewTextBoxColumn;
    private Gardatra.Custom.IdentityColumn contractUserRightIdDataGridViewTextBoxColumn;
    private System.Windows.Forms.Panel ImageSizePanel;
    private System.Windows.Forms.Label ImageSizeLabel;
    private System.Windows.Forms.Panel HeaderPicturePanel;
    private System.Windows.Forms.Panel SepPanel;
    private System.Windows.Forms.NumericUpDown numericUpDown;
    private System.Windows.Forms.Label DeadlineDayLabel;
    private System.Windows.Forms.BindingSource pluginParamBindingSource;
    private Gardatra.Conto.ContractRegistry.SettingsDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter;
    private System.Windows.Forms.CheckBox isMustDefaultAttachementCheckBox;
    private SettingsParamDataSet settingsParamDataSet;
    private System.Windows.Forms.BindingSource contractSettingMoreBindingSource;
    private System.Windows.Forms.ToolStrip toolStrip1;
    private System.Windows.Forms.ToolStripButton headerLogoLoadBtn;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
    private System.Windows.Forms.ToolStripButton headerLogoRemoveBtn;
    private System.Windows.Forms.Panel panel6;
    private System.Windows.Forms.Panel picturePanel;
    private System.Windows.Forms.Panel panel5;
    private System.Windows.Forms.ToolStrip toolStrip2;
    private System.Windows.Forms.ToolStripButton signatureLogoLoadBtn;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
    private System.Windows.Forms.ToolStripButton signatureLogoRemoveBtn;
    private System.Windows.Forms.Panel panel7;
    private System.Windows.Forms.TabControl tabControl1;
    private System.Windows.Forms.TabPage signitureLogopage;
    private System.Windows.Forms.TabPage letterLogoPage;
    private System.Windows.Forms.Panel panel2;
    private System.Windows.Forms.GroupBox archiveGroupBox;
    private System.Windows.Forms.Label label2;
    private Gardatra.Custom.DecimalLabel dbSizeDecimalLabel;
    private System.Windows.Forms.LinkLabel dbSizeLinkLabel;
    private System.Windows.Forms.Button createDbBtn;
    private System.Windows.Forms.TextBox archiveDbTextBox;
    private System.Windows.Forms.Label label1;
  }
}
