namespace SizeCommandViewControl
{
    /// <summary>
    /// Two-valued enum selecting the upper or the lower member.
    /// </summary>
    public enum UpperLowerType
    {
        Upper,
        Lower
    }
}
