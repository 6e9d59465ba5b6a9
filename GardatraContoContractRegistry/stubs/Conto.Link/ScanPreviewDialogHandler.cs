// Stand-in for Gardatra.Conto.Link.ScanPreviewDialogHandler of the absent host libraries: the scan dialog. No
// scanner is driven here; the user picks the PDF that the scanner's own software wrote, and the handler hands
// back its name and content.
using System.IO;
using System.Windows.Forms;
using Gardatra.Base;

namespace Gardatra.Conto.Link
{
    public class ScanPreviewDialogHandler
    {
        /// <summary>The scanned document's file name.</summary>
        public string PdfName { get; private set; }

        /// <summary>The scanned document.</summary>
        public byte[] PdfContent { get; private set; }

        /// <summary>Insert when a document was read in, OK when the user gave up.</summary>
        public RecResults InvokeDialog(IWin32Window owner)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Title = "Beolvasott dokumentum";
                dialog.Filter = "PDF (*.pdf)|*.pdf";
                if (dialog.ShowDialog(owner) != DialogResult.OK)
                    return RecResults.OK;
                PdfName = Path.GetFileName(dialog.FileName);
                PdfContent = File.ReadAllBytes(dialog.FileName);
                return RecResults.Insert;
            }
        }
    }
}
