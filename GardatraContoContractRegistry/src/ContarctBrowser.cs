/*
 * Shows contracts in a grid and lets the user add, open, delete and inspect them. Which contracts
 * appear depends on the process-status bucket passed to the constructor and on the selected
 * contract file, identifier, subject and partner filters. SafeLoad fills the contract file list
 * and adjusts the title and buttons for the bucket. Refill queries the grid rows, and every edit,
 * delete or status change ends with another Refill. The id of the current contract is kept in
 * mContractId, which RowEnter, the ContractId property, SetPrimaryKey and RightToContract all read
 * or write, so the order in which they run matters.
 */
using System;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data.SqlTypes;

using Gardatra.Base;
using Gardatra.Util;
using Gardatra.Custom;
using Gardatra.Conto.Data;
using Gardatra.Conto.Link;
using Gardatra.Conto.Login;
using Gardatra.Conto.Partner;

namespace Gardatra.Conto.ContractRegistry {
    public partial class ContarctBrowser : BrowserBase {
        private LorlaLiaLicence.Licence.LicenceInformation li = new LorlaLiaLicence.Licence.LicenceInformation();
        /// <summary>
        /// Answers per-contract access questions (no right, read right, or more) for the current
        /// user.
        /// </summary>
        private ContractUserRight right = new ContractUserRight();
        /// <summary>
        /// Settings that SafeLoad loads before reading IsDraftDeletable. InvokeDetailDialog later
        /// passes its ArchiveDb on to the detail dialog.
        /// </summary>
        private SettingsValue sv = new SettingsValue();

        /// <summary>
        /// Id of the contract last entered or selected. SetPrimaryKey searches for this value and
        /// RightToContract checks rights against it.
        /// </summary>
        private int mContractId = 0;
        public int ContractId {
            get {
                // Each read discards any value the setter stored and takes the Id cell of the
                // current row, or 0 when no row is current.
                mContractId = 0;
                if (Browser.CurrentRow != null)
                {
                    mContractId = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                }
                return mContractId;
            }
            set { mContractId = value; }
        }

        public string ContractName
        {
            get
            {
                string result = string.Empty;
                // Returns the Name cell of the current row, or an empty string when no row is
                // current. Assigning to the property has no effect.
                if (Browser.CurrentRow != null)
                {
                    result = (string)Browser.CurrentRow.Cells[nameColumn.Index].Value;
                }
                return result;
            }
            set { }
        }

        /// <summary>
        /// Process-status bucket this browser was opened for; SafeLoad, Refill and the dialogs all
        /// branch on it.
        /// </summary>
        private int mAProcessStatusId = 0;
        /// <summary>
        /// True for buckets above ProcessStatusTypes.Operation; SafeLoad passes it on so that only
        /// matching contract files are listed.
        /// </summary>
        private bool mIsArchive = false;

        /// <summary>
        /// AProcessStatusId picks the view: Draft, Operation, or any higher value, which counts as
        /// the closed/archive view.
        /// </summary>
        public ContarctBrowser(int AProcessStatusId) : base() {
            InitializeComponent();
            SetConnection();
            mAProcessStatusId = AProcessStatusId;
            if (AProcessStatusId > ProcessStatusTypes.Operation) mIsArchive = true;
        }

        private void ContarctBrowser_Load(object sender, EventArgs e) {

        }

        protected override void SafeLoad()
        {
            // Binds the status combo column to the ProcessStatusTypes list so that the numeric
            // ProcessStatus value is shown by name.
            processStatusColumn.DataSource = ProcessStatusTypes.Names;
            processStatusColumn.ValueMember = ProcessStatusTypes.ValueMember;
            processStatusColumn.DisplayMember = ProcessStatusTypes.DisplayMember;
            contractFileTableAdapter.Fill(contarctBrowserDataSet.ContractFile, mIsArchive);
            // With exactly one contract file it is preselected. Otherwise nothing is selected, and
            // Refill does nothing until the user picks a file.
            if (contarctBrowserDataSet.ContractFile.Rows.Count == 1) {
                ContractFileCombo.SelectedValue = contarctBrowserDataSet.ContractFile.Rows[0][contarctBrowserDataSet.ContractFile.IdColumn];
            }
            else {
                ContractFileCombo.SelectedIndex = -1;
            }

            // Must load before the switch reads IsDraftDeletable.
            sv.Load();
            // Draft hides delete only when the settings forbid deleting drafts, and shows the
            // licensing column. Operation always hides delete. Any other value also hides insert
            // and disables the status-change button.
            switch (mAProcessStatusId)
            {
                case ProcessStatusTypes.Draft:
                    Text += " (előkészített szerződések)";
                    if (!sv.IsDraftDeletable)
                    {
                        Browser.ShowDelete = false;
                    }
                    unLicencedColumn.Visible = true;
                    break;
                case ProcessStatusTypes.Operation:
                    Text += " (hatályos (élő) szerződések)";
                    Browser.ShowDelete = false;
                    break;
                default:
                    Text += " (lezárt szerződések)";
                    Browser.ShowDelete = false;
                    Browser.ShowInsert = false;
                    ChangeProcessStatusBtn.Enabled = false;
                    break;
            }
        }

