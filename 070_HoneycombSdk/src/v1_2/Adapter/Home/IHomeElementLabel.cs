/*
 * Extends a home element with a read-only text label, supplied by the implementer through a getter
 * only.
 */
#region using
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    public interface IHomeElementLabel : IHomeElement
    {
        string HomeElementLabel { get; }
    }
}
