using Gardatra.Custom;

namespace Gardatra.Conto.ContractRegistry
{
    partial class ShowContractRelationBrowser
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle17 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.ContractGroupBox = new System.Windows.Forms.GroupBox();
            this.ContractBrowser = new Gardatra.Custom.CBrowserGrid();
            this.voucherNumColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.subjectColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.contractIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.processStatusColumn = new Gardatra.Conto.ContractRegistry.ContractStatusRowStateColumn();
            this.contractBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.showContractRelationBrowserDataSet = new Gardatra.Conto.ContractRegistry.ShowContractRelationBrowserDataSet();
            this.panel2 = new System.Windows.Forms.Panel();
            this.contractBrowserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.RelationContractGroupBox = new System.Windows.Forms.GroupBox();
            this.RealtionBrowser = new Gardatra.Custom.CBrowserGrid();
            this.relationStatusColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationVoucherColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.relationProcessStatusColumn = new Gardatra.Conto.ContractRegistry.ContractStatusRowStateColumn();
            this.relationIdColumn = new Gardatra.Custom.IdentityColumn();
            this.relationContractFileIdColumn = new Gardatra.Custom.IdentityColumn();
            this.contractRelationBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panel3 = new System.Windows.Forms.Panel();
            this.relationBrowserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.PartnerPanel = new System.Windows.Forms.Panel();
            this.PartnerGroupBox = new System.Windows.Forms.GroupBox();
            this.PartnerBrowser = new Gardatra.Custom.CBrowserGrid();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnrIdColumn = new Gardatra.Custom.IdentityColumn();
            this.partnerBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panel1 = new System.Windows.Forms.Panel();
            this.partnerBrowserTools = new Gardatra.Custom.BrowserToolStrip();
            this.PartnerFilterPanel = new System.Windows.Forms.Panel();
            this.PartnerEdit = new Gardatra.Conto.Partner.PartnerEdit();
            this.PartnerLabel = new System.Windows.Forms.Label();
            this.RealtionContractingPartnerCheckBox = new System.Windows.Forms.CheckBox();
            this.contractStatusRowStateColumn1 = new Gardatra.Conto.ContractRegistry.ContractStatusRowStateColumn();
            this.contractStatusRowStateColumn2 = new Gardatra.Conto.ContractRegistry.ContractStatusRowStateColumn();
            this.partnerTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractRelationBrowserDataSetTableAdapters.PartnerTableAdapter();
            this.contractTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractRelationBrowserDataSetTableAdapters.ContractTableAdapter();
            this.contractRelationTableAdapter = new Gardatra.Conto.ContractRegistry.ShowContractRelationBrowserDataSetTableAdapters.ContractRelationTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.ContractGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ContractBrowser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.showContractRelationBrowserDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserToolStrip)).BeginInit();
            this.RelationContractGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RealtionBrowser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractRelationBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.relationBrowserToolStrip)).BeginInit();
            this.PartnerPanel.SuspendLayout();
            this.PartnerGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PartnerBrowser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerBrowserTools)).BeginInit();
            this.PartnerFilterPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 522);
            this.FunctionPanel.Size = new System.Drawing.Size(992, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.splitContainer1);
            this.DataPanel.Controls.Add(this.PartnerPanel);
            this.DataPanel.Size = new System.Drawing.Size(992, 442);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(805, 1);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Location = new System.Drawing.Point(0, 482);
            this.FilterPanel.Size = new System.Drawing.Size(992, 40);
            // 
            // SelectPanel
            // 
            this.SelectPanel.Size = new System.Drawing.Size(992, 40);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(992, 561);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(200, 0);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.ContractGroupBox);
            this.splitContainer1.Panel1.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.RelationContractGroupBox);
            this.splitContainer1.Panel2.Padding = new System.Windows.Forms.Padding(0, 0, 6, 6);
            this.splitContainer1.Size = new System.Drawing.Size(792, 442);
            this.splitContainer1.SplitterDistance = 365;
            this.splitContainer1.SplitterWidth = 6;
            this.splitContainer1.TabIndex = 0;
            // 
            // ContractGroupBox
            // 
            this.ContractGroupBox.Controls.Add(this.ContractBrowser);
            this.ContractGroupBox.Controls.Add(this.panel2);
            this.ContractGroupBox.Controls.Add(this.contractBrowserToolStrip);
            this.ContractGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContractGroupBox.Location = new System.Drawing.Point(0, 0);
            this.ContractGroupBox.Name = "ContractGroupBox";
            this.ContractGroupBox.Size = new System.Drawing.Size(365, 436);
            this.ContractGroupBox.TabIndex = 11;
            this.ContractGroupBox.TabStop = false;
            this.ContractGroupBox.Text = "Partner szerződések";
            // 
            // ContractBrowser
            // 
            dataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.ContractBrowser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle7;
            this.ContractBrowser.AutoGenerateColumns = false;
            this.ContractBrowser.BackgroundColor = System.Drawing.Color.White;
            this.ContractBrowser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle8.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.ContractBrowser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle8;
            this.ContractBrowser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.ContractBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.voucherNumColumn,
            this.nameColumn,
            this.subjectColumn,
            this.contractIdColumn,
            this.contractFileIdColumn,
            this.processStatusColumn});
            this.ContractBrowser.DataSource = this.contractBindingSource;
            this.ContractBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContractBrowser.Location = new System.Drawing.Point(3, 17);
            this.ContractBrowser.MultiSelect = false;
            this.ContractBrowser.Name = "ContractBrowser";
            this.ContractBrowser.ReadOnly = true;
            this.ContractBrowser.ShowDelete = false;
            this.ContractBrowser.ShowInsert = false;
            this.ContractBrowser.ShowRefresh = false;
            this.ContractBrowser.Size = new System.Drawing.Size(359, 390);
            this.ContractBrowser.TabIndex = 5;
            this.ContractBrowser.RecOpenCommand += new System.EventHandler(this.ContractBrowser_RecOpenCommand);
            this.ContractBrowser.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.ContractBrowser_RowEnter);
            // 
            // voucherNumColumn
            // 
            this.voucherNumColumn.DataPropertyName = "VoucherNum";
            this.voucherNumColumn.HeaderText = "Szerződésszám";
            this.voucherNumColumn.Name = "voucherNumColumn";
            this.voucherNumColumn.ReadOnly = true;
            this.voucherNumColumn.Width = 88;
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            this.nameColumn.HeaderText = "Megnevezés";
            this.nameColumn.Name = "nameColumn";
            this.nameColumn.ReadOnly = true;
            // 
            // subjectColumn
            // 
            this.subjectColumn.DataPropertyName = "Subject";
            this.subjectColumn.HeaderText = "Tárgy";
            this.subjectColumn.Name = "subjectColumn";
            this.subjectColumn.ReadOnly = true;
            this.subjectColumn.Visible = false;
            // 
            // contractIdColumn
            // 
            this.contractIdColumn.DataPropertyName = "Id";
            dataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractIdColumn.DefaultCellStyle = dataGridViewCellStyle9;
            this.contractIdColumn.HeaderText = "Id";
            this.contractIdColumn.Name = "contractIdColumn";
            this.contractIdColumn.ReadOnly = true;
            this.contractIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.contractIdColumn.Visible = false;
            this.contractIdColumn.Width = 30;
            // 
            // contractFileIdColumn
            // 
            this.contractFileIdColumn.DataPropertyName = "ContractFileId";
            dataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractFileIdColumn.DefaultCellStyle = dataGridViewCellStyle10;
            this.contractFileIdColumn.HeaderText = "ContractFileId";
            this.contractFileIdColumn.Name = "contractFileIdColumn";
            this.contractFileIdColumn.ReadOnly = true;
            this.contractFileIdColumn.Visible = false;
            this.contractFileIdColumn.Width = 30;
            // 
            // processStatusColumn
            // 
            this.processStatusColumn.DataPropertyName = "ProcessStatus";
            this.processStatusColumn.HeaderText = "Á";
            this.processStatusColumn.Name = "processStatusColumn";
            this.processStatusColumn.ReadOnly = true;
            this.processStatusColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.processStatusColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.processStatusColumn.ToolTipText = "Állapot";
            this.processStatusColumn.Width = 30;
            // 
            // contractBindingSource
            // 
            this.contractBindingSource.DataMember = "Contract";
            this.contractBindingSource.DataSource = this.showContractRelationBrowserDataSet;
            // 
            // showContractRelationBrowserDataSet
            // 
            this.showContractRelationBrowserDataSet.DataSetName = "ShowContractRelationBrowserDataSet";
            this.showContractRelationBrowserDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(173)))), ((int)(((byte)(150)))));
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(3, 407);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(359, 1);
            this.panel2.TabIndex = 6;
            // 
            // contractBrowserToolStrip
            // 
            this.contractBrowserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.contractBrowserToolStrip.BrowserGrid = this.ContractBrowser;
            this.contractBrowserToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.contractBrowserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.contractBrowserToolStrip.Location = new System.Drawing.Point(3, 408);
            this.contractBrowserToolStrip.Name = "contractBrowserToolStrip";
            this.contractBrowserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.contractBrowserToolStrip.Size = new System.Drawing.Size(359, 25);
            this.contractBrowserToolStrip.TabIndex = 4;
            this.contractBrowserToolStrip.Text = "browserToolStrip1";
            // 
            // RelationContractGroupBox
            // 
            this.RelationContractGroupBox.Controls.Add(this.RealtionBrowser);
            this.RelationContractGroupBox.Controls.Add(this.panel3);
            this.RelationContractGroupBox.Controls.Add(this.relationBrowserToolStrip);
            this.RelationContractGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RelationContractGroupBox.Location = new System.Drawing.Point(0, 0);
            this.RelationContractGroupBox.Name = "RelationContractGroupBox";
            this.RelationContractGroupBox.Size = new System.Drawing.Size(415, 436);
            this.RelationContractGroupBox.TabIndex = 11;
            this.RelationContractGroupBox.TabStop = false;
            this.RelationContractGroupBox.Text = "Kapcsolt szerződések";
            // 
            // RealtionBrowser
            // 
            dataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.RealtionBrowser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle11;
            this.RealtionBrowser.AutoGenerateColumns = false;
            this.RealtionBrowser.BackgroundColor = System.Drawing.Color.White;
            this.RealtionBrowser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle12.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.RealtionBrowser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle12;
            this.RealtionBrowser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.RealtionBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.relationStatusColumn,
            this.relationVoucherColumn,
            this.relationNameColumn,
            this.relationProcessStatusColumn,
            this.relationIdColumn,
            this.relationContractFileIdColumn});
            this.RealtionBrowser.DataSource = this.contractRelationBindingSource;
            this.RealtionBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RealtionBrowser.Location = new System.Drawing.Point(3, 17);
            this.RealtionBrowser.MultiSelect = false;
            this.RealtionBrowser.Name = "RealtionBrowser";
            this.RealtionBrowser.ReadOnly = true;
            this.RealtionBrowser.ShowDelete = false;
            this.RealtionBrowser.ShowInsert = false;
            this.RealtionBrowser.ShowRefresh = false;
            this.RealtionBrowser.Size = new System.Drawing.Size(409, 390);
            this.RealtionBrowser.TabIndex = 8;
            this.RealtionBrowser.RecOpenCommand += new System.EventHandler(this.RelationContractBrowser_RecOpenCommand);
            // 
            // relationStatusColumn
            // 
            this.relationStatusColumn.DataPropertyName = "RelationStatus";
            this.relationStatusColumn.HeaderText = "Viszonylat";
            this.relationStatusColumn.Name = "relationStatusColumn";
            this.relationStatusColumn.ReadOnly = true;
            this.relationStatusColumn.Width = 65;
            // 
            // relationVoucherColumn
            // 
            this.relationVoucherColumn.DataPropertyName = "RelationVoucher";
            this.relationVoucherColumn.HeaderText = "Szerződésszám";
            this.relationVoucherColumn.Name = "relationVoucherColumn";
            this.relationVoucherColumn.ReadOnly = true;
            this.relationVoucherColumn.Width = 88;
            // 
            // relationNameColumn
            // 
            this.relationNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.relationNameColumn.DataPropertyName = "RelationName";
            this.relationNameColumn.HeaderText = "Megnevezés";
            this.relationNameColumn.Name = "relationNameColumn";
            this.relationNameColumn.ReadOnly = true;
            // 
            // relationProcessStatusColumn
            // 
            this.relationProcessStatusColumn.DataPropertyName = "RelationProcessStatus";
            this.relationProcessStatusColumn.HeaderText = "Á";
            this.relationProcessStatusColumn.Name = "relationProcessStatusColumn";
            this.relationProcessStatusColumn.ReadOnly = true;
            this.relationProcessStatusColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.relationProcessStatusColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.relationProcessStatusColumn.ToolTipText = "Állapot";
            this.relationProcessStatusColumn.Width = 30;
            // 
            // relationIdColumn
            // 
            this.relationIdColumn.DataPropertyName = "RelationId";
            dataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.relationIdColumn.DefaultCellStyle = dataGridViewCellStyle17;
            this.relationIdColumn.HeaderText = "RelationId";
            this.relationIdColumn.Name = "relationIdColumn";
            this.relationIdColumn.ReadOnly = true;
            this.relationIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.relationIdColumn.Visible = false;
            this.relationIdColumn.Width = 30;
            // 
            // relationContractFileIdColumn
            // 
            this.relationContractFileIdColumn.DataPropertyName = "ContractFileId";
            dataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.relationContractFileIdColumn.DefaultCellStyle = dataGridViewCellStyle16;
            this.relationContractFileIdColumn.HeaderText = "ContractFileId";
            this.relationContractFileIdColumn.Name = "relationContractFileIdColumn";
            this.relationContractFileIdColumn.ReadOnly = true;
            this.relationContractFileIdColumn.Visible = false;
            this.relationContractFileIdColumn.Width = 30;
            // 
            // contractRelationBindingSource
            // 
            this.contractRelationBindingSource.DataMember = "ContractRelation";
            this.contractRelationBindingSource.DataSource = this.showContractRelationBrowserDataSet;
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(173)))), ((int)(((byte)(150)))));
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(3, 407);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(409, 1);
            this.panel3.TabIndex = 7;
            // 
            // relationBrowserToolStrip
            // 
            this.relationBrowserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.relationBrowserToolStrip.BrowserGrid = this.RealtionBrowser;
            this.relationBrowserToolStrip.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.relationBrowserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.relationBrowserToolStrip.Location = new System.Drawing.Point(3, 408);
            this.relationBrowserToolStrip.Name = "relationBrowserToolStrip";
            this.relationBrowserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.relationBrowserToolStrip.Size = new System.Drawing.Size(409, 25);
            this.relationBrowserToolStrip.TabIndex = 5;
            this.relationBrowserToolStrip.Text = "browserToolStrip1";
            // 
            // PartnerPanel
            // 
            this.PartnerPanel.Controls.Add(this.PartnerGroupBox);
            this.PartnerPanel.Dock = System.Windows.Forms.DockStyle.Left;
            this.PartnerPanel.Location = new System.Drawing.Point(0, 0);
            this.PartnerPanel.Name = "PartnerPanel";
            this.PartnerPanel.Padding = new System.Windows.Forms.Padding(6, 0, 6, 6);
            this.PartnerPanel.Size = new System.Drawing.Size(200, 442);
            this.PartnerPanel.TabIndex = 0;
            // 
            // PartnerGroupBox
            // 
            this.PartnerGroupBox.Controls.Add(this.PartnerBrowser);
            this.PartnerGroupBox.Controls.Add(this.panel1);
            this.PartnerGroupBox.Controls.Add(this.partnerBrowserTools);
            this.PartnerGroupBox.Controls.Add(this.PartnerFilterPanel);
            this.PartnerGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PartnerGroupBox.Location = new System.Drawing.Point(6, 0);
            this.PartnerGroupBox.Name = "PartnerGroupBox";
            this.PartnerGroupBox.Size = new System.Drawing.Size(188, 436);
            this.PartnerGroupBox.TabIndex = 8;
            this.PartnerGroupBox.TabStop = false;
            this.PartnerGroupBox.Text = "Szerződéses partnerek";
            // 
            // PartnerBrowser
            // 
            dataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.PartnerBrowser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle13;
            this.PartnerBrowser.AutoGenerateColumns = false;
            this.PartnerBrowser.BackgroundColor = System.Drawing.Color.White;
            this.PartnerBrowser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle14.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.PartnerBrowser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle14;
            this.PartnerBrowser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.PartnerBrowser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.partnerNameColumn,
            this.partnrIdColumn});
            this.PartnerBrowser.DataSource = this.partnerBindingSource;
            this.PartnerBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PartnerBrowser.Location = new System.Drawing.Point(3, 17);
            this.PartnerBrowser.MultiSelect = false;
            this.PartnerBrowser.Name = "PartnerBrowser";
            this.PartnerBrowser.ReadOnly = true;
            this.PartnerBrowser.ShowDelete = false;
            this.PartnerBrowser.ShowInsert = false;
            this.PartnerBrowser.ShowOpen = false;
            this.PartnerBrowser.Size = new System.Drawing.Size(182, 311);
            this.PartnerBrowser.TabIndex = 4;
            this.PartnerBrowser.RecRefreshCommand += new System.EventHandler(this.PartnerBrowser_RecRefreshCommand);
            this.PartnerBrowser.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.PartnerBrowser_RowEnter);
            // 
            // partnerNameColumn
            // 
            this.partnerNameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Megnevezés";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.ReadOnly = true;
            // 
            // partnrIdColumn
            // 
            this.partnrIdColumn.DataPropertyName = "Id";
            dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.partnrIdColumn.DefaultCellStyle = dataGridViewCellStyle15;
            this.partnrIdColumn.HeaderText = "Id";
            this.partnrIdColumn.Name = "partnrIdColumn";
            this.partnrIdColumn.ReadOnly = true;
            this.partnrIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.partnrIdColumn.Visible = false;
            this.partnrIdColumn.Width = 30;
            // 
            // partnerBindingSource
            // 
            this.partnerBindingSource.DataMember = "Partner";
            this.partnerBindingSource.DataSource = this.showContractRelationBrowserDataSet;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(168)))), ((int)(((byte)(173)))), ((int)(((byte)(150)))));
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(3, 328);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(182, 1);
            this.panel1.TabIndex = 5;
            // 
            // partnerBrowserTools
            // 
            this.partnerBrowserTools.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.partnerBrowserTools.BrowserGrid = this.PartnerBrowser;
            this.partnerBrowserTools.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.partnerBrowserTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.partnerBrowserTools.Location = new System.Drawing.Point(3, 329);
            this.partnerBrowserTools.Name = "partnerBrowserTools";
            this.partnerBrowserTools.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.partnerBrowserTools.Size = new System.Drawing.Size(182, 25);
            this.partnerBrowserTools.TabIndex = 3;
            this.partnerBrowserTools.Text = "browserToolStrip1";
            // 
            // PartnerFilterPanel
            // 
            this.PartnerFilterPanel.Controls.Add(this.PartnerEdit);
            this.PartnerFilterPanel.Controls.Add(this.PartnerLabel);
            this.PartnerFilterPanel.Controls.Add(this.RealtionContractingPartnerCheckBox);
            this.PartnerFilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.PartnerFilterPanel.Location = new System.Drawing.Point(3, 354);
            this.PartnerFilterPanel.Name = "PartnerFilterPanel";
            this.PartnerFilterPanel.Size = new System.Drawing.Size(182, 79);
            this.PartnerFilterPanel.TabIndex = 6;
            // 
            // PartnerEdit
            // 
            this.PartnerEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PartnerEdit.Location = new System.Drawing.Point(6, 18);
            this.PartnerEdit.Name = "PartnerEdit";
            this.PartnerEdit.Size = new System.Drawing.Size(168, 21);
            this.PartnerEdit.TabIndex = 57;
            // 
            // PartnerLabel
            // 
            this.PartnerLabel.AutoSize = true;
            this.PartnerLabel.Location = new System.Drawing.Point(4, 4);
            this.PartnerLabel.Name = "PartnerLabel";
            this.PartnerLabel.Size = new System.Drawing.Size(47, 13);
            this.PartnerLabel.TabIndex = 0;
            this.PartnerLabel.Text = "Partner:";
            // 
            // RealtionContractingPartnerCheckBox
            // 
            this.RealtionContractingPartnerCheckBox.AutoSize = true;
            this.RealtionContractingPartnerCheckBox.CheckAlign = System.Drawing.ContentAlignment.TopLeft;
            this.RealtionContractingPartnerCheckBox.Checked = true;
            this.RealtionContractingPartnerCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
            this.RealtionContractingPartnerCheckBox.Location = new System.Drawing.Point(7, 45);
            this.RealtionContractingPartnerCheckBox.Name = "RealtionContractingPartnerCheckBox";
            this.RealtionContractingPartnerCheckBox.Size = new System.Drawing.Size(156, 30);
            this.RealtionContractingPartnerCheckBox.TabIndex = 2;
            this.RealtionContractingPartnerCheckBox.Text = "Csak kapcsolt szerződéses \r\npartnerek";
            this.RealtionContractingPartnerCheckBox.UseVisualStyleBackColor = true;
            // 
            // contractStatusRowStateColumn1
            // 
            this.contractStatusRowStateColumn1.DataPropertyName = "ProcessStatus";
            this.contractStatusRowStateColumn1.HeaderText = "Á";
            this.contractStatusRowStateColumn1.Name = "contractStatusRowStateColumn1";
            this.contractStatusRowStateColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.contractStatusRowStateColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.contractStatusRowStateColumn1.ToolTipText = "Állapot";
            this.contractStatusRowStateColumn1.Width = 30;
            // 
            // contractStatusRowStateColumn2
            // 
            this.contractStatusRowStateColumn2.DataPropertyName = "RelationProcessStatus";
            this.contractStatusRowStateColumn2.HeaderText = "Á";
            this.contractStatusRowStateColumn2.Name = "contractStatusRowStateColumn2";
            this.contractStatusRowStateColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.contractStatusRowStateColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.contractStatusRowStateColumn2.ToolTipText = "Állapot";
            this.contractStatusRowStateColumn2.Width = 30;
            // 
            // partnerTableAdapter
            // 
            this.partnerTableAdapter.ClearBeforeFill = true;
            // 
            // contractTableAdapter
            // 
            this.contractTableAdapter.ClearBeforeFill = true;
            // 
            // contractRelationTableAdapter
            // 
            this.contractRelationTableAdapter.ClearBeforeFill = true;
            // 
            // ShowContractRelationBrowser
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(992, 616);
            this.MinimumSize = new System.Drawing.Size(255, 168);
            this.Name = "ShowContractRelationBrowser";
            this.ShowInfoLabel = false;
            this.Text = "Szerződés kapcsolatok";
            this.Shown += new System.EventHandler(this.ShowContractRelationBrowser_Shown);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.ContractGroupBox.ResumeLayout(false);
            this.ContractGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ContractBrowser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.showContractRelationBrowserDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractBrowserToolStrip)).EndInit();
            this.RelationContractGroupBox.ResumeLayout(false);
            this.RelationContractGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RealtionBrowser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractRelationBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.relationBrowserToolStrip)).EndInit();
            this.PartnerPanel.ResumeLayout(false);
            this.PartnerGroupBox.ResumeLayout(false);
            this.PartnerGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PartnerBrowser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.partnerBrowserTools)).EndInit();
            this.PartnerFilterPanel.ResumeLayout(false);
            this.PartnerFilterPanel.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.Panel PartnerPanel;
        private BrowserToolStrip partnerBrowserTools;
        private CBrowserGrid PartnerBrowser;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel PartnerFilterPanel;
        private System.Windows.Forms.Label PartnerLabel;
        private Partner.PartnerEdit PartnerEdit;
        private CBrowserGrid ContractBrowser;
        private System.Windows.Forms.Panel panel2;
        private BrowserToolStrip contractBrowserToolStrip;
        private CBrowserGrid RealtionBrowser;
        private BrowserToolStrip relationBrowserToolStrip;
        private System.Windows.Forms.BindingSource partnerBindingSource;
        private ShowContractRelationBrowserDataSet showContractRelationBrowserDataSet;
        private ShowContractRelationBrowserDataSetTableAdapters.PartnerTableAdapter partnerTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn partnerNameColumn;
        private IdentityColumn partnrIdColumn;
        private System.Windows.Forms.BindingSource contractBindingSource;
        private ShowContractRelationBrowserDataSetTableAdapters.ContractTableAdapter contractTableAdapter;
        private System.Windows.Forms.BindingSource contractRelationBindingSource;
        private ShowContractRelationBrowserDataSetTableAdapters.ContractRelationTableAdapter contractRelationTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn voucherNumColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn subjectColumn;
        private ContractStatusRowStateColumn processStatusColumn;
        private IdentityColumn contractIdColumn;
        private IdentityColumn contractFileIdColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn relationStatusColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn relationVoucherColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn relationNameColumn;
        private ContractStatusRowStateColumn relationProcessStatusColumn;
        private IdentityColumn relationIdColumn;
        private IdentityColumn relationContractFileIdColumn;
        private ContractStatusRowStateColumn contractStatusRowStateColumn1;
        private ContractStatusRowStateColumn contractStatusRowStateColumn2;
        private System.Windows.Forms.CheckBox RealtionContractingPartnerCheckBox;
        private System.Windows.Forms.GroupBox RelationContractGroupBox;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.GroupBox ContractGroupBox;
        private System.Windows.Forms.GroupBox PartnerGroupBox;

    }
}
