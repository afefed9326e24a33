namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Explicitly numbered zero to two, with None as the default value.
    /// </summary>
    public enum TwoDThreeDTypeEnum
    {
        None = 0, TwoD = 1, ThreeD = 2
    }
}
