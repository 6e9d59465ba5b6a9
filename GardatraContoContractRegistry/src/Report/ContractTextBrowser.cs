/*
 * Shows and edits named entries kept as one XML string in a single PluginParam row, which is found
 * by a fixed Guid. Refill loads that row through the table adapter and parses its XML into the
 * Param and ParamItem tables. The grid is bound to Param, or Refill creates an empty row when the
 * key is not yet stored. Opening or inserting goes through ContractTextDialog, then refills and
 * reselects the entry by Id. Deleting removes the entry's rows, serializes the whole set back to
 * XML and saves it in a transaction on the form's connection.
 */
namespace Gardatra.Conto.ContractRegistry.Report
{
	using System;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Data;
	using System.Data.SqlClient;
	using System.IO;
	using Lorlalia.Util;
	using Gardatra.Base;
	using Gardatra.Conto.Login;
	using Gardatra.Profile;
	using Gardatra.Conto.ContractRegistry.Report;
	using Gardatra.Util;

	public class ContractTextBrowser : BrowserBase
	{
		private Gardatra.Custom.BrowserToolStrip browserToolStrip;
		private Gardatra.Custom.CBrowserGrid Browser;
		private System.Windows.Forms.DataGridViewImageColumn dataGridViewImageColumn1;
		private ContractTextDialogDataSet contractTextDialogDataSet;
		private BindingSource pluginParamBindingSource;
		private ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter pluginParamTableAdapter;
		private BindingSource paramBindingSource;
		private ContractTextDialogParamDataSet contractTextDialogParamDataSet;
		private DataGridViewTextBoxColumn nameColumn;
		private DataGridViewTextBoxColumn idColumn;
		/// <summary>
		/// Id of the entry that SetPrimaryKey selects after a refill; InvokeDetailDialog sets it
		/// from its argument and again from the dialog's result.
		/// </summary>
		private int mFormatId = 1;

		/// <summary>
		/// Key of the one PluginParam row holding the XML: Refill reads it and creates it when
		/// absent, and the delete handler writes to it.
		/// </summary>
		private Guid guid = new Guid("76cfddf1-e477-4e39-9263-a03cf4754f61");

		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		#region Über- und Unterklassen überschriebene Methoden

		public ContractTextBrowser()
		{
			
			InitializeComponent();
			SetConnection();
		}

        /// <summary>
        /// The grid is sorted by name and the header glyph is set by hand before the first load, so
        /// rows arrive already in that order.
        /// </summary>
        private void Browser_Load(object sender, EventArgs e)
        {
            
            // Make default order by
            Browser.Sort(nameColumn, System.ComponentModel.ListSortDirection.Ascending);
            // Show Sort Order
            this.nameColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.Ascending;
            Refill();

        }

        /// <summary>
        /// Refill also runs after the dialog closes with OK, on refresh and after every delete
        /// attempt.
        /// </summary>
        private void Refill()
        {
            Browser.SuspendLayout();

            // Both XML-backed tables are emptied first so entries from an earlier load don't
            // linger next to the ones read now.
            this.contractTextDialogParamDataSet.ParamItem.Clear();
            this.contractTextDialogParamDataSet.Param.Clear();
            
            //Fill params xml
            this.pluginParamTableAdapter.Fill(this.contractTextDialogDataSet.PluginParam, guid);

            // Only the first row is used; a non-string Value (such as a database null) or an empty
            // string leaves the grid empty.
            if (this.contractTextDialogDataSet.PluginParam.Rows.Count > 0)
            {
                object val = this.contractTextDialogDataSet.PluginParam.Rows[0]["Value"];
                if (val is string)
                {
                    string xml = (string)val;
                    if (!string.IsNullOrEmpty(xml))
                    {
                        try
                        {
                            PluginParam.ReadXml(this.contractTextDialogParamDataSet, xml);
                        }
                        catch (Exception ex)
                        {
                            // A parse failure is only reported; the tables keep whatever the
                            // reader had put in them.
                            CMessageBox.Warning(this, ex);
                        }
                    }
                }
            }
            else
            {
                //Create
                ContractTextDialogDataSet.PluginParamRow pluginParamRow = this.contractTextDialogDataSet.PluginParam.NewPluginParamRow();
                // With no stored row for the key, an empty one is inserted and saved at once, so
                // later loads find it and the delete handler has a row 0 to write into.
                pluginParamRow.Id = guid;
                pluginParamRow.Value = string.Empty;
                this.contractTextDialogDataSet.PluginParam.AddPluginParamRow(pluginParamRow);
                this.pluginParamTableAdapter.Update(this.contractTextDialogDataSet.PluginParam);
            }

            Browser.ResumeLayout(false);
        }

