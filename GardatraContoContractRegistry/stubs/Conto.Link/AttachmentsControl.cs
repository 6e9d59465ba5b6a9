// Stand-in for Gardatra.Conto.Link.AttachmentsControl of the absent host libraries: the attachments of a
// record (host tables Attachment and FileStore) in a list where files are added, removed and opened; the
// changes are written by SaveAttachments.
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Link
{
    public class AttachmentsControl : UserControl
    {
        private DataTable mFiles = new DataTable();
        private readonly DataGridView mGrid = new DataGridView();
        private SqlConnection mConnection;

        public AttachmentsControl()
        {
            ToolStrip tools = new ToolStrip();
            tools.Items.Add("Hozzáadás", null, delegate { AddFiles(); });
            tools.Items.Add("Eltávolítás", null, delegate { RemoveFile(); });
            tools.Items.Add("Megnyitás", null, delegate { ViewFile(); });
            mGrid.Dock = DockStyle.Fill;
            mGrid.ReadOnly = true;
            mGrid.AllowUserToAddRows = false;
            mGrid.AllowUserToDeleteRows = false;
            mGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            mGrid.AutoGenerateColumns = false;
            mGrid.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Name", HeaderText = "Név", AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill });
            mGrid.Columns.Add(new FileTypeColumn { DataPropertyName = "FileExtension", HeaderText = "Típus", Width = 50 });
            mGrid.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "CreateDate", HeaderText = "Létrehozva", Width = 120 });
            Controls.Add(mGrid);
            Controls.Add(tools);
        }

        /// <summary>Loads the files attached to the record of avatarId.</summary>
        public void LoadAttachments(int avatarId, SqlConnection connection)
        {
            mConnection = connection;
            mFiles = HostSql.Query(connection, null,
                "SELECT f.Id, a.Id AS AttachmentId, f.Name, f.FileExtension, f.CreateDate FROM Attachment a "
                + "JOIN FileStore f ON f.Id = a.ToFileStoreId WHERE a.FromAvatarId = @AvatarId ORDER BY f.CreateDate, f.Id",
                "@AvatarId", avatarId);
            if (mFiles.Columns.Count == 0)
                foreach (string name in new string[] { "Id", "AttachmentId", "Name", "FileExtension", "CreateDate" })
                    mFiles.Columns.Add(name, typeof(object));
            mFiles.Columns.Add("FileContent", typeof(object));
            mGrid.DataSource = mFiles;
        }

        /// <summary>Whether files were added or removed since the last load or save.</summary>
        public bool HasChanges()
        {
            return mFiles.GetChanges() != null;
        }

        /// <summary>Writes the added files (FileStore and Attachment rows) and removes the removed ones.</summary>
        public void SaveAttachments(int avatarId, SqlConnection connection, SqlTransaction transaction)
        {
            SaveAttachments(avatarId, connection, transaction, null);
        }

        /// <summary>The same; a copy of every added file also goes into the FileStore table of the archive database.</summary>
        public void SaveAttachments(int avatarId, SqlConnection connection, SqlTransaction transaction, string archiveDb)
        {
            foreach (DataRow row in mFiles.Rows)
            {
                if (row.RowState == DataRowState.Deleted)
                {
                    HostSql.Execute(connection, transaction, "DELETE FROM Attachment WHERE Id = @Id", "@Id", row["AttachmentId", DataRowVersion.Original]);
                    HostSql.Execute(connection, transaction, "DELETE FROM FileStore WHERE Id = @Id", "@Id", row["Id", DataRowVersion.Original]);
                }
                else if (row.RowState == DataRowState.Added)
                {
                    Guid guid = Guid.NewGuid();
                    bool archived = !string.IsNullOrEmpty(archiveDb);
                    int fileId = Convert.ToInt32(HostSql.Scalar(connection, transaction,
                        "INSERT INTO FileStore (GUID, SrcAvatarId, CreateDate, AccessLevelId, IsGenerated, IsArchiveable, IsArchived, IsSigned, "
                        + "Name, FileExtension, FileContent) VALUES (@GUID, @SrcAvatarId, @CreateDate, 0, 0, 1, @IsArchived, 0, @Name, "
                        + "@FileExtension, @FileContent); SELECT SCOPE_IDENTITY()",
                        "@GUID", guid, "@SrcAvatarId", avatarId, "@CreateDate", row["CreateDate"], "@IsArchived", archived,
                        "@Name", row["Name"], "@FileExtension", row["FileExtension"], "@FileContent", row["FileContent"]));
                    int attachmentId = Convert.ToInt32(HostSql.Scalar(connection, transaction,
                        "INSERT INTO Attachment (FromAvatarId, ToFileStoreId, IsGenerated, IsDefault) VALUES (@FromAvatarId, @ToFileStoreId, 0, 0); "
                        + "SELECT SCOPE_IDENTITY()", "@FromAvatarId", avatarId, "@ToFileStoreId", fileId));
                    if (archived)
                        HostSql.Execute(connection, transaction, "INSERT INTO `" + archiveDb.Replace("`", "``") + "`.FileStore "
                            + "(Id, GUID, Name, FileExtension, CreateDate, FileContent) VALUES (@Id, @GUID, @Name, @FileExtension, @CreateDate, @FileContent)",
                            "@Id", fileId, "@GUID", guid.ToString(), "@Name", row["Name"], "@FileExtension", row["FileExtension"],
                            "@CreateDate", row["CreateDate"], "@FileContent", row["FileContent"]);
                    row["Id"] = fileId;
                    row["AttachmentId"] = attachmentId;
                }
            }
            mFiles.AcceptChanges();
        }

        private void AddFiles()
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Multiselect = true;
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                foreach (string path in dialog.FileNames)
                {
                    DataRow row = mFiles.NewRow();
                    row["Name"] = Path.GetFileNameWithoutExtension(path);
                    row["FileExtension"] = Path.GetExtension(path).TrimStart('.');
                    row["CreateDate"] = DateTime.Now;
                    row["FileContent"] = File.ReadAllBytes(path);
                    mFiles.Rows.Add(row);
                }
            }
        }

        private void RemoveFile()
        {
            if (mGrid.CurrentRow != null)
                ((DataRowView)mGrid.CurrentRow.DataBoundItem).Row.Delete();
        }

        private void ViewFile()
        {
            if (mGrid.CurrentRow == null)
                return;
            DataRow row = ((DataRowView)mGrid.CurrentRow.DataBoundItem).Row;
            if (row.RowState == DataRowState.Added)
                MessageBox.Show(this, "A fájl mentés után nyitható meg.", "Figyelmeztetés", MessageBoxButtons.OK, MessageBoxIcon.Information);
            else
                FileStoreUtils.View(this, Convert.ToInt32(row["Id"]), mConnection);
        }
    }
}
