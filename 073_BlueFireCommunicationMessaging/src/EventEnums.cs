namespace BlueFire.Communication.Messaging
{
    /// <summary>
    /// Bus channel an event travels on: service requests and notifications, or item data changes.
    /// </summary>
    public enum Channel
    {
        Service,
        Data
    }

    /// <summary>
    /// The component that published an event (None until a component stamps it).
    /// </summary>
    public enum SenderComponent
    {
        None,
        ExternalMetrology
    }
}
