namespace Cannoli.v5_0.Messaging
{
    /// <summary>
    /// Message keys the framework itself sends.
    /// </summary>
    public enum BaseMediatorMessages
    {
        OnVisualStateChange
    }
}
