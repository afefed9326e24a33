namespace CalypsoConverter.Models.Dimensions
{
    /// <summary>
    /// Zone shape enumeration where None, value zero, is the default.
    /// </summary>
    public enum ToleranceZoneShape
    {
        None, Planar, Diametric, Spherical
    }
}
