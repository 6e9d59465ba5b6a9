/*
 * Lists the contracts waiting for the logged-in user's approval, lets the user switch each one
 * between approved and not approved in the grid, and saves all of them when the action is
 * confirmed. The constructor builds the controls, calls base.SetConnection and shows the user's
 * name. SafeLoad then fills the browser table for the user's id. The toolbar button edits the date
 * held in the grid row. OnPerformAction walks the browser rows and, for each one, reloads the
 * matching record into a second table of the same data set, copies the date and flag across, saves
 * it and adds a history entry.
 */
using System;
using System.Windows.Forms;
using Gardatra.Conto.Login;
using System.Collections.Generic;
using Gardatra.Base;
using System.Data.SqlClient;
using Gardatra.Conto.ContractRegistry.ContractPassingDataSetTableAdapters;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// Runs as an ActionBase window: the base calls SafeLoad to load data and OnPerformAction when
    /// the user starts the action.
    /// </summary>
    public class ContractPassing : ActionBase
    {
        private GroupBox UserGroupBox;
        private Gardatra.Custom.BrowserToolStrip browserTools;
        private Label UserTextLabel;
        private Label UserLabel;
        private Panel SepPanel;
        private Panel SepaeratePanel;
        private Gardatra.Custom.CBrowserGrid Browser;
        private ContractPassingDataSetTableAdapters.CheckLicencingTableAdapter checkLicencingTableAdapter = new CheckLicencingTableAdapter();

        private System.ComponentModel.IContainer components = null;

        public ContractPassing()
        {
            InitializeComponent();
            base.SetConnection();
            // The same ContoUser also supplies the Id that SafeLoad filters by and that the
            // history entries record.
            UserTextLabel.Text = ContoUser.FullName;
        }

        /// <summary>
        /// Loads only the contracts waiting for the logged-in user's approval, keyed by their id.
        /// </summary>
        protected override void SafeLoad()
        {
            // ClearBeforeFill is set in InitializeComponent, so every fill replaces the listed
            // rows instead of appending to them.
            this.contractLicensingBrowserTableAdapter.Fill(this.contractPassingDataSet.ContractLicensingBrowser,ContoUser.Id);            
        }

        private void ContractPassingBtn_Click(object sender, EventArgs e)
        {
            // With an empty list there is no current row, so the click does nothing.
            if (Browser.CurrentRow == null)
            {
                return;
            }
            // Toggles the approval in memory only: a date becomes null, and null becomes today's
            // date. Nothing is saved until the action is confirmed.
            if (Browser.CurrentRow.Cells[licencingDateColumn.Index].Value is DateTime)
            {
                // The grid and this column are read-only to the user, so this button is the only
                // way to change a date. The bound column carries the value into the
                // ContractLicensingBrowser row, which OnPerformAction later reads.
                Browser.CurrentRow.Cells[licencingDateColumn.Index].Value = DBNull.Value;
            }
            else
            {
                // DateTime.Today has no time part, so the saved approval date is midnight of the
                // current day.
                Browser.CurrentRow.Cells[licencingDateColumn.Index].Value = DateTime.Today;
            }
        }

        protected override void OnPerformAction()
        {
            // Any answer other than No, including closing the dialog, starts the save.
            if (CMessageBox.Show(this, "Művelet indulhat?", string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.No)
            {
                ContractPassingDataSet.ContractLicensingRow ConRow = null;
                try
                {
                    // Every listed row is written back, changed or not, so each contract's
                    // approval flag and date end up matching the grid at the moment of
                    // confirmation.
                    foreach (ContractPassingDataSet.ContractLicensingBrowserRow item in contractPassingDataSet.ContractLicensingBrowser.Rows)
                    {
                        // Because ClearBeforeFill is set, the ContractLicensing table holds only
                        // the rows for this Id. The count check below depends on that.
                        this.contractLicensingTableAdapter.Fill(this.contractPassingDataSet.ContractLicensing, item.Id);
                        // Rows whose id does not load exactly one record are skipped silently,
                        // with no save and no history entry.
                        if (contractPassingDataSet.ContractLicensing.Rows.Count == 1)
                        {
                            ConRow = (ContractPassingDataSet.ContractLicensingRow)contractPassingDataSet.ContractLicensing.Rows[0];
                            // A null date in the grid means not approved; any date means approved,
                            // so the flag always follows the date.
                            if (item.IsLicencingDateNull())
                            {
                                ConRow.SetLicencingDateNull();
                                ConRow.IsLicenced = false;
                            }
                            else 
                            {
                                ConRow.LicencingDate = item.LicencingDate;
                                ConRow.IsLicenced = true;
                            }
                            this.contractLicensingTableAdapter.Update(contractPassingDataSet.ContractLicensing);

                            #region LOG
                            // A failure while writing the history entry is swallowed, so the
                            // approval already saved for this contract stands and the loop goes
                            // on.
                            try
                            {
                                string sUzenet = string.Empty;
                                ContractLog log = new ContractLog();
                                sUzenet += "Végrehajtott funkció: szerződés engedélyezése: " + item.Name;
                                // Contracts are looked up by item.Id, but the history entry is
                                // keyed by item.ContractId, the other hidden column in the grid.
                                log.AddNewLog(item.ContractId, ContoUser.Id, sUzenet);
                            }
                            catch
                            {
                            }
                            #endregion

                        }
                    }
                    // Reached only if every Fill and Update succeeded.
                    CMessageBox.Success();
                    // Reloading clears the edits made in the grid and shows only contracts still
                    // awaiting this user, so approved ones drop out of the list.
                    this.contractLicensingBrowserTableAdapter.Fill(this.contractPassingDataSet.ContractLicensingBrowser,ContoUser.Id); 
                }
                catch (Exception e)
                {
                    // An exception from Fill or Update ends the loop. Contracts saved before it
                    // stay saved and later ones are not written. The grid is not reloaded, so the
                    // user's edits remain on screen.
                    CMessageBox.Warning(this,e.Message);
                }
            }
        }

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
        /// The Id and ContractId columns are hidden but still bound, so each grid row keeps both
        /// keys that OnPerformAction uses.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.browserTools = new Gardatra.Custom.BrowserToolStrip();
            this.Browser = new Gardatra.Custom.CBrowserGrid();
            this.contractLicensingBrowserBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractPassingDataSet = new Gardatra.Conto.ContractRegistry.ContractPassingDataSet();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ContractPassingBtn = new System.Windows.Forms.ToolStripButton();
            this.UserGroupBox = new System.Windows.Forms.GroupBox();
            this.UserTextLabel = new System.Windows.Forms.Label();
            this.UserLabel = new System.Windows.Forms.Label();
            this.SepPanel = new System.Windows.Forms.Panel();
            this.SepaeratePanel = new System.Windows.Forms.Panel();
            this.contractLicensingBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.contractLicensingTableAdapter = new global::Gardatra.Conto.ContractRegistry.ContractPassingDataSetTableAdapters.ContractLicensingTableAdapter();
            this.contractLicensingBrowserTableAdapter = new global::Gardatra.Conto.ContractRegistry.ContractPassingDataSetTableAdapters.ContractLicensingBrowserTableAdapter();
            this.nameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.partnerNameColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.deadLineColumn = new Gardatra.Custom.DateColumn();
            this.licencingDateColumn = new Gardatra.Custom.DateColumn();
            this.idColumn = new Gardatra.Custom.IdentityColumn();
            this.contractIdColumn = new Gardatra.Custom.IdentityColumn();
            this.FunctionPanel.SuspendLayout();
            this.DataPanel.SuspendLayout();
            this.ButtonsPanel.SuspendLayout();
            this.MainPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.browserTools)).BeginInit();
            this.browserTools.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBrowserBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractPassingDataSet)).BeginInit();
            this.UserGroupBox.SuspendLayout();
            this.SepPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // FunctionPanel
            // 
            this.FunctionPanel.Location = new System.Drawing.Point(0, 306);
            this.FunctionPanel.Size = new System.Drawing.Size(520, 39);
            // 
            // DataPanel
            // 
            this.DataPanel.Controls.Add(this.Browser);
            this.DataPanel.Controls.Add(this.SepaeratePanel);
            this.DataPanel.Controls.Add(this.browserTools);
            this.DataPanel.Location = new System.Drawing.Point(0, 48);
            this.DataPanel.Size = new System.Drawing.Size(520, 258);
            // 
            // ButtonsPanel
            // 
            this.ButtonsPanel.Location = new System.Drawing.Point(333, 1);
            // 
            // FunctionSeparatorPanel
            // 
            this.FunctionSeparatorPanel.Size = new System.Drawing.Size(520, 1);
            // 
            // MainPanel
            // 
            this.MainPanel.Controls.Add(this.SepPanel);
            this.MainPanel.Size = new System.Drawing.Size(520, 345);
            this.MainPanel.Controls.SetChildIndex(this.FunctionPanel, 0);
            this.MainPanel.Controls.SetChildIndex(this.SepPanel, 0);
            this.MainPanel.Controls.SetChildIndex(this.DataPanel, 0);
            // 
            // browserTools
            // 
            this.browserTools.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(249)))), ((int)(((byte)(247)))), ((int)(((byte)(242)))));
            this.browserTools.BrowserGrid = this.Browser;
            this.browserTools.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.browserTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.browserTools.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator1,
            this.ContractPassingBtn});
            this.browserTools.Location = new System.Drawing.Point(0, 233);
            this.browserTools.Name = "browserTools";
            this.browserTools.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.browserTools.Size = new System.Drawing.Size(520, 25);
            this.browserTools.TabIndex = 2;
            this.browserTools.Text = "browserToolStrip1";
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
            this.nameColumn,
            this.partnerNameColumn,
            this.deadLineColumn,
            this.licencingDateColumn,
            this.idColumn,
            this.contractIdColumn});
            this.Browser.DataSource = this.contractLicensingBrowserBindingSource;
            this.Browser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Browser.Location = new System.Drawing.Point(0, 0);
            this.Browser.MultiSelect = false;
            this.Browser.Name = "Browser";
            this.Browser.ReadOnly = true;
            this.Browser.ShowDelete = false;
            this.Browser.ShowInsert = false;
            this.Browser.ShowOpen = false;
            this.Browser.ShowRefresh = false;
            this.Browser.Size = new System.Drawing.Size(520, 232);
            this.Browser.TabIndex = 3;
            // 
            // contractLicensingBrowserBindingSource
            // 
            this.contractLicensingBrowserBindingSource.DataMember = "ContractLicensingBrowser";
            this.contractLicensingBrowserBindingSource.DataSource = this.contractPassingDataSet;
            // 
            // contractPassingDataSet
            // 
            this.contractPassingDataSet.DataSetName = "ContractPassingDataSet";
            this.contractPassingDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // ContractPassingBtn
            // 
            this.ContractPassingBtn.Image = global::Gardatra.Conto.ContractRegistry.Properties.Resources.select_disable_single;
            this.ContractPassingBtn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.ContractPassingBtn.Name = "ContractPassingBtn";
            this.ContractPassingBtn.Size = new System.Drawing.Size(207, 22);
            this.ContractPassingBtn.Text = "Szerződés engedélyezés/visszavonás";
            this.ContractPassingBtn.Click += new System.EventHandler(this.ContractPassingBtn_Click);
            // 
            // UserGroupBox
            // 
            this.UserGroupBox.Controls.Add(this.UserTextLabel);
            this.UserGroupBox.Controls.Add(this.UserLabel);
            this.UserGroupBox.Dock = System.Windows.Forms.DockStyle.Top;
            this.UserGroupBox.Location = new System.Drawing.Point(6, 3);
            this.UserGroupBox.Name = "UserGroupBox";
            this.UserGroupBox.Size = new System.Drawing.Size(508, 37);
            this.UserGroupBox.TabIndex = 3;
            this.UserGroupBox.TabStop = false;
            // 
            // UserTextLabel
            // 
            this.UserTextLabel.AutoSize = true;
            this.UserTextLabel.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.UserTextLabel.Location = new System.Drawing.Point(80, 14);
            this.UserTextLabel.Name = "UserTextLabel";
            this.UserTextLabel.Size = new System.Drawing.Size(12, 14);
            this.UserTextLabel.TabIndex = 1;
            this.UserTextLabel.Text = "-";
            // 
            // UserLabel
            // 
            this.UserLabel.AutoSize = true;
            this.UserLabel.Location = new System.Drawing.Point(6, 14);
            this.UserLabel.Name = "UserLabel";
            this.UserLabel.Size = new System.Drawing.Size(67, 13);
            this.UserLabel.TabIndex = 0;
            this.UserLabel.Text = "Felhasználó:";
            // 
            // SepPanel
            // 
            this.SepPanel.Controls.Add(this.UserGroupBox);
            this.SepPanel.Dock = System.Windows.Forms.DockStyle.Top;
            this.SepPanel.Location = new System.Drawing.Point(0, 0);
            this.SepPanel.Name = "SepPanel";
            this.SepPanel.Padding = new System.Windows.Forms.Padding(6, 3, 6, 6);
            this.SepPanel.Size = new System.Drawing.Size(520, 48);
            this.SepPanel.TabIndex = 4;
            // 
            // SepaeratePanel
            // 
            this.SepaeratePanel.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(172)))), ((int)(((byte)(168)))), ((int)(((byte)(153)))));
            this.SepaeratePanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.SepaeratePanel.Location = new System.Drawing.Point(0, 232);
            this.SepaeratePanel.Name = "SepaeratePanel";
            this.SepaeratePanel.Size = new System.Drawing.Size(520, 1);
            this.SepaeratePanel.TabIndex = 4;
            // 
            // contractLicensingBindingSource
            // 
            this.contractLicensingBindingSource.DataMember = "ContractLicensing";
            this.contractLicensingBindingSource.DataSource = this.contractPassingDataSet;
            // 
            // contractLicensingTableAdapter
            // 
            this.contractLicensingTableAdapter.ClearBeforeFill = true;
            // 
            // contractLicensingBrowserTableAdapter
            // 
            this.contractLicensingBrowserTableAdapter.ClearBeforeFill = true;
            // 
            // nameColumn
            // 
            this.nameColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.nameColumn.DataPropertyName = "Name";
            this.nameColumn.HeaderText = "Megnevezés";
            this.nameColumn.Name = "nameColumn";
            this.nameColumn.ReadOnly = true;
            // 
            // partnerNameColumn
            // 
            this.partnerNameColumn.DataPropertyName = "PartnerName";
            this.partnerNameColumn.HeaderText = "Partner";
            this.partnerNameColumn.Name = "partnerNameColumn";
            this.partnerNameColumn.ReadOnly = true;
            this.partnerNameColumn.Width = 150;
            // 
            // deadLineColumn
            // 
            this.deadLineColumn.DataPropertyName = "DeadLine";
            this.deadLineColumn.HeaderText = "Határidő";
            this.deadLineColumn.Name = "deadLineColumn";
            this.deadLineColumn.ReadOnly = true;
            this.deadLineColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.deadLineColumn.Width = 80;
            // 
            // licencingDateColumn
            // 
            this.licencingDateColumn.DataPropertyName = "LicencingDate";
            this.licencingDateColumn.HeaderText = "Engedélyezve";
            this.licencingDateColumn.Name = "licencingDateColumn";
            this.licencingDateColumn.ReadOnly = true;
            this.licencingDateColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.licencingDateColumn.Width = 80;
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
            // contractIdColumn
            // 
            this.contractIdColumn.DataPropertyName = "ContractId";
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.contractIdColumn.DefaultCellStyle = dataGridViewCellStyle4;
            this.contractIdColumn.HeaderText = "ContractId";
            this.contractIdColumn.Name = "contractIdColumn";
            this.contractIdColumn.ReadOnly = true;
            this.contractIdColumn.Visible = false;
            this.contractIdColumn.Width = 30;
            // 
            // ContractPassing
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(520, 400);
            this.Name = "ContractPassing";
            this.Text = "Szerződés engedélyezés";
            this.FunctionPanel.ResumeLayout(false);
            this.DataPanel.ResumeLayout(false);
            this.DataPanel.PerformLayout();
            this.ButtonsPanel.ResumeLayout(false);
            this.MainPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.browserTools)).EndInit();
            this.browserTools.ResumeLayout(false);
            this.browserTools.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Browser)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBrowserBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.contractPassingDataSet)).EndInit();
            this.UserGroupBox.ResumeLayout(false);
            this.UserGroupBox.PerformLayout();
            this.SepPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.contractLicensingBindingSource)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        private BindingSource contractLicensingBindingSource;
        private ContractPassingDataSet contractPassingDataSet;
        /// <summary>
        /// One adapter serves every contract in turn, loading and saving a single record per loop
        /// pass.
        /// </summary>
        private ContractPassingDataSetTableAdapters.ContractLicensingTableAdapter contractLicensingTableAdapter;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton ContractPassingBtn;
        private System.Windows.Forms.BindingSource contractLicensingBrowserBindingSource;
        /// <summary>
        /// Fills the list by the logged-in user's id, both on load and after a successful save.
        /// </summary>
        private ContractPassingDataSetTableAdapters.ContractLicensingBrowserTableAdapter contractLicensingBrowserTableAdapter;
        private System.Windows.Forms.DataGridViewTextBoxColumn nameColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn partnerNameColumn;
        private Custom.DateColumn deadLineColumn;
        private Custom.DateColumn licencingDateColumn;
        private Custom.IdentityColumn idColumn;
        private Custom.IdentityColumn contractIdColumn;

    }
}
