namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// What a snapping frame snaps to: the frame's axes, absolute positions, or both.
    /// </summary>
    public enum SnappingMode
    {
        Frame,
        Absolute,
        Both
    }

    public enum SlotType
    {
    }
}
