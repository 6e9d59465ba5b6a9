namespace Gardatra.Conto.ContractRegistry.Report
{
    partial class ContractReportDialog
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.contractGroupBox = new System.Windows.Forms.GroupBox();
            this.contractTypeTextEdit = new Gardatra.Custom.TextEdit();
            this.ContractTypeLabel = new Gardatra.Custom.CLabel();
            this.contractReportDialogDataSet = new Gardatra.Conto.ContractRegistry.Report.ContractReportDialogDataSet();
            this.CityTextEdit = new Gardatra.Custom.TextEdit();
            this.DateEdit = new Gardatra.Custom.DateEdit();
            this.cityLabel = new System.Windows.Forms.Label();
            this.fontGroupBox = new System.Windows.Forms.GroupBox();
            this.sizeComboBox = new System.Windows.Forms.ComboBox();
            this.fontComboBox = new System.Windows.Forms.ComboBox();
            this.fontLabel = new System.Windows.Forms.Label();
            this.ExtraDataGroupBox = new System.Windows.Forms.GroupBox();
            this.ExtraDataHeaderTextBox = new System.Windows.Forms.TextBox();
            this.ExtraDataHeaderLabel = new System.Windows.Forms.Label();
            this.ExtraDataCheckBox = new System.Windows.Forms.CheckBox();
            this.pluginParamBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.pluginParamTableAdapter1 = new Gardatra.Conto.ContractRegistry.Report.ContractReportDialogDataSetTableAdapters.PluginParamTableAdapter();
            this.PartnerRoleTextEdit = new Gardatra.Custom.TextEdit();
            this.label1 = new System.Windows.Forms.Label();
            this.FirmRoleTextEdit = new Gardatra.Custom.TextEdit();
            this.FirmPositionLabel = new System.Windows.Forms.Label();
            this.isSignatureCheckBox = new System.Windows.Forms.CheckBox();
            this.label2 = new System.Windows.Forms.Label();
            this.functionPanel.SuspendLayout();
            this.filterPanel.SuspendLayout();
            this.buttonsPanel.SuspendLayout();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.contractGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractReportDialogDataSet)).BeginInit();
            this.fontGroupBox.SuspendLayout();
            this.ExtraDataGroupBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // functionPanel
            // 
            this.functionPanel.Size = new System.Drawing.Size(976, 39);
            // 
            // filterPanel
            // 
            this.filterPanel.Controls.Add(this.fontGroupBox);
            this.filterPanel.Controls.Add(this.ExtraDataGroupBox);
            this.filterPanel.Controls.Add(this.contractGroupBox);
            this.filterPanel.Padding = new System.Windows.Forms.Padding(3, 0, 6, 6);
            // 
            // buttonsPanel
            // 
            this.buttonsPanel.Location = new System.Drawing.Point(642, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(976, 1);
            // 
            // splitContainer
            // 
            this.splitContainer.Size = new System.Drawing.Size(976, 592);
            this.splitContainer.SplitterDistance = 718;
            // 
            // reportViewerSeparatorPanel
            // 
            this.reportViewerSeparatorPanel.Location = new System.Drawing.Point(717, 0);
            // 
            // MainPanel
            // 
            this.MainPanel.Size = new System.Drawing.Size(976, 631);
            // 
            // contractGroupBox
            // 
            this.contractGroupBox.Controls.Add(this.PartnerRoleTextEdit);
            this.contractGroupBox.Controls.Add(this.label1);
            this.contractGroupBox.Controls.Add(this.label2);
            this.contractGroupBox.Controls.Add(this.isSignatureCheckBox);
            this.contractGroupBox.Controls.Add(this.FirmRoleTextEdit);
            this.contractGroupBox.Controls.Add(this.CityTextEdit);
            this.contractGroupBox.Controls.Add(this.DateEdit);
            this.contractGroupBox.Controls.Add(this.FirmPositionLabel);
            this.contractGroupBox.Controls.Add(this.contractTypeTextEdit);
            this.contractGroupBox.Controls.Add(this.ContractTypeLabel);
            this.contractGroupBox.Controls.Add(this.cityLabel);
            this.contractGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.contractGroupBox.Location = new System.Drawing.Point(3, 0);
            this.contractGroupBox.Name = "contractGroupBox";
            this.contractGroupBox.Size = new System.Drawing.Size(245, 191);
            this.contractGroupBox.TabIndex = 0;
            this.contractGroupBox.TabStop = false;
            // 
            // contractTypeTextEdit
            // 
            this.contractTypeTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.contractTypeTextEdit.Location = new System.Drawing.Point(6, 29);
            this.contractTypeTextEdit.Name = "contractTypeTextEdit";
            this.contractTypeTextEdit.Size = new System.Drawing.Size(233, 20);
            this.contractTypeTextEdit.TabIndex = 2;
            this.contractTypeTextEdit.EditLookup += new System.EventHandler(this.contractTypeTextEdit_EditLookup);
            // 
            // ContractTypeLabel
            // 
            this.ContractTypeLabel.Location = new System.Drawing.Point(6, 13);
            this.ContractTypeLabel.Name = "ContractTypeLabel";
            this.ContractTypeLabel.Size = new System.Drawing.Size(97, 13);
            this.ContractTypeLabel.TabIndex = 144;
            this.ContractTypeLabel.Text = "Szerződés sablon:*";
            // 
            // contractReportDialogDataSet
            // 
            this.contractReportDialogDataSet.DataSetName = "ContractReportDialogDataSet";
            this.contractReportDialogDataSet.EnforceConstraints = false;
            this.contractReportDialogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // CityTextEdit
            // 
            this.CityTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.CityTextEdit.Location = new System.Drawing.Point(6, 74);
            this.CityTextEdit.Name = "CityTextEdit";
            this.CityTextEdit.Size = new System.Drawing.Size(157, 20);
            this.CityTextEdit.TabIndex = 4;
            // 
            // DateEdit
            // 
            this.DateEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.DateEdit.Location = new System.Drawing.Point(170, 74);
            this.DateEdit.Name = "DateEdit";
            this.DateEdit.Size = new System.Drawing.Size(69, 20);
            this.DateEdit.TabIndex = 5;
            this.DateEdit.Text = "2014.12.31.";
            // 
            // cityLabel
            // 
            this.cityLabel.AutoSize = true;
            this.cityLabel.Location = new System.Drawing.Point(3, 58);
            this.cityLabel.Name = "cityLabel";
            this.cityLabel.Size = new System.Drawing.Size(125, 13);
            this.cityLabel.TabIndex = 0;
            this.cityLabel.Text = "Keltezési helység/dátum:";
            // 
            // fontGroupBox
            // 
            this.fontGroupBox.Controls.Add(this.sizeComboBox);
            this.fontGroupBox.Controls.Add(this.fontComboBox);
            this.fontGroupBox.Controls.Add(this.fontLabel);
            this.fontGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.fontGroupBox.Location = new System.Drawing.Point(3, 274);
            this.fontGroupBox.Name = "fontGroupBox";
            this.fontGroupBox.Size = new System.Drawing.Size(245, 64);
            this.fontGroupBox.TabIndex = 2;
            this.fontGroupBox.TabStop = false;
            this.fontGroupBox.Text = "Betűtípus";
            // 
            // sizeComboBox
            // 
            this.sizeComboBox.FormattingEnabled = true;
            this.sizeComboBox.Items.AddRange(new object[] {
            "8",
            "9",
            "10",
            "12",
            "14",
            "16",
            "20",
            "24",
            "28",
            "36",
            "48",
            "64",
            "72"});
            this.sizeComboBox.Location = new System.Drawing.Point(186, 36);
            this.sizeComboBox.Name = "sizeComboBox";
            this.sizeComboBox.Size = new System.Drawing.Size(53, 21);
            this.sizeComboBox.TabIndex = 7;
            // 
            // fontComboBox
            // 
            this.fontComboBox.FormattingEnabled = true;
            this.fontComboBox.Location = new System.Drawing.Point(6, 36);
            this.fontComboBox.Name = "fontComboBox";
            this.fontComboBox.Size = new System.Drawing.Size(174, 21);
            this.fontComboBox.TabIndex = 6;
            // 
            // fontLabel
            // 
            this.fontLabel.AutoSize = true;
            this.fontLabel.Location = new System.Drawing.Point(3, 20);
            this.fontLabel.Name = "fontLabel";
            this.fontLabel.Size = new System.Drawing.Size(87, 13);
            this.fontLabel.TabIndex = 151;
            this.fontLabel.Text = "Betűtípus/méret:";
            // 
            // ExtraDataGroupBox
            // 
            this.ExtraDataGroupBox.Controls.Add(this.ExtraDataHeaderTextBox);
            this.ExtraDataGroupBox.Controls.Add(this.ExtraDataHeaderLabel);
            this.ExtraDataGroupBox.Controls.Add(this.ExtraDataCheckBox);
            this.ExtraDataGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.ExtraDataGroupBox.Location = new System.Drawing.Point(3, 191);
            this.ExtraDataGroupBox.Name = "ExtraDataGroupBox";
            this.ExtraDataGroupBox.Size = new System.Drawing.Size(245, 83);
            this.ExtraDataGroupBox.TabIndex = 3;
            this.ExtraDataGroupBox.TabStop = false;
            this.ExtraDataGroupBox.Text = "Egyedi adatok";
            // 
            // ExtraDataHeaderTextBox
            // 
            this.ExtraDataHeaderTextBox.Location = new System.Drawing.Point(6, 56);
            this.ExtraDataHeaderTextBox.Name = "ExtraDataHeaderTextBox";
            this.ExtraDataHeaderTextBox.Size = new System.Drawing.Size(233, 20);
            this.ExtraDataHeaderTextBox.TabIndex = 2;
            // 
            // ExtraDataHeaderLabel
            // 
            this.ExtraDataHeaderLabel.AutoSize = true;
            this.ExtraDataHeaderLabel.Location = new System.Drawing.Point(9, 39);
            this.ExtraDataHeaderLabel.Name = "ExtraDataHeaderLabel";
            this.ExtraDataHeaderLabel.Size = new System.Drawing.Size(106, 13);
            this.ExtraDataHeaderLabel.TabIndex = 1;
            this.ExtraDataHeaderLabel.Text = "Egyedi adatok fejléc:";
            // 
            // ExtraDataCheckBox
            // 
            this.ExtraDataCheckBox.AutoSize = true;
            this.ExtraDataCheckBox.Location = new System.Drawing.Point(12, 19);
            this.ExtraDataCheckBox.Name = "ExtraDataCheckBox";
            this.ExtraDataCheckBox.Size = new System.Drawing.Size(151, 17);
            this.ExtraDataCheckBox.TabIndex = 0;
            this.ExtraDataCheckBox.Text = "Egyedi adatok nyomtatása";
            this.ExtraDataCheckBox.UseVisualStyleBackColor = true;
            // 
            // pluginParamBindingSource
            // 
            this.pluginParamBindingSource.DataMember = "PluginParam";
            this.pluginParamBindingSource.DataSource = this.contractReportDialogDataSet;
            // 
            // pluginParamTableAdapter1
            // 
            this.pluginParamTableAdapter1.ClearBeforeFill = true;
            // 
            // PartnerRoleTextEdit
            // 
            this.PartnerRoleTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.PartnerRoleTextEdit.Location = new System.Drawing.Point(134, 138);
            this.PartnerRoleTextEdit.Name = "PartnerRoleTextEdit";
            this.PartnerRoleTextEdit.Size = new System.Drawing.Size(105, 20);
            this.PartnerRoleTextEdit.TabIndex = 6;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(131, 122);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(44, 13);
            this.label1.TabIndex = 5;
            this.label1.Text = "Partner:";
            // 
            // FirmRoleTextEdit
            // 
            this.FirmRoleTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            this.FirmRoleTextEdit.Location = new System.Drawing.Point(6, 138);
            this.FirmRoleTextEdit.Name = "FirmRoleTextEdit";
            this.FirmRoleTextEdit.Size = new System.Drawing.Size(105, 20);
            this.FirmRoleTextEdit.TabIndex = 4;
            // 
            // FirmPositionLabel
            // 
            this.FirmPositionLabel.AutoSize = true;
            this.FirmPositionLabel.Location = new System.Drawing.Point(3, 122);
            this.FirmPositionLabel.Name = "FirmPositionLabel";
            this.FirmPositionLabel.Size = new System.Drawing.Size(34, 13);
            this.FirmPositionLabel.TabIndex = 0;
            this.FirmPositionLabel.Text = "Saját:";
            // 
            // isSignatureCheckBox
            // 
            this.isSignatureCheckBox.AutoSize = true;
            this.isSignatureCheckBox.Location = new System.Drawing.Point(6, 168);
            this.isSignatureCheckBox.Name = "isSignatureCheckBox";
            this.isSignatureCheckBox.Size = new System.Drawing.Size(72, 17);
            this.isSignatureCheckBox.TabIndex = 145;
            this.isSignatureCheckBox.Text = "Aláírással";
            this.isSignatureCheckBox.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(3, 106);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(106, 13);
            this.label2.TabIndex = 146;
            this.label2.Text = "Szerződésbeli szerep";
            // 
            // ContractReportDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(976, 666);
            this.MinimumSize = new System.Drawing.Size(173, 113);
            this.Name = "ContractReportDialog";
            this.Text = "Szerződés nyomtatás";
            this.Load += new System.EventHandler(this.ContractReportDialog_Load);
            this.Shown += new System.EventHandler(this.ContractReportDialog_Shown);
            this.functionPanel.ResumeLayout(false);
            this.filterPanel.ResumeLayout(false);
            this.buttonsPanel.ResumeLayout(false);
            this.buttonsPanel.PerformLayout();
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel1.PerformLayout();
            this.splitContainer.Panel2.ResumeLayout(false);
            this.splitContainer.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.contractGroupBox.ResumeLayout(false);
            this.contractGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractReportDialogDataSet)).EndInit();
            this.fontGroupBox.ResumeLayout(false);
            this.fontGroupBox.PerformLayout();
            this.ExtraDataGroupBox.ResumeLayout(false);
            this.ExtraDataGroupBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox contractGroupBox;
        private ContractReportDialogDataSet contractReportDialogDataSet;
        private Gardatra.Custom.CLabel ContractTypeLabel;
        private System.Windows.Forms.Label cityLabel;
        private Gardatra.Custom.DateEdit DateEdit;
        private Gardatra.Custom.TextEdit CityTextEdit;
        private System.Windows.Forms.GroupBox fontGroupBox;
        private System.Windows.Forms.ComboBox fontComboBox;
        private System.Windows.Forms.Label fontLabel;
        private System.Windows.Forms.ComboBox sizeComboBox;
        private Gardatra.Custom.TextEdit contractTypeTextEdit;
        private System.Windows.Forms.GroupBox ExtraDataGroupBox;
        private System.Windows.Forms.CheckBox ExtraDataCheckBox;
        private System.Windows.Forms.TextBox ExtraDataHeaderTextBox;
        private System.Windows.Forms.Label ExtraDataHeaderLabel;
        private System.Windows.Forms.BindingSource pluginParamBindingSource;
        private Gardatra.Conto.ContractRegistry.Report.ContractReportDialogDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter1;
        private Gardatra.Custom.TextEdit PartnerRoleTextEdit;
        private System.Windows.Forms.Label label1;
        private Gardatra.Custom.TextEdit FirmRoleTextEdit;
        private System.Windows.Forms.Label FirmPositionLabel;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.CheckBox isSignatureCheckBox;
    }
}
