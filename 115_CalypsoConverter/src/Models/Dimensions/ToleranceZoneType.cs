namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Five zone types numbered from zero, with None as the default.
    /// </summary>
    public enum ToleranceZoneType
    {
        None, Rec, Normal, Unequal, Unilateral
    }
}