        private void Refill() {
            // With no contract file selected there is nothing to query, so the grid keeps its
            // previous rows.
            if (ContractFileCombo.SelectedValue == null) return;

            int contractFileId = 0;
            // The access-right key is 830, a dot, and the selected file id; file 12 gives
            // "830.12". Without that right a message is shown and the fill below still runs, with
            // file id 0.
            string fileRight = 830.ToString() + "." + ContractFileCombo.SelectedValue.ToString();
            if (ContoUser.HasAccessRight(fileRight)) 
            {
                // SelectedValue comes from the Id column of the bound ContractFile table, so it
                // must be unboxed as int.
                contractFileId = (int) ContractFileCombo.SelectedValue;
            }
            else 
            {
                CMessageBox.NoRights();
            }

            // Each filter string combines the chosen filter type with the text typed next to it.
            string identifierFilter = SqlFilter.BuildFilter(IdentifierCombo.FilterType, IdentifierFilterEdit.Text);
            string subjectFilter = SqlFilter.BuildFilter(SubjectCombo.FilterType, SubjectTextEdit.Text);
            int partnerId = 0;
            // When the partner box is empty, 0 is passed as the partner id.
            if (PartnerEdit.TextLength > 0)
                partnerId = (int)PartnerEdit.Value;

            int valueOfProcessStatusIsArchive = 0;
            // Maps the bucket to the query parameter: Draft gives 0, Operation gives 1, and
            // anything else gives 2.
            switch (mAProcessStatusId)
            {
                case ProcessStatusTypes.Draft:
                    valueOfProcessStatusIsArchive = 0;
                    break;
                case ProcessStatusTypes.Operation:
                    valueOfProcessStatusIsArchive = 1;
                    break;
                default:
                    valueOfProcessStatusIsArchive = 2;
                    break;
            }
            // The grid's current top count limits the rows fetched. ClearBeforeFill is set on this
            // adapter, so the previous rows are replaced.
            contractBrowserTableAdapter.Fill(
                            contarctBrowserDataSet.ContractBrowser,
                            Browser.CurrentTopCount,
                            contractFileId,
                            partnerId,
                            identifierFilter,
                            subjectFilter,
                            valueOfProcessStatusIsArchive);

        }
        /// <summary>
        /// AContractId 0 means a new contract. Returns true only when the dialog was confirmed and
        /// the grid was refilled, which is what keeps the multi-insert loop going.
        /// </summary>
        private bool InvokeDetailDialog(int AContractId) {
            bool isReadOnly = false;
            RecResults res = 0;
            // The record-limit check applies only to new records.
            if ((AContractId == 0) && (LorlaLiaLicence.Licence.CheckRecordNumber.IsRecordLimited(6, base.Connection))) 
            {
                CMessageBox.Warning(this, "Demo módban több tétel nem rögzíthető");
                return false;
            }
            // Without a selected contract file the dialog has no file to work in, so nothing
            // opens.
            if (ContractFileCombo.SelectedValue == null) return false;
            // NoRight stops here. ReadRight opens an existing contract read-only but refuses a new
            // one. Any other right falls through as editable.
            switch (right.UserRight(AContractId, ContoUser.Id)) {
                case RightTypes.Value.NoRight:
                    CMessageBox.NoRights(this);
                    return false;
                case RightTypes.Value.ReadRight:
                    if (AContractId > 0) {
                        isReadOnly = true;
                    }
                    else {
                        CMessageBox.Warning(this, "A művelet végrehajtásához nincs jogosultsága");
                        return false;
                    }
                    break;
            }
            res = 0;
            // Archive views are always read-only, whatever the user's right.
            if ((mAProcessStatusId > ProcessStatusTypes.Operation)) isReadOnly = true;

            using (ContractDialog dlg = new ContractDialog(AContractId)) {
                dlg.ContractFileId = (int)ContractFileCombo.SelectedValue;
                dlg.ReadOnly = isReadOnly;
                dlg.ArchiveDb = sv.ArchiveDb;
                // For an existing contract, the timestamp cached in the grid row is compared with
                // the one the dialog loaded, so stale grid data is caught before editing.
                if (AContractId > 0) {
                    SqlBinary oldTimeStamp = null;
                    // Rows.Find looks up the row by the table's primary key, the Id, as FindById
                    // in the delete handler also relies on.
                    ContarctBrowserDataSet.ContractBrowserRow currentRow = (ContarctBrowserDataSet.ContractBrowserRow) contarctBrowserDataSet.ContractBrowser.Rows.Find(AContractId);
                    if (currentRow != null) {
                        byte[] ts = currentRow.timestamp;
                        oldTimeStamp = new SqlBinary(ts);
                    }

                    // A null dialog timestamp means the contract no longer exists. The grid is
                    // refilled, the selection cleared and the result reported as Deleted without
                    // showing the dialog.
                    if (dlg.TimeStamp.IsNull) {
                        Browser.SuspendLayout();
                        Refill();
                        ContractId = 0;
                        SetPrimaryKey();
                        Browser.ResumeLayout();
                        res  = RecResults.Deleted;
                    }
                    else {
                        // A missing cached row or a different timestamp means the row changed
                        // elsewhere. The grid is refreshed, TimeStampChanged is reported and the
                        // dialog is not shown.
                        if ((oldTimeStamp == null) || (oldTimeStamp.CompareTo(dlg.TimeStamp) != 0)) {
                            Browser.SuspendLayout();
                            Refill();
                            Browser.ResumeLayout();
                            res = RecResults.TimeStampChanged;
                        }
                    }
                }
                if ((res == RecResults.OK) && (dlg.SafeShowDialog(this) == DialogResult.OK)) {
                    res = RecResults.Refreshed;
                    Browser.SuspendLayout();
                    Refill();
                    // ContractId is set after Refill because refilling can move the current row,
                    // and RowEnter would overwrite mContractId. For an insert, dlg.ContractId is
                    // the new id, which SetPrimaryKey then selects.
                    ContractId = dlg.ContractId;
                    SetPrimaryKey();
                    Browser.ResumeLayout();
                }
            }
            ShowRecDetailResult(res);
            return (res == RecResults.Refreshed);
        }