        /// <summary>
        /// Returns true only when the user confirms the dialog and no InvalidValueException is
        /// thrown; a missing detail right stops it before any dialog opens.
        /// </summary>
        private bool InvokeDetailDialog(int iFormatId)
		{
            if (!ContoUser.HasDetailRight(Locals.DataSpaceName))
            {                
                CMessageBox.NoRights(this);
                return false;
            }

            mFormatId = iFormatId;

            RecResults iResult = RecResults.Invalid;
            try
            {

                // Erstellt den Dialog zum Hinzufuegen bzw. Editieren der Datensatzes
                // mit der ValueId <iFormatId>.

                var dlg = new ContractTextDialog();

                dlg.FormatId = iFormatId;

                // Insert passes 0, so any id below 1 opens the dialog as a new record.
                if (iFormatId < 1)
                {
                    dlg.IsNewRec = true;
                }

                // Oeffnet den Dialog.
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // The dialog's FormatId may differ from the argument, such as the id of a
                    // newly added entry, and it becomes the row selected after the reload.
                    this.mFormatId = dlg.FormatId;

                    Refill();

                    // Selektiert den hinzugefuegten bzw. editierten Datensatz.
                    SetPrimaryKey();
                    iResult = RecResults.Ok;
                }
                else
                {
                    // Cancelling returns at once, so no result message is shown.
                    return false;
                }
            }
            catch (InvalidValueException ex)
            {                
                // iResult stays Invalid here, so ShowRecDetailResult reports failure and the
                // method returns false.
                CMessageBox.Warning(ex.Message);
            }

            ShowRecDetailResult(iResult);

            return (iResult == RecResults.Ok);
        }

        private void SetPrimaryKey()
        {
            // Setzen der Position wird zurueckgesetzt, deswegen SuspendLayout.
            Browser.SuspendLayout();
            // The binding source is searched on the Id column for mFormatId, and its position
            // moves the grid's current row.
            this.paramBindingSource.Position = this.paramBindingSource.Find("Id", mFormatId);
            Browser.ResumeLayout(false);
        }

        private void Browser_RecDeleteCommand(object sender, EventArgs e)
        {
            // FormatId is 0 when no row is current, so delete does nothing without a selection.
            if (this.FormatId < 1) return;
			// Abfrage aus Sicherheitsgründen
			String currentRecInfo = Browser.GetCurrentRecInfo();
			if(! ConfirmRecDelete(currentRecInfo)) return;
            RecResults iResult = RecResults.Invalid;

            try
            {
                // The connection is closed again only if this handler opened it, leaving an
                // already open connection as it was found.
                bool wasClosed = false;
                //Open
                if (this.Connection.State == ConnectionState.Closed)
                {
                    this.Connection.Open();
                    wasClosed = true;
                }

                //Begin Transaction
                SqlTransaction trans = this.Connection.BeginTransaction();
                try
                {
                    // The grid's current row supplies the id; the Param rows below are matched on
                    // Id and the ParamItem rows on ParamId, so an entry's items are removed with
                    // it.
                    int id = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                 
                    //Delete
                    for (int i = 0; i < this.contractTextDialogParamDataSet.Param.Rows.Count; i++)
                    {

                        if ((int)this.contractTextDialogParamDataSet.Param.Rows[i][this.contractTextDialogParamDataSet.Param.IdColumn] == id)
                        {
                            this.contractTextDialogParamDataSet.Param.Rows[i].Delete();
                        }
                    }
                    for (int i = 0; i < this.contractTextDialogParamDataSet.ParamItem.Rows.Count; i++)
                    {

                        if ((int)this.contractTextDialogParamDataSet.ParamItem.Rows[i][this.contractTextDialogParamDataSet.ParamItem.ParamIdColumn] == id)
                        {
                            this.contractTextDialogParamDataSet.ParamItem.Rows[i].Delete();
                        }
                    }

                    //Write Xml
                    StringWriter sw = new StringWriter();
                    // The schema is written with the data so a later read can rebuild the table
                    // structure from the stored string.
                    this.contractTextDialogParamDataSet.WriteXml(sw, System.Data.XmlWriteMode.WriteSchema);
                    this.contractTextDialogDataSet.PluginParam.Rows[0]["Value"] = sw;
                    // The adapter is given the open connection and the transaction so its update
                    // is part of trans and is undone by the rollback.
                    this.pluginParamTableAdapter.Connection = this.Connection;
                    this.pluginParamTableAdapter.Transaction = trans;
                    this.pluginParamTableAdapter.Update(this.contractTextDialogDataSet.PluginParam);
                    // Set before Commit; the catch block puts it back to Invalid when anything
                    // fails.
                    iResult = RecResults.Ok;

                    //Commit
                    trans.Commit();
                }
                catch (Exception ex)
                {
                    //Rollback
                    trans.Rollback();
                    iResult = RecResults.Invalid;
                    // The rethrow reaches the outer handlers: SQL errors are shown as a warning
                    // and other errors as a save error.
                    throw ex;
                }
                finally
                {
                    if (wasClosed)
                    {
                        this.Connection.Close();
                    }

                }

            }
            catch (SqlException sqlEx)
            {                
                CMessageBox.Warning(this,sqlEx);
            }
            catch (Exception ex)
            {                
                CMessageBox.Error(this, CMessageBox.MsgErrSave, ex.Message);
            }

            //Refill
            Browser.SuspendLayout();
            // The reload runs whether or not the save succeeded, so the grid shows what is stored
            // rather than the rows deleted in memory.
            this.Refill();
            Browser.ResumeLayout(false);

            // The record info was captured before deleting, so the message can still name the
            // removed entry.
            ShowRecDeleteResult(iResult, currentRecInfo);

        }

