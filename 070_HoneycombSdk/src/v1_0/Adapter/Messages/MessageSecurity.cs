namespace Honeycomb.Sdk.v1_0.Adapter.Messages
{
    /// <summary>
    /// Message keys for security notices, such as a change of access scope.
    /// </summary>
    public enum MessageSecurity
    {
        ScopeChanged,

        /// <summary>
        /// Carries a service (or a node of it) whose content is to be read again; the adapters
        /// send it under the other names below, which are the same message.
        /// </summary>
        RefreshServiceCRUDable,
        Service_Changed = RefreshServiceCRUDable,
        HasChanged = RefreshServiceCRUDable,
        LayoutChanged = RefreshServiceCRUDable,
        ServiceCruadableUpdate = RefreshServiceCRUDable,
        SecurityUpdate = RefreshServiceCRUDable,
        SecurityItemModelsChanged = RefreshServiceCRUDable,
        RequestToken = RefreshServiceCRUDable,
        Low = RefreshServiceCRUDable,
        None = RefreshServiceCRUDable,

        /// <summary>
        /// The applications or their licences changed, so the supported file types are read again.
        /// </summary>
        AdapterLicenseChanged
    }
}