        /// <summary>
        /// Selects the grid row whose Id equals mContractId. It reads the field rather than the
        /// property, so the value set just before the call is the one searched.
        /// </summary>
        private void SetPrimaryKey() {
            Browser.SuspendLayout();
            int curItem = contractBrowserBindingSource.Find("Id", mContractId);
            contractBrowserBindingSource.Position = curItem;
            Browser.ResumeLayout();
        }

        private void Browser_RecRefreshCommand(object sender, EventArgs e) {
            Refill();
        }

        private void Browser_RecInsertCommand(object sender, EventArgs e) {
            InvokeDetailDialog(0);
        }

        private void Browser_RecInsertMultiCommand(object sender, System.EventArgs e)
        {
            // Opens a new-record dialog again and again until one returns false, for example on
            // cancel, a rights refusal or a stale record.
            while (InvokeDetailDialog(0))
            {
            }
        }



        private void Browser_RecOpenCommand(object sender, EventArgs e) {
            InvokeDetailDialog(ContractId);
        }

        private void Browser_RecDeleteCommand(object sender, EventArgs e) {
            // The ContractId getter returns 0 when no row is current, so there is nothing to
            // delete.
            if (0 == ContractId) return;
            string infoString = Browser.GetCurrentRecInfo();
            // The ids are read before the confirmation prompt, from the row that was current when
            // delete was requested.
            int contractId = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
            int avatarId = (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value;
            
            if (base.ConfirmRecDelete(infoString)) {
                RecResults res = 0;
                try {
                    bool mustClose = false;
                    // The connection is closed afterwards only if it was opened here, so a
                    // connection the base form keeps open stays open.
                    if (base.Connection.State == System.Data.ConnectionState.Closed) {
                        base.Connection.Open();
                        mustClose = true;
                    }

                    SqlTransaction tran = base.Connection.BeginTransaction();
                    try {
                        using (SqlCommand comm = new SqlCommand()) {
                            SqlBinary dbCurrentTimeStamp = SqlBinary.Null;
                            comm.Connection = base.Connection;
                            comm.Transaction = tran;
                            comm.Parameters.Clear();

                            // The database timestamp is read inside the same transaction as the
                            // deletes, so the check and the deletes happen together.
                            comm.CommandText = "SELECT Id, timestamp FROM [dbo].[Contract] WHERE ([Id] = @Id)";
                            comm.Parameters.Add(new SqlParameter("@Id", contractId));
                            SqlDataReader reader = comm.ExecuteReader();
                            if (reader.Read()) {
                                Console.WriteLine(string.Format("{0}", reader["timestamp"]));
                                byte[] ts = reader["timestamp"] as byte[];
                                dbCurrentTimeStamp = new SqlBinary(ts);
                            }
                            reader.Close();

                            SqlBinary oldTimeStamp = SqlBinary.Null;
                            // A missing cached row leaves oldTimeStamp Null, which never compares
                            // equal to a non-null database timestamp, so the result is
                            // TimeStampChanged.
                            ContarctBrowserDataSet.ContractBrowserRow currentRow = contarctBrowserDataSet.ContractBrowser.FindById(contractId);
                            if (currentRow != null)
                            {
                                byte[] ts = currentRow.timestamp;
                                oldTimeStamp = new SqlBinary(ts);
                                currentRow = null;
                            }

                            // ha nem létezik => akkor töröltnek vehető
                            if (dbCurrentTimeStamp.IsNull) {
                                res = RecResults.Deleted;
                            } else {
                                if (dbCurrentTimeStamp.CompareTo(oldTimeStamp) != 0) {
                                    res = RecResults.TimeStampChanged;
                                } else {
                                    comm.Parameters.Clear();
                                    comm.CommandText = "DELETE FROM [dbo].[Avatar] WHERE ([Id] = @AvatarId)";
                                    comm.Parameters.Add(new SqlParameter("@AvatarId", avatarId));
                                    comm.ExecuteNonQuery();

                                    comm.Parameters.Clear();
                                    comm.CommandText = "DELETE FROM [dbo].[Contract] WHERE ([Id] = @Id)";
                                    comm.Parameters.Add(new SqlParameter("@Id", ContractId));
                                    comm.ExecuteNonQuery();

                                    res = RecResults.Refreshed;
                                }
                            }
                            tran.Commit();
                        }
                    }
                    catch (Exception exp) {
                        // Any failure rolls back both deletes and clears the result before
                        // rethrowing. The outer handlers show SQL errors as warnings and other
                        // errors as save errors.
                        tran.Rollback();
                        res = RecResults.OK;
                        throw exp;
                    }
                    finally {
                        if (mustClose) {
                            base.Connection.Close();
                        }
                    }
                }
                catch (SqlException exp) {
                    CMessageBox.Warning(this, exp);
                }
                catch (Exception exp) {
                    CMessageBox.Error(this, CMessageBox.MsgErrSave, exp.Message);
                }

                // The grid is refilled and repositioned after every outcome, including errors, so
                // it matches the database before the result is shown.
                Browser.SuspendLayout();
                Refill();
                SetPrimaryKey();
                Browser.ResumeLayout();

                ShowRecDeleteResult(res, infoString);
            }
        }

        private void Browser_RecSelectCommand(object sender, EventArgs e) {
            // Selecting a row returns it only when the form is in picker mode, that is, when the
            // OK button is visible.
            if (OkBtn.Visible)
            { 
                base.OkBtn_Click(sender, e);
            }
        }

        private void formManager_FormChangeLog(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            // The change log is keyed by the row's avatar id, not by the contract id.
            ChangeLog.ShowRecordChangeLog((int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value, this);
        }

        private void MoveToArchiveBtn_Click(object sender, EventArgs e) {
        }
        /// <summary>
        /// Moves the current contract to file AFileId in its own transaction and refills only after
        /// the commit. On failure the change is rolled back and the message is shown.
        /// </summary>
        private void MoveToArchive(int AFileId) {
            bool mustClose = false;
            if (base.Connection.State == System.Data.ConnectionState.Closed) {
                base.Connection.Open();
                mustClose = true;
            }

            SqlTransaction tran = base.Connection.BeginTransaction();
            try {
                int Id = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                using (SqlCommand comm = new SqlCommand()) {
                    comm.Connection = base.Connection;
                    comm.Transaction = tran;
                    comm.Parameters.Clear();
                    comm.CommandText = "UPDATE Contract SET ContractFileId = @FileId WHERE (Id = @Id)";
                    comm.Parameters.Add(new SqlParameter("@Id", Id));
                    comm.Parameters.Add(new SqlParameter("@FileId", AFileId));
                    comm.ExecuteNonQuery();
                }
                tran.Commit();
                Refill();
            } catch (Exception exp) {
                tran.Rollback();
                CMessageBox.Warning(this, exp.Message);
            } finally {
                if (mustClose) {
                    base.Connection.Close();
                }
            }
        }

        private void ChangeProcessStatusBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            // Rights are checked against mContractId, the row last entered. ReadRight opens the
            // status form read-only; any higher right opens it editable, and the grid is refilled
            // on OK.
            switch (RightToContract()) {
                case RightTypes.Value.NoRight:
                    CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga");
                    break;
                case RightTypes.Value.ReadRight:
                    ProcessStatusForm dlgR = new ProcessStatusForm((int)Browser.CurrentRow.Cells[idColumn.Index].Value,
                                                                  (int)ContractFileCombo.SelectedValue,
                                                                  (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value);
                    dlgR.ReadOnly = true;
                    dlgR.ShowDialog();
                    break;
                default:
                    ProcessStatusForm dlg = new ProcessStatusForm((int)Browser.CurrentRow.Cells[idColumn.Index].Value,
                                                                  (int)ContractFileCombo.SelectedValue,
                                                                  (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value);
                    if (dlg.ShowDialog() == DialogResult.OK) Refill();
                    break;
            }
        }

        private void BlogBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            switch (RightToContract()) {
                case RightTypes.Value.NoRight:
                    CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga");
                    break;
                case RightTypes.Value.ReadRight:
                    ContractBlog dlgC = new ContractBlog((int)Browser.CurrentRow.Cells[idColumn.Index].Value);
                    dlgC.ReadOnly = true;
                    dlgC.ShowDialog();
                    break;
                default:
                    ContractBlog dlg = new ContractBlog((int)Browser.CurrentRow.Cells[idColumn.Index].Value);
                    // With a higher right the chat is still read-only in the archive view.
                    if (mAProcessStatusId > ProcessStatusTypes.Operation) dlg.ReadOnly = true;
                    dlg.ShowDialog();
                    break;
            }
        }
        private void ClipboardToFilestoreBtn_Click(object sender, EventArgs e) {

        }

        /// <summary>
        /// Uses mContractId as kept by RowEnter instead of reading the current row again.
        /// </summary>
        private RightTypes.Value RightToContract() {
            return right.UserRight(mContractId, ContoUser.Id);
        }

        private void Browser_RowEnter(object sender, DataGridViewCellEventArgs e) {
            if (Browser.Rows[e.RowIndex] == null) return;
            // Keeps mContractId in step with the row being entered, before CurrentRow is read
            // elsewhere.
            mContractId = (int)Browser.Rows[e.RowIndex].Cells[idColumn.Index].Value;
        }

        private void ShowMessageBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            if (RightToContract() != RightTypes.Value.NoRight) {
                // Messages are looked up by the avatar id, and the voucher number is passed along
                // for display.
                ShowPackegeBrowser dlg = new ShowPackegeBrowser((int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value);
                dlg.VoucherNum = (string)Browser.CurrentRow.Cells[voucherNumColumn.Index].Value;
                dlg.ShowDialog();
            }
            else {
                CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
            }
        }

        private void ShowContractLogBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            if (RightToContract() != RightTypes.Value.NoRight) {
                ShowContractLog dlg = new ShowContractLog((int)Browser.CurrentRow.Cells[idColumn.Index].Value);
                // Unlike the other viewers, the log opens without blocking this form.
                dlg.Show();
            }
            else {
                CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
            }
        }

        private void ShowSignedAttachementBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            if (RightToContract() != RightTypes.Value.NoRight) {
                // The signed attachment is always opened read-only, whatever the user's right.
                SignedContractAttach dlg = new SignedContractAttach();
                dlg.ReadOnly = true;
                dlg.ContractId = (int)Browser.CurrentRow.Cells[idColumn.Index].Value;
                dlg.SrcAvatarId = (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value;
                dlg.SafeShowDialog();
            }
            else {
                CMessageBox.Warning(this, "Ehhez a szerződéshez nincs hozzáférési joga!");
            }
        }

        private void DefaultAttachBtn_Click(object sender, EventArgs e) {
            if (Browser.CurrentRow == null) return;
            // Loads the file-store entries for the row's avatar. When there is at least one entry,
            // the first row is the one shown.
            fileStoreTableAdapter.Fill(contarctBrowserDataSet.FileStore, (int)Browser.CurrentRow.Cells[avatarIdColumn.Index].Value);
            if (contarctBrowserDataSet.FileStore.Rows.Count == 0) {
                CMessageBox.Warning(this, "A szerződéshez nincs alapértelmezett cstolmány");
            }
            else 
            {
                FileStoreUtils.View(this, (int)contarctBrowserDataSet.FileStore.Rows[0][contarctBrowserDataSet.FileStore.IdColumn], base.Connection);
            }
        }
    }
}
