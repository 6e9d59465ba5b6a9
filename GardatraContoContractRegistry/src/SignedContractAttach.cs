/*
 * Collects signed-contract files, either picked from disk or produced by a scan into PDF, as
 * pending FileStore rows in an in-memory dataset, then saves them in one SQL transaction on
 * accept. In read-only mode SafeLoad loads the rows stored for SrcAvatarId and leaves only viewing
 * enabled; otherwise only adding and scanning are enabled. The click handlers and UpdateAll share
 * the dataset and the fileNames list, which feeds the contract log text. UpdateAll writes the
 * files, their change log, one attachment row per file and a contract log entry, and commits only
 * if all succeed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;

using Gardatra.Base;
using Gardatra.Util;
using Gardatra.Custom;
using Gardatra.Conto.Link;
using Gardatra.Conto.Login;
using Gardatra.Conto.Data;


namespace Gardatra.Conto.ContractRegistry
{
    public partial class SignedContractAttach : DialogBase
    {
        #region Members

        /// <summary>
        /// Set true by AcceptChanges when the FileStore table holds at least one row after saving.
        /// </summary>
        public bool IsAttacheFile { get; set; }

        /// <summary>
        /// Stamped on every new FileStore row, used as the filter for the read-only fill, and
        /// copied into each attachment's FromAvatarId.
        /// </summary>
        public int SrcAvatarId { get; set; }
        public int ContractId { get; set; }         // A szerződés ID-ja, melyhez csatoltuk

        /// <summary>
        /// One dialog instance is reused, so later clicks open with the previous choice.
        /// </summary>
        private OpenFileDialog openDialog = new OpenFileDialog();
        /// <summary>
        /// Holds full paths for disk files but only the file name for scans, in the order added.
        /// </summary>
        public List<string> fileNames = new List<string>();

        /// <summary>
        /// Every file added from disk gets this same GUID; scanned rows get a fresh one.
        /// </summary>
        private Guid guid = new Guid("84a0614f-829b-4551-a418-456bb319da2a");

        #endregion

        #region Constructor

        public SignedContractAttach()
        {
            InitializeComponent();

            SetConnection();

            // These stay zero until the caller assigns them, and SafeLoad and the click handlers
            // read them.
            this.SrcAvatarId = 0;
            this.ContractId = 0;
            this.IsAttacheFile = false;
        }
        #endregion


        #region Base UI events
        private void SignedContractAttach_Load(object sender, EventArgs e)
        {

        }
        #endregion


        #region DialogBase overrides

        protected override void SafeLoad()
        {
            if (ReadOnly)
            {
                // ClearBeforeFill is set, so earlier rows are replaced, not appended.
                fileStoreTableAdapter.Fill(signedContractAttachDataSet.FileStore, SrcAvatarId);
                AddAttachementBtn.Enabled = false;
                ScanBtn.Enabled = false;
            }
            else
                ShowAttachementBtn.Enabled = false;
        }

        protected override void AcceptChanges()
        {
            UpdateAll();

            // UpdateAll accepts the rows instead of removing them, so any saved file sets the
            // flag.
            if (signedContractAttachDataSet.FileStore.Rows.Count > 0)
                IsAttacheFile = true;
        }

        /// <summary>
        /// Works on a copy so a failed save leaves the bound dataset's rows pending for another
        /// try.
        /// </summary>
        private void UpdateAll()
        {
            SqlConnection conn = Connection;
            conn.Open();
            SqlTransaction trans = conn.BeginTransaction();
            SignedContractAttachDataSet work = (SignedContractAttachDataSet)signedContractAttachDataSet.Copy();
            try
            {
                // Both adapters share one connection and transaction, so every write commits or
                // rolls back together.
                fileStoreTableAdapter.Connection = conn;
                fileStoreTableAdapter.Transaction = trans;

                attachmentTableAdapter.Connection = conn;
                attachmentTableAdapter.Transaction = trans;

                // Update
                this.fileStoreTableAdapter.Update(work.FileStore);

                // ChangeLog
                ChangeLog.StoreTableChangeLog(work.FileStore, 1, ContoUser.Id, conn, trans);


                // Csatolás létrehozása (tranzakciót nem TableAdapter hozza létre, ezért nem zárhatja!)
                foreach (SignedContractAttachDataSet.FileStoreRow item in work.FileStore.Rows)
                {
                    // The loop reads item.Id after the FileStore update, so it relies on that
                    // update having given the rows their ids.
                    SignedContractAttachDataSet.AttachmentRow attachment = work.Attachment.NewAttachmentRow();
                    attachment.FromAvatarId = item.SrcAvatarId;
                    attachment.ToFileStoreId = item.Id;
                    attachment.IsGenerated = true;
                    attachment.IsDefault = true;
                    work.Attachment.AddAttachmentRow(attachment);
                }

                attachmentTableAdapter.Update(work.Attachment);

                // Naplóbejegyzés létrehozása a szerződéshez
                string logText = "Végrehajtott funkció: aláírt szerződés csatolása ";
                // Each collected name goes on its own line after an arrow.
                foreach (string fileName in fileNames)
                    logText += Environment.NewLine + "--> " + fileName;

                ContractLog log = new ContractLog();
                log.AddNewLog(ContractId, ContoUser.Id, logText, Connection, trans);

                // The original dataset is accepted only after commit, so a failed commit leaves it
                // unchanged.
                trans.Commit();
                signedContractAttachDataSet.AcceptChanges();
            }
            catch (Exception ex)
            {
                // Rolls back and rethrows; the finally block closes the connection on both paths.
                trans.Rollback();
                throw ex;
            }
            finally
            {
                conn.Close();
            }
        }


        protected override void RejectChanges()
        {
            signedContractAttachDataSet.RejectChanges();
        }

        protected override bool HasChanges()
        {
            // Ends any pending grid edit first, so it counts as a change.
            Developer.EndEditBinding(fileStoreBindingSource);

            return signedContractAttachDataSet.HasChanges();
        }
        #endregion


        #region UI events
        private void AddAttachementBtn_Click(object sender, EventArgs e)
        {
            // Cancelling or an empty file name returns without touching the dataset or fileNames.
            if (openDialog.ShowDialog() != DialogResult.OK || openDialog.FileName.Length <= 0)
                return;


            fileNames.Add(openDialog.FileName);

            SignedContractAttachDataSet.FileStoreRow row = signedContractAttachDataSet.FileStore.NewFileStoreRow();
            row.GUID = guid;
            row.SrcAvatarId = SrcAvatarId;
            row.CreateDate = DateTime.Now;
            row.AccessLevelId = 0;
            row.IsGenerated = true;
            row.IsArchiveable = false;
            row.IsArchived = false;
            // Numbered from the current row count, e.g. with 2 rows the new one is named with [3].
            row.Name = "Aláírt szerződés [" + (signedContractAttachDataSet.FileStore.Rows.Count + 1) + "]";
            string ext = Path.GetExtension(openDialog.FileName);
            // Drops the leading dot, so ".pdf" gives "pdf"; no extension gives an empty string.
            row.FileExtension = ext.Length > 0 ? ext.Substring(1, ext.Length - 1) : ext;
            row.IsSigned = true;
            row.FileContent = File.ReadAllBytes(openDialog.FileName);
            row.OriginalName = openDialog.FileName;
            row.OriginalDate = DateTime.Now;

            signedContractAttachDataSet.FileStore.AddFileStoreRow(row);
        }

        private void ShowAttachementBtn_Click(object sender, EventArgs e)
        {
            if (Browser.CurrentRow == null)
                return;

            // Reads the id from the hidden id column and casts it to int.
            FileStoreUtils.View(this, (int)Browser.CurrentRow.Cells[idColumn.Index].Value, Connection);
        }

        private void ScanBtn_Click(object sender, EventArgs e)
        {
            ScanPreviewDialogHandler dialog = new ScanPreviewDialogHandler();

            // Any result other than Insert leaves the dataset untouched.
            if (dialog.InvokeDialog(this) != RecResults.Insert)
                return;

            // Unlike disk files, scans get a new GUID and a fixed pdf extension, and are marked
            // archiveable, not generated and not signed.
            SignedContractAttachDataSet.FileStoreRow row = signedContractAttachDataSet.FileStore.NewFileStoreRow();
            row.AccessLevelId = 0;
            row.CreateDate = DateTime.Now;
            row.FileExtension = "pdf";
            row.GUID = Guid.NewGuid();
            row.IsArchiveable = true;
            row.IsArchived = false;
            row.IsGenerated = false;
            row.Name = dialog.PdfName;
            row.SrcAvatarId = SrcAvatarId;
            row.IsSigned = false;
            row.FileContent = dialog.PdfContent;

            signedContractAttachDataSet.FileStore.AddFileStoreRow(row);

            // Only the file name part of the PDF name is logged.
            string scanName = Path.GetFileName(dialog.PdfName);
            fileNames.Add(scanName);
            dialog = null;
        }

        #endregion
    }
}
