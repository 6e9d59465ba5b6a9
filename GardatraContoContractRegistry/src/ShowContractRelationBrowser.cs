/*
 * Shows three linked grids: the partners, the contracts of the chosen partner, and the contracts
 * related to the chosen contract. Refill runs when the form is shown and on the partner grid's
 * refresh command. It reloads the partners using the checkbox and PartnerEdit filter, then loads
 * contracts and relations for the first rows. Entering a row in an upper grid reloads the grids
 * below it. The open commands show a ContractDialog for the selected row.
 */
using System;
using System.Windows.Forms;
using Gardatra.Custom;

namespace Gardatra.Conto.ContractRegistry {
    public partial class ShowContractRelationBrowser : Gardatra.Base.BrowserBase {
        /// <summary>
        /// Settings are reloaded before each dialog opens, so ArchiveDb reflects the stored value
        /// at that moment.
        /// </summary>
        private SettingsValue sv = new SettingsValue();

        public ShowContractRelationBrowser() {
            InitializeComponent();
            SetConnection();
        }

        protected override void SafeLoad() {
        }

        private void ShowContractRelationBrowser_Shown(object sender, EventArgs e) {
            Refill();
        }

        private void PartnerBrowser_RecRefreshCommand(object sender, EventArgs e) {
            Refill();
        }

        private void Refill() {
            // The checkbox value is negated, so its default checked state passes false.
            partnerTableAdapter.Fill(showContractRelationBrowserDataSet.Partner, !RealtionContractingPartnerCheckBox.Checked, PartnerEdit.PartnerId);

            // Both tables are cleared here because the fills below are skipped when no partner or
            // contract exists. Without this, rows from the previous load would remain.
            showContractRelationBrowserDataSet.ContractRelation.Clear();
            showContractRelationBrowserDataSet.Contract.Clear();
            // Ha van partner akkor feleltöltjük a szerződését
            if (PartnerBrowser.RowCount > 0) {
                // Only the first partner row is used, whatever row is current.
                contractTableAdapter.Fill(showContractRelationBrowserDataSet.Contract, (int?)PartnerBrowser.Rows[0].Cells[partnrIdColumn.Index].Value);

                // Ha van szerződésünk, akkor azt feltöltjük
                if (ContractBrowser.RowCount > 0) {
                    contractRelationTableAdapter.Fill(showContractRelationBrowserDataSet.ContractRelation, (int)ContractBrowser.Rows[0].Cells[contractIdColumn.Index].Value);
                }
            }
        }

        private void PartnerBrowser_RowEnter(object sender, DataGridViewCellEventArgs e) {
            if (PartnerBrowser.CurrentRow == null) return;
            // Clears the old relations, since the relation fill below is skipped when the new
            // partner has no contracts.
            showContractRelationBrowserDataSet.ContractRelation.Clear();
            // The row index comes from the event, so the entered row is read rather than
            // CurrentRow.
            contractTableAdapter.Fill(showContractRelationBrowserDataSet.Contract, (int?)PartnerBrowser.Rows[e.RowIndex].Cells[partnrIdColumn.Index].Value);

            // Ha van szerződésünk, akkor feltöltjük a kapcsolatokat
            if (ContractBrowser.RowCount > 0) {
                contractRelationTableAdapter.Fill(showContractRelationBrowserDataSet.ContractRelation, (int)ContractBrowser.Rows[0].Cells[contractIdColumn.Index].Value);
            }
        }

        private void ContractBrowser_RecOpenCommand(object sender, EventArgs e) {
            // The contract id and file id are read from hidden columns of the current row.
            var dia = new ContractDialog((int)ContractBrowser.CurrentRow.Cells[contractIdColumn.Index].Value);
            dia.ContractFileId = (int)ContractBrowser.CurrentRow.Cells[contractFileIdColumn.Index].Value;
            sv.Load();
            dia.ArchiveDb = sv.ArchiveDb;
            dia.SafeShowDialog();
        }
        
        private void ContractBrowser_RowEnter(object sender, DataGridViewCellEventArgs e) {
            if (ContractBrowser.CurrentRow == null) return;
            // The designer sets ClearBeforeFill on this adapter, so the relation rows are
            // replaced, not appended.
            contractRelationTableAdapter.Fill(showContractRelationBrowserDataSet.ContractRelation, (int)ContractBrowser.Rows[e.RowIndex].Cells[contractIdColumn.Index].Value);
        }

        private void RelationContractBrowser_RecOpenCommand(object sender, EventArgs e) {
            // Opens the related contract by its RelationId, not the selected contract's id,
            // together with that row's own file id and the archive database of the settings.
            var dia = new ContractDialog((int)RealtionBrowser.CurrentRow.Cells[relationIdColumn.Index].Value);
            dia.ContractFileId = (int)RealtionBrowser.CurrentRow.Cells[relationContractFileIdColumn.Index].Value;
            sv.Load();
            dia.ArchiveDb = sv.ArchiveDb;
            dia.SafeShowDialog();
        }
    }
}
