namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    /// <summary>
    /// Defines the service adapter to be used to communicate with a back end service and/or its cache.
    /// </summary>
    
    public interface IAdapterService : IAdapter
    {
        #region Properties

        /// <summary>
        /// Gets the display name of the module adapter.
        /// </summary>
        string Name { get; }

        #endregion
    }
}
