/*
 * Extends the version 1.0 adapter application contract so that one version carries a major number,
 * a minor number and an active flag.
 */
#region using
using Honeycomb.Sdk.v1_0.Adapter.Application;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IAdapterApplicationVersion : IAdapterApplication
    {
        int Major { get; set; }
        int Minor { get; set; }
        bool IsActive { get; set; }
    }
}
