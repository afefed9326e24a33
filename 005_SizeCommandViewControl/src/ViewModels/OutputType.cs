namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Output choices: STATS, REPORT, BOTH or NONE.
    /// </summary>
    public enum OutputType
    {
        STATS,
        REPORT,
        BOTH,
        NONE
    }
}
