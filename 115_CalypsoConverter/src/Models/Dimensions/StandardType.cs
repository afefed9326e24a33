namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Two standards, ISO as zero and the default, ASME as one.
    /// </summary>
    public enum StandardType
    {
        ISO, ASME
    }
}
