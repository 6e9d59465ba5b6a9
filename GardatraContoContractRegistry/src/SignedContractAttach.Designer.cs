namespace Gardatra.Conto.ContractRegistry
{
    partial class SignedContractAttach
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.toolStrip = new System.Windows.Forms.ToolStrip();
            this.ShowAttachementBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.AddAttachementBtn = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.ScanBtn = new System.Windows.Forms.ToolStripButton();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.fileExtensionColumn2 = new Gardatra.Conto.Link.FileTypeColumn();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.fileExtensionColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.isGeneratedColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.createDateColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.srcAvatarIdColumn = new Gardatra.Custom.IdentityColumn();
            this.fileStoreBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.signedContractAttachDataSet = new Gardatra.Conto.ContractRegistry.SignedContractAttachDataSet();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.fileStoreTableAdapter = new Gardatra.Conto.ContractRegistry.SignedContractAttachDataSetTableAdapters.FileStoreTableAdapter();
            this.attachmentBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.attachmentTableAdapter = new Gardatra.Conto.ContractRegistry.SignedContractAttachDataSetTableAdapters.AttachmentTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.toolStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileStoreBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.signedContractAttachDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.attachmentBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 392);
            this.FunctionPanel.Size = new System.Drawing.Size(670, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            this.DataPanel.Controls.Add(this.SepPanel);
            this.DataPanel.Controls.Add(this.toolStrip);
            this.DataPanel.Size = new System.Drawing.Size(670, 392);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(483, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(670, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(670, 431);
            // 
            // toolStrip
            // 
            this.toolStrip.BackColor = System.Drawing.Color.Transparent;
            this.toolStrip.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ShowAttachementBtn,
            this.toolStripSeparator1,
            this.AddAttachementBtn,
            this.toolStripSeparator2,
            this.ScanBtn});
            this.toolStrip.Location = new System.Drawing.Point(0, 367);
            this.toolStrip.Name = "toolStrip";
            this.toolStrip.Size = new System.Drawing.Size(670, 25);
            this.toolStrip.TabIndex = 0;
            this.toolStrip.Text = "toolStrip1";
            // 
            // ShowAttachementBtn
            // 
            this.ShowAttachementBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.Kereses;
            this.ShowAttachementBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ShowAttachementBtn.Name = "ShowAttachementBtn";
            this.ShowAttachementBtn.Size = new System.Drawing.Size(55, 22);
            this.ShowAttachementBtn.Text = "Nézet";
            this.ShowAttachementBtn.Click += new System.EventHandler(this.ShowAttachementBtn_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // AddAttachementBtn
            // 
            this.AddAttachementBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.open;
            this.AddAttachementBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.AddAttachementBtn.Name = "AddAttachementBtn";
            this.AddAttachementBtn.Size = new System.Drawing.Size(79, 22);
            this.AddAttachementBtn.Text = "Hozzáadás";
            this.AddAttachementBtn.Click += new System.EventHandler(this.AddAttachementBtn_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // ScanBtn
            // 
            this.ScanBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.file_scan;
            this.ScanBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ScanBtn.Name = "ScanBtn";
            this.ScanBtn.Size = new System.Drawing.Size(75, 22);
            this.ScanBtn.Text = "Beolvasás";
            this.ScanBtn.Click += new System.EventHandler(this.ScanBtn_Click);
            // 
            // Browser
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(237, 232, 216);
            this.Browser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.BackgroundColor = System.Drawing.Color.White;
            this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Browser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.fileExtensionColumn2,
            this.nameColumn,
            this.fileExtensionColumn,
            this.isGeneratedColumn,
            this.createDateColumn,
            this.idColumn,
            this.srcAvatarIdColumn});
            this.Browser.DataSource = this.fileStoreBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(0, 0);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ShowDelete = false;
            this.Browser.ShowInsert = false;
            this.Browser.ShowOpen = false;
            this.Browser.ShowRefresh = false;
            this.Browser.Size = new System.Drawing.Size(670, 366);
            this.Browser.TabIndex = 8;
            // 
            // fileExtensionColumn2
            // 
            this.fileExtensionColumn2.DataPropertyName = "FileExtension";
            this.fileExtensionColumn2.HeaderText = "T";
            this.fileExtensionColumn2.Name = "fileExtensionColumn2";
            this.fileExtensionColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.fileExtensionColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.fileExtensionColumn2.ToolTipText = "Típus";
            this.fileExtensionColumn2.Width = 25;
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            this.nameColumn.HeaderText = "Megnevezés";
            this.nameColumn.Name = "nameColumn";
            // 
            // fileExtensionColumn
            // 
            this.fileExtensionColumn.DataPropertyName = "FileExtension";
            this.fileExtensionColumn.HeaderText = "Típus";
            this.fileExtensionColumn.Name = "fileExtensionColumn";
            this.fileExtensionColumn.Width = 50;
            // 
            // isGeneratedColumn
            // 
            this.isGeneratedColumn.DataPropertyName = "IsGenerated";
            this.isGeneratedColumn.HeaderText = "G";
            this.isGeneratedColumn.Name = "isGeneratedColumn";
            this.isGeneratedColumn.ToolTipText = "Generált";
            this.isGeneratedColumn.Width = 30;
            // 
            // createDateColumn
            // 
            this.createDateColumn.DataPropertyName = "CreateDate";
            this.createDateColumn.HeaderText = "Csatolva";
            this.createDateColumn.Name = "createDateColumn";
            this.createDateColumn.Width = 77;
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
            // srcAvatarIdColumn
            // 
            this.srcAvatarIdColumn.DataPropertyName = "SrcAvatarId";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.srcAvatarIdColumn.DefaultCellStyle = dataGridViewCellStyle4;
            this.srcAvatarIdColumn.HeaderText = "SrcAvatarId";
            this.srcAvatarIdColumn.Name = "srcAvatarIdColumn";
            this.srcAvatarIdColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.srcAvatarIdColumn.Visible = false;
            this.srcAvatarIdColumn.Width = 30;
            // 
            // fileStoreBindingSource
            // 
            this.fileStoreBindingSource.DataMember = "FileStore";
            this.fileStoreBindingSource.DataSource = this.signedContractAttachDataSet;
            // 
            // signedContractAttachDataSet
            // 
            this.signedContractAttachDataSet.DataSetName = "SignedContractAttachDataSet";
            this.signedContractAttachDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // SepPanel
            // 
            this.SepPanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(173)))), ((int)(((byte)(168)))), ((int)(((byte)(150)))));
            this.SepPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.SepPanel.Location = new System.Drawing.Point(0, 366);
            this.SepPanel.Name = "SepPanel";
            this.SepPanel.Size = new System.Drawing.Size(670, 1);
            this.SepPanel.TabIndex = 9;
            // 
            // fileStoreTableAdapter
            // 
            this.fileStoreTableAdapter.ClearBeforeFill = true;
            // 
            // attachmentBindingSource
            // 
            this.attachmentBindingSource.DataMember = "Attachment";
            this.attachmentBindingSource.DataSource = this.signedContractAttachDataSet;
            // 
            // attachmentTableAdapter
            // 
            this.attachmentTableAdapter.ClearBeforeFill = true;
            // 
            // SignedContractAttach
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(670, 486);
            this.Name = "SignedContractAttach";
            this.ShowInfoLabel = false;
            this.Text = "Aláírt szerződés csatolása";
            this.Load += new System.EventHandler(this.SignedContractAttach_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.DataPanel.PerformLayout();
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.toolStrip.ResumeLayout(false);
            this.toolStrip.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileStoreBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.signedContractAttachDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.attachmentBindingSource)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ToolStrip toolStrip;
        private Gardatra.Custom.CBrowserGrid Browser;
        private System.Windows.Forms.Panel SepPanel;
        private System.Windows.Forms.ToolStripButton AddAttachementBtn;
        private System.Windows.Forms.BindingSource fileStoreBindingSource;
        private SignedContractAttachDataSet signedContractAttachDataSet;
        private SignedContractAttachDataSetTableAdapters.FileStoreTableAdapter fileStoreTableAdapter;
        private System.Windows.Forms.ToolStripButton ShowAttachementBtn;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.BindingSource attachmentBindingSource;
        private SignedContractAttachDataSetTableAdapters.AttachmentTableAdapter attachmentTableAdapter;
        private Gardatra.Conto.Link.FileTypeColumn fileExtensionColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn fileExtensionColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn isGeneratedColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn createDateColumn;
        private Gardatra.Custom.IdentityColumn idColumn;
        private Gardatra.Custom.IdentityColumn srcAvatarIdColumn;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton ScanBtn;
    }
}
