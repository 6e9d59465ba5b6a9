// Stand-in for Gardatra.Conto.Link.FileStoreUtils of the absent host libraries: opens a file stored in the
// host table FileStore with the program the system gives for its type.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using Gardatra.Util;

namespace Gardatra.Conto.Link
{
    public static class FileStoreUtils
    {
        /// <summary>Writes the stored file into a temporary folder and opens it.</summary>
        public static void View(IWin32Window owner, int fileStoreId, SqlConnection connection)
        {
            DataTable file = HostSql.Query(connection, null,
                "SELECT Name, FileExtension, FileContent FROM FileStore WHERE Id = @Id", "@Id", fileStoreId);
            if (file.Rows.Count == 0 || !(file.Rows[0]["FileContent"] is byte[]))
            {
                MessageBox.Show(owner, "A fájl nem található.", "Figyelmeztetés", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            string name = Path.GetFileName(file.Rows[0]["Name"].ToString());
            string extension = file.Rows[0]["FileExtension"].ToString();
            if (name.Length == 0)
                name = "file" + fileStoreId;
            if (extension.Length > 0 && !name.EndsWith("." + extension, StringComparison.OrdinalIgnoreCase))
                name += "." + extension;
            string folder = Path.Combine(Path.GetTempPath(), "ContoFileStore", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            string path = Path.Combine(folder, name);
            File.WriteAllBytes(path, (byte[])file.Rows[0]["FileContent"]);
            try
            {
                Process.Start(path);
            }
            catch (Exception ex)
            {
                MessageBox.Show(owner, "A fájl nem nyitható meg: " + path + Environment.NewLine + ex.Message, "Figyelmeztetés",
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
