namespace LanreFen.BlueFire.Core.ServiceBase.Events
{
    /// <summary>
    /// Which axes a drag may move along.
    /// </summary>
    public enum DragRestrictions
    {
    }

    /// <summary>
    /// The modifier state of a drag (what DragModifiersChangedEvent carries).
    /// </summary>
    public interface IDragModifiers
    {
    }

    public enum FeatureGenerationMode
    {
    }
}
