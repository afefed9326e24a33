namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Three members with None as zero, so None is the default orientation.
    /// </summary>
    public enum Orientation
    {
        None, PERP, PAR
    }
}
