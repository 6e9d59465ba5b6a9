namespace Gardatra.Conto.ContractRegistry {
    partial class InvoiceGeneratingBrowser {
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
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            this.FilterPanel = new System.Windows.Forms.Panel();
            this.InvoiceDateLabel = new System.Windows.Forms.Label();
            this.InvoiceDateEdit = new Gardatra.Custom.DateEdit();
            this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.contractIncoicingBrowserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.invoiceGeneratingBrowserDataSet = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSet();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.RowDeleteBtn = new System.Windows.Forms.ToolStripButton();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.FileCombo = new Gardatra.Custom.CComboBox();
            this.contractFileBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.DateLabel = new Gardatra.Custom.TextLabel();
            this.ScheduledInvoiceFileLabel = new Gardatra.Custom.TextLabel();
            this.DateEdit = new Gardatra.Custom.DateEdit();
            this.contractFileTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractFileTableAdapter();
            this.contractIncoicingBrowserTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractIncoicingBrowserTableAdapter();
            this.ErrorPanel = new System.Windows.Forms.Panel();
            this.ErrorLabel = new System.Windows.Forms.Label();
            this.ErrorTextBox = new System.Windows.Forms.TextBox();
            this.panel3 = new System.Windows.Forms.Panel();
            this.voucherNumColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.subjectColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dueDateColumn = new Gardatra.Custom.DateColumn();
            this.isErrorColumn = new Lorlalia.Util.ErrorRowStateColumn();
            this.errorMessageColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.FilterPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).BeginInit();
            this.browserToolStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractIncoicingBrowserBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.invoiceGeneratingBrowserDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).BeginInit();
            this.ErrorPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 549);
            this.FunctionPanel.Size = new System.Drawing.Size(892, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            this.DataPanel.Controls.Add(this.ErrorPanel);
            this.DataPanel.Controls.Add(this.FilterPanel);
            this.DataPanel.Size = new System.Drawing.Size(892, 549);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(799, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(892, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(892, 588);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Controls.Add(this.InvoiceDateLabel);
            this.FilterPanel.Controls.Add(this.InvoiceDateEdit);
            this.FilterPanel.Controls.Add(this.browserToolStrip);
            this.FilterPanel.Controls.Add(this.SepPanel);
            this.FilterPanel.Controls.Add(this.FileCombo);
            this.FilterPanel.Controls.Add(this.DateLabel);
            this.FilterPanel.Controls.Add(this.ScheduledInvoiceFileLabel);
            this.FilterPanel.Controls.Add(this.DateEdit);
            this.FilterPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.FilterPanel.Location = new System.Drawing.Point(0, 487);
            this.FilterPanel.Name = "FilterPanel";
            this.FilterPanel.Size = new System.Drawing.Size(892, 62);
            this.FilterPanel.TabIndex = 22;
            // 
            // InvoiceDateLabel
            // 
            this.InvoiceDateLabel.AutoSize = true;
            this.InvoiceDateLabel.Location = new System.Drawing.Point(517, 35);
            this.InvoiceDateLabel.Name = "InvoiceDateLabel";
            this.InvoiceDateLabel.Size = new System.Drawing.Size(133, 13);
            this.InvoiceDateLabel.TabIndex = 23;
            this.InvoiceDateLabel.Text = "Generálandó számla kelte:";
            // 
            // InvoiceDateEdit
            // 
            this.InvoiceDateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.InvoiceDateEdit.Location = new System.Drawing.Point(656, 32);
            this.InvoiceDateEdit.Name = "InvoiceDateEdit";
            this.InvoiceDateEdit.Size = new System.Drawing.Size(85, 21);
            this.InvoiceDateEdit.TabIndex = 2;
            // 
            // browserToolStrip
            // 
            this.browserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.browserToolStrip.BrowserGrid = this.Browser;
            this.browserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.browserToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator1,
            this.RowDeleteBtn});
            this.browserToolStrip.Location = new System.Drawing.Point(0, 1);
            this.browserToolStrip.Name = "browserToolStrip";
            this.browserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.browserToolStrip.Size = new System.Drawing.Size(892, 25);
            this.browserToolStrip.TabIndex = 6;
            this.browserToolStrip.Text = "browserToolStrip1";
            // 
            // Browser
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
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
            this.voucherNumColumn,
            this.nameColumn,
            this.subjectColumn,
            this.partnerNameColumn,
            this.dueDateColumn,
            this.isErrorColumn,
            this.errorMessageColumn,
            this.idColumn});
            this.Browser.DataSource = this.contractIncoicingBrowserBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(0, 0);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ShowDelete = false;
            this.Browser.ShowInsert = false;
            this.Browser.ShowOpen = false;
            this.Browser.ShowOpenMulti = true;
            this.Browser.Size = new System.Drawing.Size(892, 406);
            this.Browser.TabIndex = 23;
            this.Browser.TopCount = 100;
            this.Browser.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.Browser_RowEnter);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            // 
            // contractIncoicingBrowserBindingSource
            // 
            this.contractIncoicingBrowserBindingSource.DataMember = "ContractIncoicingBrowser";
            this.contractIncoicingBrowserBindingSource.DataSource = this.invoiceGeneratingBrowserDataSet;
            // 
            // invoiceGeneratingBrowserDataSet
            // 
            this.invoiceGeneratingBrowserDataSet.DataSetName = "InvoiceGeneratingBrowserDataSet";
            this.invoiceGeneratingBrowserDataSet.EnforceConstraints = false;
            this.invoiceGeneratingBrowserDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // RowDeleteBtn
            // 
            this.RowDeleteBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.row_remove;
            this.RowDeleteBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.RowDeleteBtn.Name = "RowDeleteBtn";
            this.RowDeleteBtn.Size = new System.Drawing.Size(95, 22);
            this.RowDeleteBtn.Text = "Sor eltávolítás";
            this.RowDeleteBtn.Click += new System.EventHandler(this.RowDeleteBtn_Click);
            // 
            // SepPanel
            // 
            this.SepPanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(173)))), ((int)(((byte)(168)))), ((int)(((byte)(150)))));
            this.SepPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.SepPanel.Location = new System.Drawing.Point(0, 0);
            this.SepPanel.Name = "SepPanel";
            this.SepPanel.Size = new System.Drawing.Size(892, 1);
            this.SepPanel.TabIndex = 21;
            // 
            // FileCombo
            // 
            this.FileCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FileCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.FileCombo.DataSource = this.contractFileBindingSource;
            this.FileCombo.DisplayMember = "Name";
            this.FileCombo.FormattingEnabled = true;
            this.FileCombo.Location = new System.Drawing.Point(60, 32);
            this.FileCombo.Name = "FileCombo";
            this.FileCombo.Size = new System.Drawing.Size(193, 21);
            this.FileCombo.TabIndex = 0;
            this.FileCombo.ValueMember = "Id";
            // 
            // contractFileBindingSource
            // 
            this.contractFileBindingSource.DataMember = "ContractFile";
            this.contractFileBindingSource.DataSource = this.invoiceGeneratingBrowserDataSet;
            // 
            // DateLabel
            // 
            this.DateLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.DateLabel.Location = new System.Drawing.Point(350, 35);
            this.DateLabel.Name = "DateLabel";
            this.DateLabel.Size = new System.Drawing.Size(127, 13);
            this.DateLabel.TabIndex = 0;
            this.DateLabel.Text = "-ig elkészítendő számlák*";
            // 
            // ScheduledInvoiceFileLabel
            // 
            this.ScheduledInvoiceFileLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.ScheduledInvoiceFileLabel.Location = new System.Drawing.Point(4, 35);
            this.ScheduledInvoiceFileLabel.Name = "ScheduledInvoiceFileLabel";
            this.ScheduledInvoiceFileLabel.Size = new System.Drawing.Size(54, 13);
            this.ScheduledInvoiceFileLabel.TabIndex = 8;
            this.ScheduledInvoiceFileLabel.Text = "Állomány:";
            // 
            // DateEdit
            // 
            this.DateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.DateEdit.Location = new System.Drawing.Point(259, 32);
            this.DateEdit.Name = "DateEdit";
            this.DateEdit.Size = new System.Drawing.Size(85, 21);
            this.DateEdit.TabIndex = 1;
            // 
            // contractFileTableAdapter
            // 
            this.contractFileTableAdapter.ClearBeforeFill = true;
            // 
            // contractIncoicingBrowserTableAdapter
            // 
            this.contractIncoicingBrowserTableAdapter.ClearBeforeFill = true;
            // 
            // ErrorPanel
            // 
            this.ErrorPanel.Controls.Add(this.ErrorLabel);
            this.ErrorPanel.Controls.Add(this.ErrorTextBox);
            this.ErrorPanel.Controls.Add(this.panel3);
            this.ErrorPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ErrorPanel.Location = new System.Drawing.Point(0, 406);
            this.ErrorPanel.Name = "ErrorPanel";
            this.ErrorPanel.Size = new System.Drawing.Size(892, 81);
            this.ErrorPanel.TabIndex = 24;
            // 
            // ErrorLabel
            // 
            this.ErrorLabel.AutoSize = true;
            this.ErrorLabel.Location = new System.Drawing.Point(3, 3);
            this.ErrorLabel.Name = "ErrorLabel";
            this.ErrorLabel.Size = new System.Drawing.Size(66, 13);
            this.ErrorLabel.TabIndex = 1;
            this.ErrorLabel.Text = "Hiba leírása:";
            // 
            // ErrorTextBox
            // 
            this.ErrorTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.contractIncoicingBrowserBindingSource, "ErrorMessage", true));
            this.ErrorTextBox.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ErrorTextBox.Location = new System.Drawing.Point(0, 23);
            this.ErrorTextBox.Multiline = true;
            this.ErrorTextBox.Name = "ErrorTextBox";
            this.ErrorTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.ErrorTextBox.Size = new System.Drawing.Size(892, 58);
            this.ErrorTextBox.TabIndex = 0;
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(173)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.panel3.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel3.Location = new System.Drawing.Point(0, 0);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(892, 1);
            this.panel3.TabIndex = 7;
            // 
            // voucherNumColumn
            // 
            this.voucherNumColumn.DataPropertyName = "VoucherNum";
            this.voucherNumColumn.HeaderText = "Szerződés száma";
            this.voucherNumColumn.Name = "voucherNumColumn";
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            this.nameColumn.HeaderText = "Megnevezés";
            this.nameColumn.Name = "nameColumn";
            // 
            // subjectColumn
            // 
            this.subjectColumn.DataPropertyName = "Subject";
            this.subjectColumn.HeaderText = "Tárgy";
            this.subjectColumn.Name = "subjectColumn";
            this.subjectColumn.Width = 175;
            // 
            // partnerNameColumn
            // 
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Partner";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.Width = 150;
            // 
            // dueDateColumn
            // 
            this.dueDateColumn.DataPropertyName = "DueDate";
            this.dueDateColumn.HeaderText = "Számlázandó";
            this.dueDateColumn.Name = "dueDateColumn";
            this.dueDateColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.dueDateColumn.Width = 80;
            // 
            // isErrorColumn
            // 
            this.isErrorColumn.DataPropertyName = "IsError";
            this.isErrorColumn.HeaderText = "H";
            this.isErrorColumn.Name = "isErrorColumn";
            this.isErrorColumn.ReadOnly = true;
            this.isErrorColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.isErrorColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.isErrorColumn.ToolTipText = "Hiba";
            this.isErrorColumn.Width = 30;
            // 
            // errorMessageColumn
            // 
            this.errorMessageColumn.DataPropertyName = "ErrorMessage";
            this.errorMessageColumn.HeaderText = "ErrorMessage";
            this.errorMessageColumn.Name = "errorMessageColumn";
            this.errorMessageColumn.Visible = false;
            // 
            // idColumn
            // 
            this.idColumn.DataPropertyName = "Id";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.idColumn.DefaultCellStyle = dataGridViewCellStyle3;
            this.idColumn.HeaderText = "Id";
            this.idColumn.Name = "idColumn";
            this.idColumn.ReadOnly = true;
            this.idColumn.Visible = false;
            this.idColumn.Width = 30;
            // 
            // InvoiceGeneratingBrowser
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(892, 643);
            this.MinimumSize = new System.Drawing.Size(255, 128);
            this.Name = "InvoiceGeneratingBrowser";
            this.Text = "Számla generálás";
            this.Load += new System.EventHandler(this.InvoiceGeneratingBrowser_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.FilterPanel.ResumeLayout(false);
            this.FilterPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).EndInit();
            this.browserToolStrip.ResumeLayout(false);
            this.browserToolStrip.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractIncoicingBrowserBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.invoiceGeneratingBrowserDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractFileBindingSource)).EndInit();
            this.ErrorPanel.ResumeLayout(false);
            this.ErrorPanel.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel FilterPanel;
        private Gardatra.Custom.BrowserToolStrip browserToolStrip;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton RowDeleteBtn;
        private System.Windows.Forms.Panel SepPanel;
        private Gardatra.Custom.CComboBox FileCombo;
        private Gardatra.Custom.TextLabel DateLabel;
        private Gardatra.Custom.TextLabel ScheduledInvoiceFileLabel;
        private Gardatra.Custom.DateEdit DateEdit;
        private InvoiceGeneratingBrowserDataSet invoiceGeneratingBrowserDataSet;
        private System.Windows.Forms.BindingSource contractFileBindingSource;
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractFileTableAdapter contractFileTableAdapter;
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractFileInvoiceFileTableAdapter contractFileInvoiceFileTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractFileInvoiceFileTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileCurrencyTableAdapter invoiceFileCurrencyTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileCurrencyTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileNoteTableAdapter invoiceFileNoteTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileNoteTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileTableAdapter invoiceFileTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.InvoiceFileTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.PaymentTableAdapter paymentTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.PaymentTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractInvoicingItemTableAdapter contractInvoicingItemTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractInvoicingItemTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.TaxTableAdapter taxTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.TaxTableAdapter();
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.PartnerTableAdapter partnerTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.PartnerTableAdapter();
        private System.Windows.Forms.BindingSource contractIncoicingBrowserBindingSource;
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractIncoicingBrowserTableAdapter contractIncoicingBrowserTableAdapter;
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractInvoicingEventTableAdapter contractInvoicingEventTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.ContractInvoicingEventTableAdapter();
        private Gardatra.Custom.CBrowserGrid Browser;
        private System.Windows.Forms.Panel ErrorPanel;
        private System.Windows.Forms.Label ErrorLabel;
        private System.Windows.Forms.TextBox ErrorTextBox;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label InvoiceDateLabel;
        private Gardatra.Custom.DateEdit InvoiceDateEdit;
        private System.Windows.Forms.DataGridViewTextBoxColumn voucherNumColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn subjectColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn partnerNameColumn;
        private Gardatra.Custom.DateColumn dueDateColumn;
        private Lorlalia.Util.ErrorRowStateColumn isErrorColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn errorMessageColumn;
        private Gardatra.Custom.IdentityColumn idColumn;
        private Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.GetMaxIncoiceDateTableAdapter getMaxIncoiceDateTableAdapter = new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowserDataSetTableAdapters.GetMaxIncoiceDateTableAdapter();
    }
}
