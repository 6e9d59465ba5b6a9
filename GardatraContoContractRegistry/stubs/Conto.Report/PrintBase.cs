// Stand-in for Gardatra.Conto.Report.PrintBase of the absent host libraries: the base of report dialogs. The
// filters sit on the left of a split container; Preview and Print run PrepareReport and show the prepared
// report (the report engine is not rebuilt) as text in a plain window.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;

namespace Gardatra.Conto.Report
{
    public class PrintBase : Form
    {
        protected Panel MainPanel;
        protected Panel functionPanel;
        protected Panel FunctionSeparatorPanel;
        protected Panel buttonsPanel;
        protected Panel filterPanel;
        protected Panel reportViewerSeparatorPanel;
        protected SplitContainer splitContainer;
        private Button PreviewBtn;
        private Button PrintBtn;
        private Button CloseBtn;

        protected ReportTypes.Value mReportType;
        protected ReportLoader mReportLoader;

        private SqlConnection mConnection;

        public PrintBase()
        {
            MainPanel = new Panel { Dock = DockStyle.Fill };
            splitContainer = new SplitContainer { Dock = DockStyle.Fill };
            filterPanel = new Panel { Dock = DockStyle.Fill };
            reportViewerSeparatorPanel = new Panel { Dock = DockStyle.Right, Width = 1, BackColor = SystemColors.ControlDark };
            functionPanel = new Panel { Dock = DockStyle.Bottom, Height = 39 };
            FunctionSeparatorPanel = new Panel { Dock = DockStyle.Bottom, Height = 1, BackColor = SystemColors.ControlDark };
            buttonsPanel = new Panel { Dock = DockStyle.Right, Width = 334 };
            PreviewBtn = new Button { Text = "Előnézet", Location = new Point(8, 8), Size = new Size(100, 23) };
            PrintBtn = new Button { Text = "Nyomtatás", Location = new Point(116, 8), Size = new Size(100, 23) };
            CloseBtn = new Button { Text = "Bezár", Location = new Point(224, 8), Size = new Size(100, 23), DialogResult = DialogResult.Cancel };
            PreviewBtn.Click += delegate { ShowReport("Előnézet"); };
            PrintBtn.Click += delegate { ShowReport("Nyomtatás"); };
            CloseBtn.Click += delegate { Close(); };
            buttonsPanel.Controls.AddRange(new Control[] { PreviewBtn, PrintBtn, CloseBtn });
            functionPanel.Controls.Add(buttonsPanel);
            splitContainer.Panel1.Controls.Add(filterPanel);
            splitContainer.Panel1.Controls.Add(reportViewerSeparatorPanel);
            MainPanel.Controls.Add(splitContainer);
            Controls.Add(MainPanel);
            Controls.Add(FunctionSeparatorPanel);
            Controls.Add(functionPanel);
            CancelButton = CloseBtn;
            StartPosition = FormStartPosition.CenterParent;
        }

        /// <summary>The form's connection (closed between operations).</summary>
        protected SqlConnection Connection
        {
            get { return mConnection; }
        }

        /// <summary>Gives the form its connection to the current database.</summary>
        protected void SetConnection()
        {
            mConnection = Gardatra.Db.ConnectionManager.GetSqlConnection();
        }

        /// <summary>Fills the report data and formulas into mReportLoader.</summary>
        protected virtual void PrepareReport()
        {
        }

        private void ShowReport(string caption)
        {
            mReportLoader = new ReportLoader(mReportType);
            try
            {
                Cursor = Cursors.WaitCursor;
                PrepareReport();
            }
            catch (NoNullAllowedException)
            {
                Gardatra.Base.CMessageBox.Warning(this, "A kötelező mezők nincsenek kitöltve.");
                return;
            }
            catch (ReportEmptyException ex)
            {
                Gardatra.Base.CMessageBox.Warning(this, ex.Message);
                return;
            }
            finally
            {
                Cursor = Cursors.Default;
            }
            using (Form window = new Form())
            {
                TextBox text = new TextBox
                {
                    Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false,
                    Font = new Font(FontFamily.GenericMonospace, 9f), Text = mReportLoader.ReportDoc.ToText().Replace("\n", "\r\n").Replace("\r\r\n", "\r\n")
                };
                window.Controls.Add(text);
                window.Text = caption + " - " + Text;
                window.Size = new Size(800, 600);
                window.StartPosition = FormStartPosition.CenterParent;
                window.ShowDialog(this);
            }
        }
    }
}
