namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Sticky is the only member and so also the default value.
    /// </summary>
    public enum NotificationType
    {
        /// <summary>
        /// A notification which needs to be dimmissed before accessing the desktop again.
        /// </summary>
        Sticky
    }
}
