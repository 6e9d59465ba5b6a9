using System.Collections.Generic;

namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>
    /// The contract statuses stored in Contract.ProcessStatus: drafts (0, and 1 while waiting for approval), the
    /// contract in force (2), and the closed ones above 2, which the contract lists show as the archive.
    /// </summary>
    public static class ProcessStatusTypes
    {
        public const int Draft = 0;
        public const int WaitingForPassing = 1;
        public const int Operation = 2;
        public const int Closed = 3;
        public const int BreakDown = 4;
        public const int Deleted = 5;

        public const string ValueMember = "Id";
        public const string DisplayMember = "Name";

        public static List<IdNameItem> Names
        {
            get
            {
                return new List<IdNameItem>
                {
                    new IdNameItem(Draft, LocalText.ProcessStatusDraft),
                    new IdNameItem(WaitingForPassing, LocalText.ProcessStatusWaitingForPassing),
                    new IdNameItem(Operation, LocalText.ProcessStatusOperation),
                    new IdNameItem(Closed, LocalText.ProcessStatusClosed),
                    new IdNameItem(BreakDown, LocalText.ProcessStatusBreakDown),
                    new IdNameItem(Deleted, LocalText.ProcessStatusDeleted)
                };
            }
        }

        /// <summary>The display name of a status, empty for an unknown one.</summary>
        public static string Name(int status)
        {
            foreach (IdNameItem item in Names)
                if (item.Id == status)
                    return item.Name;
            return string.Empty;
        }
    }
}
