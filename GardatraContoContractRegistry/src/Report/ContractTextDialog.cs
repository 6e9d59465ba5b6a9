/*
 * Edits and stores one named contract text format: a title, body and subscriber block in rich
 * text, plus party roles, a city, an extra-data option and a font choice. All formats are kept
 * together as one XML document in the "Value" column of a single PluginParam row, selected by the
 * fixed guid. On Load that XML is read into contractTextDialogParamDataSet, and the row whose Id
 * equals FormatId is copied into the editors. HasChanges copies the editors back into the dataset,
 * either as a new Param/ParamItem pair or over the matching rows, and AcceptChanges then
 * serializes the whole dataset back into the PluginParam row and updates it through the adapter.
 * The arrow panels next to the order labels track which of the three text tabs is selected.
 */
using Gardatra.Base;
using Gardatra.Custom;
using Gardatra.Util;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Gardatra.Conto.ContractRegistry.Report
{
    /// <summary>
    /// Dialog to edit the texts of a contract format.
    /// </summary>
    public class ContractTextDialog : DialogBase
    {
        private SplitContainer splitContainer1;
        private Label label3;
        private Label label2;
        private Label headerLabel;
        private Label bodyLabel;
        private Label label7;
        private Label footerLabel;
        private Label label4;
        private Panel panel1;
        private Panel subscriberPanel;
        private Panel headerPanel;
        private Panel bodyPanel;
        private ContextMenuStrip ImportMenuStrip;
        private ToolStripMenuItem SaveToolStripMenuItem;
        private ToolStripMenuItem SaveNewToolStripMenuItem;
        private ToolStripMenuItem DeleteToolStripMenuItem;
        private TabControl tabControl;
        private TabPage tabPage0;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private Panel SepPanel;
        private Label label10;
        private Label label9;
        private TextEdit contractNameTextEdit;
        private Panel namePanel;
        private Label nameLabel;
        private BindingSource paramBindingSource;
        private ContractTextDialogParamDataSet contractTextDialogParamDataSet;
        /// <summary>
        /// Id of the format being edited; -1 until the caller sets it, and it must be set before
        /// Load for an existing format to be found.
        /// </summary>
        public int FormatId { get; set; }
        private List<DictionaryEntry> gardatraFields = new List<DictionaryEntry>();

        /// <summary>
        /// Key passed to the adapter's Fill in Load to select the PluginParam row that holds every
        /// format as XML.
        /// </summary>
        Guid guid = new Guid("76cfddf1-e477-4e39-9263-a03cf4754f61");
        private CRichTextEdit titleRichTextEdit;
        private CRichTextEdit bodyRichTextEdit;
        private CRichTextEdit subsriberRichTextEdit;
        /// <summary>
        /// Holds the PluginParam row; only this dataset is filled and updated through
        /// pluginParamTableAdapter.
        /// </summary>
        ContractTextDialogDataSet ContractTextDialogDataSet = new ContractTextDialogDataSet();
        private Gardatra.Conto.ContractRegistry.Report.ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter = new Gardatra.Conto.ContractRegistry.Report.ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter();
        private GroupBox groupBox2;
        private TextEdit PartnerRoleTextEdit;
        private Label label1;
        private TextEdit FirmRoleTextEdit;
        private Label FirmPositionLabel;
        private GroupBox dateGroupBox;
        private TextEdit CityTextEdit;
        private Label cityLabel;
        private GroupBox ExtraDataGroupBox;
        private TextBox ExtraDataHeaderTextBox;
        private Label ExtraDataHeaderLabel;
        private CheckBox ExtraDataCheckBox;
        private GroupBox fontGroupBox;
        private ComboBox sizeComboBox;
        private ComboBox fontComboBox;
        private Label fontLabel;
        private TabControl tabControl1;
        private TabPage ParamPage;
        private TabPage OrderPage;
        private Label fontSizeLabel;
        private Label label6;
        private Label label5;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Constructor
        /// </summary>
        public ContractTextDialog()
        {
            InitializeComponent();

            base.SetConnection();

            // -1 never equals an Id made by SaveNewParam, which starts numbering at 1.
            FormatId = -1;
        }

        private void ContractTextDialog_Load(object sender, EventArgs e)
        {
            // Only those of the eight listed families that are installed are offered, so the list
            // can be shorter on some machines, and a stored FontType index refers to a position in
            // this list.
            foreach (FontFamily a in FontFamily.Families)
            {
                if ((a.Name == "Times New Roman") || (a.Name == "Arial") || (a.Name == "Tahoma") || (a.Name == "Arial Narrow") ||
                    (a.Name == "Courier New") || (a.Name == "Microsoft Sans Serif") || (a.Name == "MS Reference Sans Serif") || (a.Name == "Verdana"))
                    fontComboBox.Items.Add(a.Name);
            }

            // If no row matches the guid, the param dataset stays empty and nothing is loaded into
            // the editors.
            pluginParamTableAdapter.Fill(ContractTextDialogDataSet.PluginParam,guid);

            if (ContractTextDialogDataSet.PluginParam.Rows.Count > 0)
            {
                string str = (string)ContractTextDialogDataSet.PluginParam.Rows[0]["Value"];
                if (str != string.Empty)
                {

                    try {
                        // Fills contractTextDialogParamDataSet from the stored text; a failure is
                        // shown as a warning and loading goes on with whatever the dataset then
                        // holds.
                        PluginParam.ReadXml(contractTextDialogParamDataSet,(string)ContractTextDialogDataSet.PluginParam.Rows[0]["Value"]); }
                    catch (Exception ex)
                    {
                        CMessageBox.Warning(this, ex.Message);
                    }
                }
            }
            if (!base.IsNewRec)
            {
                // The same index i is used for Param and ParamItem, so the tables are expected to
                // hold one row each per format in matching order; the loop bound comes from
                // ParamItem.
                for (int i = 0; i < contractTextDialogParamDataSet.ParamItem.Rows.Count; i++)
                {
                    if ((int)contractTextDialogParamDataSet.Param.Rows[i][contractTextDialogParamDataSet.Param.IdColumn] == FormatId)
                        contractNameTextEdit.Value = (string)contractTextDialogParamDataSet.Param.Rows[i][contractTextDialogParamDataSet.Param.NameColumn];
                    if ((int)contractTextDialogParamDataSet.ParamItem.Rows[i][contractTextDialogParamDataSet.ParamItem.ParamIdColumn] == FormatId)
                    {
                        ContractTextDialogParamDataSet.ParamItemRow pir = (ContractTextDialogParamDataSet.ParamItemRow)contractTextDialogParamDataSet.ParamItem.Rows[i];

                        titleRichTextEdit.RtfText = pir.ContractTitle;
                        bodyRichTextEdit.RtfText = pir.ContractBody;
                        subsriberRichTextEdit.RtfText = pir.ContractSubscriber;
                        // A missing IsExtraData value is shown as unchecked rather than raising
                        // the typed-row null exception.
                        if (pir.IsIsExtraDataNull())
                        {
                            ExtraDataCheckBox.Checked=false;
                        }
                        else
                        {
                            ExtraDataCheckBox.Checked = pir.IsExtraData;
                        }
                        if (!pir.IsCityNull()) CityTextEdit.Value = pir.City;
                        if (!pir.IsExtraDataHeaderNull()) ExtraDataHeaderTextBox.Text = pir.ExtraDataHeader;
                        if (!pir.IsFirmRoleNull()) FirmRoleTextEdit.Value = pir.FirmRole;
                        if (!pir.IsPartnerRoleNull()) PartnerRoleTextEdit.Value = pir.PartnerRole;
                        // FontSize and FontType are stored as combo box indexes, not as sizes or
                        // font names; a stored -1 leaves the combo with no selection.
                        if (!pir.IsFontSizeNull()) sizeComboBox.SelectedIndex= pir.FontSize;
                        if (!pir.IsFontTypeNull()) fontComboBox.SelectedIndex = pir.FontType;
                    }
                }
            }
            // Sets the initial arrow to match the tab selected at start, which the designer sets
            // to 0.
            ShowArrowToTabPage();

            // The designer creates the editors with their toolbars hidden; they are switched on
            // only once loading has finished.
            titleRichTextEdit.ShowToolbar=
            bodyRichTextEdit.ShowToolbar =
            subsriberRichTextEdit.ShowToolbar = true;
        }

        private void ContractTextDialog_Shown(object sender, EventArgs e)
        {
            // Puts the caret in the title editor when the dialog first appears.
            titleRichTextEdit.Focus();
        }

        #region DialogBase abstract implementation

        /// <summary>
        /// Implementation of base class method to validate additional fields if needed.
        /// </summary>
        /// <Inheritdoc />
        protected override void OnPreValidate()
        {
            // The format name is the only required field; a null value stops validation with the
            // not-null message.
            if (contractNameTextEdit.DataField.IsNull)
            {
                throw new InvalidValueException(CMessageBox.MsgErrNotNull);
            }
        }

        /// <summary>
        /// Implementation of base class method to save changes.
        /// In this method only parent tables should be saved.
        /// </summary>
        /// <Inheritdoc />
        protected override void AcceptChanges()
        {
            // The whole param dataset, schema included, becomes one string, so every format is
            // rewritten, not just the edited one.
            StringWriter writer = new StringWriter();

            contractTextDialogParamDataSet.WriteXml(writer, XmlWriteMode.WriteSchema);

            // Expects the PluginParam row filled in Load to exist; with no row, Rows[0] throws.
            ContractTextDialogDataSet.PluginParam.Rows[0]["Value"] = writer;

            pluginParamTableAdapter.Update(ContractTextDialogDataSet.PluginParam);
        }

        /// <summary>
        /// Implementation of base class method to reject changes.
        /// In this menthod only parent tables should be rejected.
        /// </summary>
        /// <Inheritdoc />
        protected override void RejectChanges()
        {
            // Reject dataset changes.
            ContractTextDialogDataSet.RejectChanges();
        }

        /// <summary>
        /// Implementation of base class method to determine if any changes were done.
        /// </summary>
        /// <Inheritdoc />
        protected override bool HasChanges()
        {
            // Besides reporting changes, this copies the editors into
            // contractTextDialogParamDataSet; AcceptChanges only serializes what is already there,
            // so this copy has to happen before it.
            if (IsNewRec)
            {
                SaveNewParam();
            }
            else
            {
                SaveParam();
            }

            Developer.EndEditBinding(paramBindingSource);

            // True when either the edited formats or the PluginParam row differ from their last
            // accepted state.
            return
                contractTextDialogParamDataSet.HasChanges()
                || ContractTextDialogDataSet.HasChanges();
        }
        #endregion

        private void SaveNewParam()
        {
            // The new Id is one above the largest existing Id: with Ids 1, 3 and 4 it is 5, and
            // with no rows it is 1.
            int MaxId = 0;
            foreach (ContractTextDialogParamDataSet.ParamRow row in contractTextDialogParamDataSet.Param.Rows)
            {
                if (row.Id > MaxId) MaxId = row.Id;
            }
            ContractTextDialogParamDataSet.ParamRow newParmRow =
                contractTextDialogParamDataSet.Param.NewParamRow();
            newParmRow.Name = (string)contractNameTextEdit.Value;
            newParmRow.Id = MaxId + 1;

            contractTextDialogParamDataSet.Param.Rows.Add(newParmRow);

            // FormatId now names the newly added format.
            FormatId = newParmRow.Id;
            ContractTextDialogParamDataSet.ParamItemRow newParmItemRow = contractTextDialogParamDataSet.ParamItem.NewParamItemRow();
            newParmItemRow.ParamId = newParmRow.Id;
            newParmItemRow.ContractTitle = titleRichTextEdit.RtfText;
            newParmItemRow.ContractBody = bodyRichTextEdit.RtfText;
            newParmItemRow.ContractSubscriber = subsriberRichTextEdit.RtfText;
            newParmItemRow.IsExtraData = ExtraDataCheckBox.Checked;
            // An empty role or city is stored as a database null, not as an empty string.
            if (!FirmRoleTextEdit.DataField.IsNull) 
            {
                newParmItemRow.FirmRole = (string)FirmRoleTextEdit.Value;
            }
            else
            {
                newParmItemRow.SetFirmRoleNull();
            }
            if (!PartnerRoleTextEdit.DataField.IsNull)
            {
                newParmItemRow.PartnerRole  = (string)PartnerRoleTextEdit.Value;
            }
            else
            {
                newParmItemRow.SetPartnerRoleNull();
            }
            if (!CityTextEdit.DataField.IsNull)
            {
                newParmItemRow.City = (string)CityTextEdit.Value;
            }
            else
            {
                newParmItemRow.SetCityNull();
            }
            // The header text is always stored, as an empty string when the box is blank.
            newParmItemRow.ExtraDataHeader = ExtraDataHeaderTextBox.Text;
            // A SelectedIndex of -1, meaning nothing chosen, is stored as null here.
            if (fontComboBox.SelectedIndex >= 0)
            {
                newParmItemRow.FontType = fontComboBox.SelectedIndex;
            }
            else
            {
                newParmItemRow.SetFontTypeNull();
            }
            if (sizeComboBox.SelectedIndex >= 0)
            {
                newParmItemRow.FontSize = sizeComboBox.SelectedIndex;
            }
            else
            {
                newParmItemRow.SetFontSizeNull();
            }
            contractTextDialogParamDataSet.ParamItem.AddParamItemRow(newParmItemRow);

        }

        private void SaveParam()
        {
            // Updates the rows whose Id or ParamId equals FormatId, pairing Param and ParamItem by
            // index as Load does.
            for (int i = 0; i < contractTextDialogParamDataSet.ParamItem.Rows.Count; i++)
            {
                if ((int)contractTextDialogParamDataSet.Param.Rows[i][contractTextDialogParamDataSet.Param.IdColumn] == FormatId)
                    contractTextDialogParamDataSet.Param.Rows[i][contractTextDialogParamDataSet.Param.NameColumn] = (string)contractNameTextEdit.Value;
                if ((int)contractTextDialogParamDataSet.ParamItem.Rows[i][contractTextDialogParamDataSet.ParamItem.ParamIdColumn] == FormatId)
                {
                    ContractTextDialogParamDataSet.ParamItemRow pir = (ContractTextDialogParamDataSet.ParamItemRow)contractTextDialogParamDataSet.ParamItem.Rows[i];
                    pir.ContractTitle = titleRichTextEdit.RtfText;
                    pir.ContractBody = bodyRichTextEdit.RtfText;
                    pir.ContractSubscriber = subsriberRichTextEdit.RtfText;
                    pir.IsExtraData = ExtraDataCheckBox.Checked;
                    if (!FirmRoleTextEdit.DataField.IsNull) 
                    {
                        pir.FirmRole = (string)FirmRoleTextEdit.Value;
                    }
                    else
                    {
                        pir.SetFirmRoleNull();
                    }
                    if (!PartnerRoleTextEdit.DataField.IsNull)
                    {
                        pir.PartnerRole = (string)PartnerRoleTextEdit.Value;
                    }
                    else
                    {
                        pir.SetPartnerRoleNull();
                    }
                    if (!CityTextEdit.DataField.IsNull)
                    {
                        pir.City = (string)CityTextEdit.Value;
                    }
                    else
                    {
                        pir.SetCityNull();
                    }
                    pir.ExtraDataHeader = ExtraDataHeaderTextBox.Text;
                    // Unlike SaveNewParam, no selection is written as -1 here rather than as null.
                    pir.FontType = fontComboBox.SelectedIndex;
                    pir.FontSize = sizeComboBox.SelectedIndex;
                }
            }
        }

        /// <summary>
        /// Switching to another text tab moves the arrow and turns the editor toolbars back on.
        /// </summary>
        private void tabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            ShowArrowToTabPage();

            titleRichTextEdit.ShowToolbar=
            bodyRichTextEdit.ShowToolbar =
            subsriberRichTextEdit.ShowToolbar = true;
        }

        /// <summary>
        /// Shows exactly one arrow panel for tab 0, 1 or 2; for any other index the panels are left
        /// as they were.
        /// </summary>
        private void ShowArrowToTabPage()
        {
            switch (tabControl.SelectedIndex)
            {
                case 0:
                    headerPanel.Visible = true;
                    subscriberPanel.Visible = bodyPanel.Visible = false;
                    break;
                case 1:
                    bodyPanel.Visible = true;
                    headerPanel.Visible = subscriberPanel.Visible = false;
                    break;
                case 2:
                    subscriberPanel.Visible = true;
                    headerPanel.Visible = bodyPanel.Visible = false;
                    break;
            }
        }

        /// <summary>
        /// Setting SelectedIndex raises SelectedIndexChanged only when the index changes; the
        /// direct call keeps the arrow right when the label of the current tab is clicked.
        /// </summary>
        private void headerLabel_Click(object sender, EventArgs e)
        {
            tabControl.SelectedIndex = 0;
            ShowArrowToTabPage();
        }

        private void bodyLabel_Click(object sender, EventArgs e)
        {
            tabControl.SelectedIndex = 1;
            ShowArrowToTabPage();
        }

        private void footerLabel_Click(object sender, EventArgs e)
        {
            tabControl.SelectedIndex = 2;
            ShowArrowToTabPage();
        }

        /// <summary>
        /// Disposes the designer component container, then lets the base dialog dispose the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and applies layout and text from the resources. The size combo gets
        /// thirteen resource entries, whose positions are what FontSize stores. The order labels
        /// and the text tab control are wired to the handlers above, and paramBindingSource is
        /// bound to the Param table of contractTextDialogParamDataSet.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ContractTextDialog));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.ParamPage = new System.Windows.Forms.TabPage();
            this.fontGroupBox = new System.Windows.Forms.GroupBox();
            this.fontSizeLabel = new System.Windows.Forms.Label();
            this.sizeComboBox = new System.Windows.Forms.ComboBox();
            this.fontComboBox = new System.Windows.Forms.ComboBox();
            this.fontLabel = new System.Windows.Forms.Label();
            this.ExtraDataGroupBox = new System.Windows.Forms.GroupBox();
            this.ExtraDataHeaderTextBox = new System.Windows.Forms.TextBox();
            this.ExtraDataHeaderLabel = new System.Windows.Forms.Label();
            this.ExtraDataCheckBox = new System.Windows.Forms.CheckBox();
            this.dateGroupBox = new System.Windows.Forms.GroupBox();
            this.CityTextEdit = new Gardatra.Custom.TextEdit();
            this.cityLabel = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.PartnerRoleTextEdit = new Gardatra.Custom.TextEdit();
            this.label1 = new System.Windows.Forms.Label();
            this.FirmRoleTextEdit = new Gardatra.Custom.TextEdit();
            this.FirmPositionLabel = new System.Windows.Forms.Label();
            this.OrderPage = new System.Windows.Forms.TabPage();
            this.bodyLabel = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.footerLabel = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.headerLabel = new System.Windows.Forms.Label();
            this.tabControl = new System.Windows.Forms.TabControl();
            this.tabPage0 = new System.Windows.Forms.TabPage();
            this.titleRichTextEdit = new Gardatra.Custom.CRichTextEdit();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.bodyRichTextEdit = new Gardatra.Custom.CRichTextEdit();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.subsriberRichTextEdit = new Gardatra.Custom.CRichTextEdit();
            this.namePanel = new System.Windows.Forms.Panel();
            this.nameLabel = new System.Windows.Forms.Label();
            this.contractNameTextEdit = new Gardatra.Custom.TextEdit();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.headerPanel = new System.Windows.Forms.Panel();
            this.bodyPanel = new System.Windows.Forms.Panel();
            this.subscriberPanel = new System.Windows.Forms.Panel();
            this.ImportMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.SaveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SaveNewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.DeleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.contractTextDialogParamDataSet = new Gardatra.Conto.ContractRegistry.Report.ContractTextDialogParamDataSet();
            this.paramBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.FunctionPanel)).BeginInit();
            this.FunctionPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DataPanel)).BeginInit();
            this.DataPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ButtonsPanel)).BeginInit();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.ParamPage.SuspendLayout();
            this.fontGroupBox.SuspendLayout();
            this.ExtraDataGroupBox.SuspendLayout();
            this.dateGroupBox.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.OrderPage.SuspendLayout();
            this.tabControl.SuspendLayout();
            this.tabPage0.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.namePanel.SuspendLayout();
            this.panel1.SuspendLayout();
            this.ImportMenuStrip.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogParamDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.paramBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            resources.ApplyResources(this.FunctionPanel, "FunctionPanel");
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.splitContainer1);
            resources.ApplyResources(this.DataPanel, "DataPanel");
            // 
            // ButtonsPanel
            // 
            resources.ApplyResources(this.ButtonsPanel, "ButtonsPanel");
            // 
            // CancelBtn
            // 
            resources.ApplyResources(this.CancelBtn, "CancelBtn");
            // 
            // OkBtn
            // 
            resources.ApplyResources(this.OkBtn, "OkBtn");
            // 
            // FunctionSeparatorPanel
            // 
            resources.ApplyResources(this.FunctionSeparatorPanel, "FunctionSeparatorPanel");
            // 
            // MainPanel
            // 
            resources.ApplyResources(this.MainPanel, "MainPanel");
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.tabControl1);
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tabControl);
            this.splitContainer1.Panel2.Controls.Add(this.namePanel);
            this.splitContainer1.Panel2.Controls.Add(this.SepPanel);
            this.splitContainer1.Panel2.Controls.Add(this.panel1);
            resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.ParamPage);
            this.tabControl1.Controls.Add(this.OrderPage);
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            // 
            // ParamPage
            // 
            this.ParamPage.Controls.Add(this.fontGroupBox);
            this.ParamPage.Controls.Add(this.ExtraDataGroupBox);
            this.ParamPage.Controls.Add(this.dateGroupBox);
            this.ParamPage.Controls.Add(this.groupBox2);
            resources.ApplyResources(this.ParamPage, "ParamPage");
            this.ParamPage.Name = "ParamPage";
            this.ParamPage.UseVisualStyleBackColor = true;
            // 
            // fontGroupBox
            // 
            this.fontGroupBox.Controls.Add(this.fontSizeLabel);
            this.fontGroupBox.Controls.Add(this.sizeComboBox);
            this.fontGroupBox.Controls.Add(this.fontComboBox);
            this.fontGroupBox.Controls.Add(this.fontLabel);
            resources.ApplyResources(this.fontGroupBox, "fontGroupBox");
            this.fontGroupBox.Name = "fontGroupBox";
            this.fontGroupBox.TabStop = false;
            // 
            // fontSizeLabel
            // 
            resources.ApplyResources(this.fontSizeLabel, "fontSizeLabel");
            this.fontSizeLabel.Name = "fontSizeLabel";
            // 
            // sizeComboBox
            // 
            this.sizeComboBox.FormattingEnabled = true;
            this.sizeComboBox.Items.AddRange(new object[] {
            resources.GetString("sizeComboBox.Items"),
            resources.GetString("sizeComboBox.Items1"),
            resources.GetString("sizeComboBox.Items2"),
            resources.GetString("sizeComboBox.Items3"),
            resources.GetString("sizeComboBox.Items4"),
            resources.GetString("sizeComboBox.Items5"),
            resources.GetString("sizeComboBox.Items6"),
            resources.GetString("sizeComboBox.Items7"),
            resources.GetString("sizeComboBox.Items8"),
            resources.GetString("sizeComboBox.Items9"),
            resources.GetString("sizeComboBox.Items10"),
            resources.GetString("sizeComboBox.Items11"),
            resources.GetString("sizeComboBox.Items12")});
            resources.ApplyResources(this.sizeComboBox, "sizeComboBox");
            this.sizeComboBox.Name = "sizeComboBox";
            // 
            // fontComboBox
            // 
            this.fontComboBox.FormattingEnabled = true;
            resources.ApplyResources(this.fontComboBox, "fontComboBox");
            this.fontComboBox.Name = "fontComboBox";
            // 
            // fontLabel
            // 
            resources.ApplyResources(this.fontLabel, "fontLabel");
            this.fontLabel.Name = "fontLabel";
            // 
            // ExtraDataGroupBox
            // 
            this.ExtraDataGroupBox.Controls.Add(this.ExtraDataHeaderTextBox);
            this.ExtraDataGroupBox.Controls.Add(this.ExtraDataHeaderLabel);
            resources.ApplyResources(this.ExtraDataGroupBox, "ExtraDataGroupBox");
            this.ExtraDataGroupBox.Name = "ExtraDataGroupBox";
            this.ExtraDataGroupBox.TabStop = false;
            // 
            // ExtraDataHeaderTextBox
            // 
            resources.ApplyResources(this.ExtraDataHeaderTextBox, "ExtraDataHeaderTextBox");
            this.ExtraDataHeaderTextBox.Name = "ExtraDataHeaderTextBox";
            // 
            // ExtraDataHeaderLabel
            // 
            resources.ApplyResources(this.ExtraDataHeaderLabel, "ExtraDataHeaderLabel");
            this.ExtraDataHeaderLabel.Name = "ExtraDataHeaderLabel";
            // 
            // ExtraDataCheckBox
            // 
            resources.ApplyResources(this.ExtraDataCheckBox, "ExtraDataCheckBox");
            this.ExtraDataCheckBox.Name = "ExtraDataCheckBox";
            this.ExtraDataCheckBox.UseVisualStyleBackColor = true;
            // 
            // dateGroupBox
            // 
            this.dateGroupBox.Controls.Add(this.CityTextEdit);
            this.dateGroupBox.Controls.Add(this.cityLabel);
            resources.ApplyResources(this.dateGroupBox, "dateGroupBox");
            this.dateGroupBox.Name = "dateGroupBox";
            this.dateGroupBox.TabStop = false;
            // 
            // CityTextEdit
            // 
            this.CityTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            resources.ApplyResources(this.CityTextEdit, "CityTextEdit");
            this.CityTextEdit.Name = "CityTextEdit";
            // 
            // cityLabel
            // 
            resources.ApplyResources(this.cityLabel, "cityLabel");
            this.cityLabel.Name = "cityLabel";
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.PartnerRoleTextEdit);
            this.groupBox2.Controls.Add(this.label1);
            this.groupBox2.Controls.Add(this.FirmRoleTextEdit);
            this.groupBox2.Controls.Add(this.FirmPositionLabel);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // PartnerRoleTextEdit
            // 
            this.PartnerRoleTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            resources.ApplyResources(this.PartnerRoleTextEdit, "PartnerRoleTextEdit");
            this.PartnerRoleTextEdit.Name = "PartnerRoleTextEdit";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // FirmRoleTextEdit
            // 
            this.FirmRoleTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            resources.ApplyResources(this.FirmRoleTextEdit, "FirmRoleTextEdit");
            this.FirmRoleTextEdit.Name = "FirmRoleTextEdit";
            // 
            // FirmPositionLabel
            // 
            resources.ApplyResources(this.FirmPositionLabel, "FirmPositionLabel");
            this.FirmPositionLabel.Name = "FirmPositionLabel";
            // 
            // OrderPage
            // 
            this.OrderPage.Controls.Add(this.ExtraDataCheckBox);
            this.OrderPage.Controls.Add(this.bodyLabel);
            this.OrderPage.Controls.Add(this.label6);
            this.OrderPage.Controls.Add(this.label5);
            this.OrderPage.Controls.Add(this.label10);
            this.OrderPage.Controls.Add(this.label9);
            this.OrderPage.Controls.Add(this.label7);
            this.OrderPage.Controls.Add(this.footerLabel);
            this.OrderPage.Controls.Add(this.label4);
            this.OrderPage.Controls.Add(this.label3);
            this.OrderPage.Controls.Add(this.label2);
            this.OrderPage.Controls.Add(this.headerLabel);
            resources.ApplyResources(this.OrderPage, "OrderPage");
            this.OrderPage.Name = "OrderPage";
            this.OrderPage.UseVisualStyleBackColor = true;
            // 
            // bodyLabel
            // 
            this.bodyLabel.BackColor = System.Drawing.Color.White;
            this.bodyLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.bodyLabel.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.bodyLabel, "bodyLabel");
            this.bodyLabel.Name = "bodyLabel";
            this.bodyLabel.Click += new System.EventHandler(this.bodyLabel_Click);
            // 
            // label10
            // 
            this.label10.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label10, "label10");
            this.label10.Name = "label10";
            // 
            // label9
            // 
            this.label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // footerLabel
            // 
            this.footerLabel.BackColor = System.Drawing.Color.White;
            this.footerLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.footerLabel.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.footerLabel, "footerLabel");
            this.footerLabel.Name = "footerLabel";
            this.footerLabel.Click += new System.EventHandler(this.footerLabel_Click);
            // 
            // label4
            // 
            this.label4.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label3
            // 
            this.label3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // headerLabel
            // 
            this.headerLabel.BackColor = System.Drawing.Color.White;
            this.headerLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.headerLabel.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.headerLabel, "headerLabel");
            this.headerLabel.Name = "headerLabel";
            this.headerLabel.Click += new System.EventHandler(this.headerLabel_Click);
            // 
            // tabControl
            // 
            this.tabControl.Controls.Add(this.tabPage0);
            this.tabControl.Controls.Add(this.tabPage1);
            this.tabControl.Controls.Add(this.tabPage2);
            resources.ApplyResources(this.tabControl, "tabControl");
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.SelectedIndexChanged += new System.EventHandler(this.tabControl_SelectedIndexChanged);
            // 
            // tabPage0
            // 
            this.tabPage0.Controls.Add(this.titleRichTextEdit);
            resources.ApplyResources(this.tabPage0, "tabPage0");
            this.tabPage0.Name = "tabPage0";
            this.tabPage0.UseVisualStyleBackColor = true;
            // 
            // titleRichTextEdit
            // 
            resources.ApplyResources(this.titleRichTextEdit, "titleRichTextEdit");
            this.titleRichTextEdit.AutoWordSelection = false;
            this.titleRichTextEdit.BackColor = System.Drawing.Color.White;
            this.titleRichTextEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.titleRichTextEdit.Name = "titleRichTextEdit";
            this.titleRichTextEdit.RichTextBox.AcceptsTab = true;
            this.titleRichTextEdit.RichTextBox.BackColor = System.Drawing.Color.White;
            this.titleRichTextEdit.RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.titleRichTextEdit.RichTextBox.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("titleRichTextEdit.RichTextBox.Dock")));
            this.titleRichTextEdit.RichTextBox.Font = ((System.Drawing.Font)(resources.GetObject("titleRichTextEdit.RichTextBox.Font")));
            this.titleRichTextEdit.RichTextBox.Location = ((System.Drawing.Point)(resources.GetObject("titleRichTextEdit.RichTextBox.Location")));
            this.titleRichTextEdit.RichTextBox.Name = "richTextBox";
            this.titleRichTextEdit.RichTextBox.Size = ((System.Drawing.Size)(resources.GetObject("titleRichTextEdit.RichTextBox.Size")));
            this.titleRichTextEdit.RichTextBox.TabIndex = ((int)(resources.GetObject("titleRichTextEdit.RichTextBox.TabIndex")));
            this.titleRichTextEdit.RtfText = "{\\rtf1\\ansi\\ansicpg1250\\deff0\\deflang1038{\\fonttbl{\\f0\\fnil\\fcharset238 Microso" +
    "ft Sans Serif;}}\r\n\\viewkind4\\uc1\\pard\\f0\\fs17\\par\r\n}\r\n";
            this.titleRichTextEdit.ShowToolbar = false;
            // 
            // 
            // 
            this.titleRichTextEdit.Toolbar.Appearance = ((System.Windows.Forms.ToolBarAppearance)(resources.GetObject("titleRichTextEdit.Toolbar.Appearance")));
            this.titleRichTextEdit.Toolbar.ButtonSize = ((System.Drawing.Size)(resources.GetObject("titleRichTextEdit.Toolbar.ButtonSize")));
            this.titleRichTextEdit.Toolbar.Divider = false;
            this.titleRichTextEdit.Toolbar.DropDownArrows = ((bool)(resources.GetObject("titleRichTextEdit.Toolbar.DropDownArrows")));
            this.titleRichTextEdit.Toolbar.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("titleRichTextEdit.Toolbar.ImeMode")));
            this.titleRichTextEdit.Toolbar.Location = ((System.Drawing.Point)(resources.GetObject("titleRichTextEdit.Toolbar.Location")));
            this.titleRichTextEdit.Toolbar.Margin = ((System.Windows.Forms.Padding)(resources.GetObject("titleRichTextEdit.Toolbar.Margin")));
            this.titleRichTextEdit.Toolbar.Name = "tb1";
            this.titleRichTextEdit.Toolbar.ShowToolTips = ((bool)(resources.GetObject("titleRichTextEdit.Toolbar.ShowToolTips")));
            this.titleRichTextEdit.Toolbar.Size = ((System.Drawing.Size)(resources.GetObject("titleRichTextEdit.Toolbar.Size")));
            this.titleRichTextEdit.Toolbar.TabIndex = ((int)(resources.GetObject("titleRichTextEdit.Toolbar.TabIndex")));
            this.titleRichTextEdit.Toolbar.Visible = ((bool)(resources.GetObject("titleRichTextEdit.Toolbar.Visible")));
            this.titleRichTextEdit.Value = resources.GetObject("titleRichTextEdit.Value");
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.bodyRichTextEdit);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // bodyRichTextEdit
            // 
            resources.ApplyResources(this.bodyRichTextEdit, "bodyRichTextEdit");
            this.bodyRichTextEdit.AutoWordSelection = false;
            this.bodyRichTextEdit.BackColor = System.Drawing.Color.White;
            this.bodyRichTextEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.bodyRichTextEdit.Name = "bodyRichTextEdit";
            this.bodyRichTextEdit.RichTextBox.AcceptsTab = true;
            this.bodyRichTextEdit.RichTextBox.BackColor = System.Drawing.Color.White;
            this.bodyRichTextEdit.RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.bodyRichTextEdit.RichTextBox.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("bodyRichTextEdit.RichTextBox.Dock")));
            this.bodyRichTextEdit.RichTextBox.Font = ((System.Drawing.Font)(resources.GetObject("bodyRichTextEdit.RichTextBox.Font")));
            this.bodyRichTextEdit.RichTextBox.Location = ((System.Drawing.Point)(resources.GetObject("bodyRichTextEdit.RichTextBox.Location")));
            this.bodyRichTextEdit.RichTextBox.Name = "richTextBox";
            this.bodyRichTextEdit.RichTextBox.Size = ((System.Drawing.Size)(resources.GetObject("bodyRichTextEdit.RichTextBox.Size")));
            this.bodyRichTextEdit.RichTextBox.TabIndex = ((int)(resources.GetObject("bodyRichTextEdit.RichTextBox.TabIndex")));
            this.bodyRichTextEdit.RtfText = "{\\rtf1\\ansi\\ansicpg1250\\deff0\\deflang1038{\\fonttbl{\\f0\\fnil\\fcharset238 Microso" +
    "ft Sans Serif;}}\r\n\\viewkind4\\uc1\\pard\\f0\\fs17\\par\r\n}\r\n";
            this.bodyRichTextEdit.ShowToolbar = false;
            // 
            // 
            // 
            this.bodyRichTextEdit.Toolbar.Appearance = ((System.Windows.Forms.ToolBarAppearance)(resources.GetObject("bodyRichTextEdit.Toolbar.Appearance")));
            this.bodyRichTextEdit.Toolbar.ButtonSize = ((System.Drawing.Size)(resources.GetObject("bodyRichTextEdit.Toolbar.ButtonSize")));
            this.bodyRichTextEdit.Toolbar.Divider = false;
            this.bodyRichTextEdit.Toolbar.DropDownArrows = ((bool)(resources.GetObject("bodyRichTextEdit.Toolbar.DropDownArrows")));
            this.bodyRichTextEdit.Toolbar.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("bodyRichTextEdit.Toolbar.ImeMode")));
            this.bodyRichTextEdit.Toolbar.Location = ((System.Drawing.Point)(resources.GetObject("bodyRichTextEdit.Toolbar.Location")));
            this.bodyRichTextEdit.Toolbar.Margin = ((System.Windows.Forms.Padding)(resources.GetObject("bodyRichTextEdit.Toolbar.Margin")));
            this.bodyRichTextEdit.Toolbar.Name = "tb1";
            this.bodyRichTextEdit.Toolbar.ShowToolTips = ((bool)(resources.GetObject("bodyRichTextEdit.Toolbar.ShowToolTips")));
            this.bodyRichTextEdit.Toolbar.Size = ((System.Drawing.Size)(resources.GetObject("bodyRichTextEdit.Toolbar.Size")));
            this.bodyRichTextEdit.Toolbar.TabIndex = ((int)(resources.GetObject("bodyRichTextEdit.Toolbar.TabIndex")));
            this.bodyRichTextEdit.Toolbar.Visible = ((bool)(resources.GetObject("bodyRichTextEdit.Toolbar.Visible")));
            this.bodyRichTextEdit.Value = resources.GetObject("bodyRichTextEdit.Value");
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.subsriberRichTextEdit);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // subsriberRichTextEdit
            // 
            resources.ApplyResources(this.subsriberRichTextEdit, "subsriberRichTextEdit");
            this.subsriberRichTextEdit.AutoWordSelection = false;
            this.subsriberRichTextEdit.BackColor = System.Drawing.Color.White;
            this.subsriberRichTextEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.subsriberRichTextEdit.Name = "subsriberRichTextEdit";
            this.subsriberRichTextEdit.RichTextBox.AcceptsTab = true;
            this.subsriberRichTextEdit.RichTextBox.BackColor = System.Drawing.Color.White;
            this.subsriberRichTextEdit.RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.subsriberRichTextEdit.RichTextBox.Dock = ((System.Windows.Forms.DockStyle)(resources.GetObject("subsriberRichTextEdit.RichTextBox.Dock")));
            this.subsriberRichTextEdit.RichTextBox.Font = ((System.Drawing.Font)(resources.GetObject("subsriberRichTextEdit.RichTextBox.Font")));
            this.subsriberRichTextEdit.RichTextBox.Location = ((System.Drawing.Point)(resources.GetObject("subsriberRichTextEdit.RichTextBox.Location")));
            this.subsriberRichTextEdit.RichTextBox.Name = "richTextBox";
            this.subsriberRichTextEdit.RichTextBox.Size = ((System.Drawing.Size)(resources.GetObject("subsriberRichTextEdit.RichTextBox.Size")));
            this.subsriberRichTextEdit.RichTextBox.TabIndex = ((int)(resources.GetObject("subsriberRichTextEdit.RichTextBox.TabIndex")));
            this.subsriberRichTextEdit.RtfText = "{\\rtf1\\ansi\\ansicpg1250\\deff0\\deflang1038{\\fonttbl{\\f0\\fnil\\fcharset238 Microso" +
    "ft Sans Serif;}}\r\n\\viewkind4\\uc1\\pard\\f0\\fs17\\par\r\n}\r\n";
            this.subsriberRichTextEdit.ShowToolbar = false;
            // 
            // 
            // 
            this.subsriberRichTextEdit.Toolbar.Appearance = ((System.Windows.Forms.ToolBarAppearance)(resources.GetObject("subsriberRichTextEdit.Toolbar.Appearance")));
            this.subsriberRichTextEdit.Toolbar.ButtonSize = ((System.Drawing.Size)(resources.GetObject("subsriberRichTextEdit.Toolbar.ButtonSize")));
            this.subsriberRichTextEdit.Toolbar.Divider = false;
            this.subsriberRichTextEdit.Toolbar.DropDownArrows = ((bool)(resources.GetObject("subsriberRichTextEdit.Toolbar.DropDownArrows")));
            this.subsriberRichTextEdit.Toolbar.ImeMode = ((System.Windows.Forms.ImeMode)(resources.GetObject("subsriberRichTextEdit.Toolbar.ImeMode")));
            this.subsriberRichTextEdit.Toolbar.Location = ((System.Drawing.Point)(resources.GetObject("subsriberRichTextEdit.Toolbar.Location")));
            this.subsriberRichTextEdit.Toolbar.Margin = ((System.Windows.Forms.Padding)(resources.GetObject("subsriberRichTextEdit.Toolbar.Margin")));
            this.subsriberRichTextEdit.Toolbar.Name = "tb1";
            this.subsriberRichTextEdit.Toolbar.ShowToolTips = ((bool)(resources.GetObject("subsriberRichTextEdit.Toolbar.ShowToolTips")));
            this.subsriberRichTextEdit.Toolbar.Size = ((System.Drawing.Size)(resources.GetObject("subsriberRichTextEdit.Toolbar.Size")));
            this.subsriberRichTextEdit.Toolbar.TabIndex = ((int)(resources.GetObject("subsriberRichTextEdit.Toolbar.TabIndex")));
            this.subsriberRichTextEdit.Toolbar.Visible = ((bool)(resources.GetObject("subsriberRichTextEdit.Toolbar.Visible")));
            this.subsriberRichTextEdit.Value = resources.GetObject("subsriberRichTextEdit.Value");
            // 
            // namePanel
            // 
            this.namePanel.Controls.Add(this.nameLabel);
            this.namePanel.Controls.Add(this.contractNameTextEdit);
            resources.ApplyResources(this.namePanel, "namePanel");
            this.namePanel.Name = "namePanel";
            // 
            // nameLabel
            // 
            resources.ApplyResources(this.nameLabel, "nameLabel");
            this.nameLabel.Name = "nameLabel";
            // 
            // contractNameTextEdit
            // 
            this.contractNameTextEdit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append;
            resources.ApplyResources(this.contractNameTextEdit, "contractNameTextEdit");
            this.contractNameTextEdit.Name = "contractNameTextEdit";
            // 
            // SepPanel
            // 
            this.SepPanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(173)))), ((int)(((byte)(168)))), ((int)(((byte)(150)))));
            resources.ApplyResources(this.SepPanel, "SepPanel");
            this.SepPanel.Name = "SepPanel";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.headerPanel);
            this.panel1.Controls.Add(this.bodyPanel);
            this.panel1.Controls.Add(this.subscriberPanel);
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Name = "panel1";
            // 
            // headerPanel
            // 
            this.headerPanel.BackgroundImage = global::Gardatra.Conto.ContractRegistry.Properties.Resources.arrow_left;
            resources.ApplyResources(this.headerPanel, "headerPanel");
            this.headerPanel.Name = "headerPanel";
            // 
            // bodyPanel
            // 
            this.bodyPanel.BackgroundImage = global::Gardatra.Conto.ContractRegistry.Properties.Resources.arrow_left;
            resources.ApplyResources(this.bodyPanel, "bodyPanel");
            this.bodyPanel.Name = "bodyPanel";
            // 
            // subscriberPanel
            // 
            this.subscriberPanel.BackgroundImage = global::Gardatra.Conto.ContractRegistry.Properties.Resources.arrow_left;
            resources.ApplyResources(this.subscriberPanel, "subscriberPanel");
            this.subscriberPanel.Name = "subscriberPanel";
            // 
            // ImportMenuStrip
            // 
            this.ImportMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SaveToolStripMenuItem,
            this.SaveNewToolStripMenuItem,
            this.DeleteToolStripMenuItem});
            this.ImportMenuStrip.Name = "ImportMenuStrip";
            resources.ApplyResources(this.ImportMenuStrip, "ImportMenuStrip");
            // 
            // SaveToolStripMenuItem
            // 
            this.SaveToolStripMenuItem.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.rec_save;
            resources.ApplyResources(this.SaveToolStripMenuItem, "SaveToolStripMenuItem");
            this.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem";
            // 
            // SaveNewToolStripMenuItem
            // 
            this.SaveNewToolStripMenuItem.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.rec_new;
            resources.ApplyResources(this.SaveNewToolStripMenuItem, "SaveNewToolStripMenuItem");
            this.SaveNewToolStripMenuItem.Name = "SaveNewToolStripMenuItem";
            // 
            // DeleteToolStripMenuItem
            // 
            this.DeleteToolStripMenuItem.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.rec_cancel;
            this.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem";
            resources.ApplyResources(this.DeleteToolStripMenuItem, "DeleteToolStripMenuItem");
            // 
            // contractTextDialogParamDataSet
            // 
            this.contractTextDialogParamDataSet.DataSetName = "ContractTextDialogParamDataSet";
            this.contractTextDialogParamDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // paramBindingSource
            // 
            this.paramBindingSource.DataMember = "Param";
            this.paramBindingSource.DataSource = this.contractTextDialogParamDataSet;
            // 
            // label5
            // 
            this.label5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // ContractTextDialog
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ContractTextDialog";
            this.ShowFormStateMenu = false;
            this.ShowInfoLabel = false;
            this.Shown += new System.EventHandler(this.ContractTextDialog_Shown);
            this.Load += new System.EventHandler(this.ContractTextDialog_Load);
            this.Controls.SetChildIndex(this.MainPanel, 0);
            ((System.ComponentModel.ISupportInitialize)(this.FunctionPanel)).EndInit();
            this.FunctionPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.DataPanel)).EndInit();
            this.DataPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ButtonsPanel)).EndInit();
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.ParamPage.ResumeLayout(false);
            this.fontGroupBox.ResumeLayout(false);
            this.fontGroupBox.PerformLayout();
            this.ExtraDataGroupBox.ResumeLayout(false);
            this.ExtraDataGroupBox.PerformLayout();
            this.dateGroupBox.ResumeLayout(false);
            this.dateGroupBox.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.OrderPage.ResumeLayout(false);
            this.OrderPage.PerformLayout();
            this.tabControl.ResumeLayout(false);
            this.tabPage0.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.namePanel.ResumeLayout(false);
            this.namePanel.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.ImportMenuStrip.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogParamDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.paramBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
