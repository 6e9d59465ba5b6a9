// Stand-in for Gardatra.Conto.Link.ScanPreviewDialogHandler of the absent host libraries: the scan of a signed
// document. No scanner is attached here, so the user picks the scanned PDF file instead.
using System.IO;
using System.Windows.Forms;
using Gardatra.Base;

namespace Gardatra.Conto.Link
{
    public class ScanPreviewDialogHandler
    {
        /// <summary>The scanned file's path.</summary>
        public string PdfName { get; private set; }

        /// <summary>The scanned file's content.</summary>
        public byte[] PdfContent { get; private set; }

        /// <summary>Insert when a scan was accepted, recNoChanges when the user cancelled.</summary>
        public RecResults InvokeDialog(IWin32Window owner)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Title = "Szkennelt dokumentum";
                dialog.Filter = "PDF (*.pdf)|*.pdf";
                if (dialog.ShowDialog(owner) != DialogResult.OK)
                    return RecResults.recNoChanges;
                PdfName = dialog.FileName;
                PdfContent = File.ReadAllBytes(dialog.FileName);
                return RecResults.Insert;
            }
        }
    }
}