        private void Browser_RecOpenCommand(object sender, EventArgs e)
        {
			// Without a current row there is no id to open.
			if (Browser.CurrentRow == null) return;
            InvokeDetailDialog((int)Browser.CurrentRow.Cells[this.idColumn.Index].Value);
        }

        private void Browser_RecInsertCommand(object sender, EventArgs e)
        {
            InvokeDetailDialog(0);
        }

        private void Browser_RecRefreshCommand(object sender, EventArgs e)
        {
            Refill();
        }
        
        private void Browser_RecSelectCommand(object sender, EventArgs e)
        {
            // Selecting a row acts like pressing OK only while the OK button is shown.
            if (OkBtn.Visible)
            {
                OkBtn_Click(sender, e);
            }
        }

        /// <summary>
        /// Id of the grid's current row, or 0 when there is none; the cell value is cast directly
        /// to int.
        /// </summary>
        public int FormatId
        {
            get
            {
                int id = 0;
                if (Browser.CurrentRow != null)
                {
                    id = (int)Browser.CurrentRow.Cells[this.idColumn.Index].Value;
                }                
                return id;
            }
        }

        /// <summary>
        /// Name of the grid's current row, or an empty string when there is none.
        /// </summary>
        public string FormatName
        {
            get
            {
                string name = string.Empty;
                if (Browser.CurrentRow != null)
                {
                    name = (string)Browser.CurrentRow.Cells[this.nameColumn.Index].Value;
                }                
                return name;
            }
        }

