// Host start standing in for the Gardatra Conto program: the main window. Its menu opens each form of the module
// that the host opens; browsers open as MDI children, dialogs modal.
using System;
using System.Windows.Forms;

namespace Gardatra.Conto.Host
{
    internal class MainForm : Form
    {
        private readonly ToolStripMenuItem mModuleMenu;

        public MainForm()
        {
            Text = "Gardatra Conto - " + Gardatra.Conto.Login.ContoUser.FullName;
            IsMdiContainer = true;
            WindowState = FormWindowState.Maximized;
            MenuStrip menu = new MenuStrip();
            mModuleMenu = new ToolStripMenuItem("Szerződés nyilvántartás");
            menu.Items.Add(mModuleMenu);
            menu.Items.Add(new ToolStripMenuItem("Kilépés", null, delegate { Close(); }));
            AddEntry("Program paraméterek", () => new Gardatra.Conto.ContractRegistry.Settings(), true);
            MainMenuStrip = menu;
            Controls.Add(menu);
            AddEntry("Szerződés állományok", delegate { return new Gardatra.Conto.ContractRegistry.ContractFileBrowser(); }, false);
            AddEntry("Számla generálás", delegate { return new Gardatra.Conto.ContractRegistry.InvoiceGeneratingBrowser(); }, false);
            AddEntry("Előkészített szerződések", delegate { return new Gardatra.Conto.ContractRegistry.ContarctBrowser(0); }, false);
            AddEntry("Hatályos (élő) szerződések", delegate { return new Gardatra.Conto.ContractRegistry.ContarctBrowser(2); }, false);
            AddEntry("Lezárt szerződések", delegate { return new Gardatra.Conto.ContractRegistry.ContarctBrowser(5); }, false);
            AddEntry("Szerződés engedélyezés", delegate { return new Gardatra.Conto.ContractRegistry.ContractPassing(); }, false);
            AddEntry("Adatbányászat szerződésekben", delegate { return new Gardatra.Conto.ContractRegistry.ContractDataMining(); }, false);
            AddEntry("Szerződés kapcsolatok", delegate { return new Gardatra.Conto.ContractRegistry.ShowContractRelationBrowser(); }, false);
            AddEntry("Szerződés napló", delegate { return new Gardatra.Conto.ContractRegistry.ShowContractLog(0); }, false);
            AddEntry("Szerződés szövegek", () => new Gardatra.Conto.ContractRegistry.Report.ContractTextBrowser(), false);
        }

        /// <summary>A menu entry that shows the form made by create: modeless inside the window, or modal.</summary>
        private void AddEntry(string text, Func<Form> create, bool modal)
        {
            mModuleMenu.DropDownItems.Add(new ToolStripMenuItem(text, null, delegate
            {
                Form form = create();
                if (modal)
                {
                    using (form)
                        form.ShowDialog(this);
                }
                else
                {
                    form.MdiParent = this;
                    form.Show();
                }
            }));
        }
    }
}
