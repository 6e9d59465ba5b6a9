namespace Gardatra.Conto.ContractRegistry
{
    /// <summary>The module's display texts.</summary>
    public static class LocalText
    {
        public static string ProcessStatusDraft { get { return "Előkészített"; } }
        public static string ProcessStatusWaitingForPassing { get { return "Engedélyezésre vár"; } }
        public static string ProcessStatusOperation { get { return "Hatályos (élő)"; } }
        public static string ProcessStatusClosed { get { return "Lezárt"; } }
        public static string ProcessStatusBreakDown { get { return "Megszakított"; } }
        public static string ProcessStatusDeleted { get { return "Törölt"; } }
    }
}