		#endregion

        
        /// <summary> 
        /// Die verwendeten Ressourcen bereinigen.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #region Vom Windows Form-Designer generierter Code

        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ContractTextBrowser));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            this.browserToolStrip = new Gardatra.Custom.BrowserToolStrip();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.idColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.paramBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractTextDialogParamDataSet = new Gardatra.Conto.ContractRegistry.Report.ContractTextDialogParamDataSet();
            this.dataGridViewImageColumn1 = new System.Windows.Forms.DataGridViewImageColumn();
            this.contractTextDialogDataSet = new Gardatra.Conto.ContractRegistry.Report.ContractTextDialogDataSet();
            this.pluginParamBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.pluginParamTableAdapter = new Gardatra.Conto.ContractRegistry.Report.ContractTextDialogDataSetTableAdapters.PluginParamTableAdapter();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.FilterPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.paramBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogParamDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogDataSet)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            resources.ApplyResources(this.FunctionPanel, "FunctionPanel");
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            resources.ApplyResources(this.DataPanel, "DataPanel");
            // 
            // ButtonsPanel
            // 
            resources.ApplyResources(this.ButtonsPanel, "ButtonsPanel");
            this.formManager.FormRefresh += new System.EventHandler(this.Browser_RecRefreshCommand);
            // 
            // FilterPanel
            // 
            this.FilterPanel.Controls.Add(this.browserToolStrip);
            resources.ApplyResources(this.FilterPanel, "FilterPanel");
            this.FilterPanel.Controls.SetChildIndex(this.browserToolStrip, 0);
            // 
            // SelectPanel
            // 
            resources.ApplyResources(this.SelectPanel, "SelectPanel");
            // 
            // MainPanel
            // 
            resources.ApplyResources(this.MainPanel, "MainPanel");
            // 
            // browserToolStrip
            // 
            this.browserToolStrip.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.browserToolStrip.BrowserGrid = this.Browser;
            this.browserToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            resources.ApplyResources(this.browserToolStrip, "browserToolStrip");
            this.browserToolStrip.Name = "browserToolStrip";
            this.browserToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            // 
            // Browser
            // 
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(237)))), ((int)(((byte)(232)))), ((int)(((byte)(216)))));
            this.Browser.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.Browser.AutoGenerateColumns = false;
            this.Browser.BackgroundColor = System.Drawing.Color.White;
            this.Browser.BorderStyle = System.Windows.Forms.BorderStyle.None;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Tahoma", 8.25F);
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.Browser.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.Browser.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Browser.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.nameColumn,
            this.idColumn});
            this.Browser.DataSource = this.paramBindingSource;
            resources.ApplyResources(this.Browser, "Browser");
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.TopCount = 100;
            this.Browser.RecSelectCommand += new System.EventHandler(this.Browser_RecSelectCommand);
            this.Browser.RecOpenCommand += new System.EventHandler(this.Browser_RecOpenCommand);
            this.Browser.RecInsertCommand += new System.EventHandler(this.Browser_RecInsertCommand);
            this.Browser.RecRefreshCommand += new System.EventHandler(this.Browser_RecRefreshCommand);
            this.Browser.RecDeleteCommand += new System.EventHandler(this.Browser_RecDeleteCommand);
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            resources.ApplyResources(this.nameColumn, "nameColumn");
            this.nameColumn.Name = "nameColumn";
            // 
            // idColumn
            // 
            this.idColumn.DataPropertyName = "Id";
            resources.ApplyResources(this.idColumn, "idColumn");
            this.idColumn.Name = "idColumn";
            // 
            // paramBindingSource
            // 
            this.paramBindingSource.DataMember = "Param";
            this.paramBindingSource.DataSource = this.contractTextDialogParamDataSet;
            // 
            // contractTextDialogParamDataSet
            // 
            this.contractTextDialogParamDataSet.DataSetName = "ContractTextDialogParamDataSet";
            this.contractTextDialogParamDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // dataGridViewImageColumn1
            // 
            this.dataGridViewImageColumn1.DataPropertyName = "timestamp";
            resources.ApplyResources(this.dataGridViewImageColumn1, "dataGridViewImageColumn1");
            this.dataGridViewImageColumn1.Name = "dataGridViewImageColumn1";
            this.dataGridViewImageColumn1.ReadOnly = true;
            // 
            // contractTextDialogDataSet
            // 
            this.contractTextDialogDataSet.DataSetName = "ContractTextDialogDataSet";
            this.contractTextDialogDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // pluginParamBindingSource
            // 
            this.pluginParamBindingSource.DataMember = "PluginParam";
            this.pluginParamBindingSource.DataSource = this.contractTextDialogDataSet;
            // 
            // pluginParamTableAdapter
            // 
            this.pluginParamTableAdapter.ClearBeforeFill = true;
            // 
            // ContractTextBrowser
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.KeyPreview = true;
            this.Name = "ContractTextBrowser";
            this.ShowInfoLabel = false;
            this.Load += new System.EventHandler(this.Browser_Load);
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.ButtonsPanel.ResumeLayout(false);
            this.FilterPanel.ResumeLayout(false);
            this.FilterPanel.PerformLayout();
            this.MainPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.browserToolStrip)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.paramBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogParamDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractTextDialogDataSet)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pluginParamBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

    }
}
