/*
 * Service adapter with a settable flag recording whether it is loaded.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Service
{
    public interface IServiceLoaded : IAdapterService
    {
        #region Properties

        bool IsLoaded { get; set; }

        #endregion
    }
}
