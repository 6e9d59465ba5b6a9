// Stand-in for the ClicXoftLicence.Licence library of the absent host: the licence of the attachment archive.
// No licence is present here, so it always refuses; nothing bypasses it.
namespace ClicXoftLicence.Licence
{
    public class LicenceInformation
    {
        /// <summary>Whether the attachment archive is licensed.</summary>
        public bool IsAttachArchive { get; private set; }

        /// <summary>Loads the licence state: without a licence the archive stays unlicensed.</summary>
        public void Loaded()
        {
            IsAttachArchive = false;
        }
    }
}
