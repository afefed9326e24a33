/*
 * Extends a home element with a read-only image typed as object, so each implementer chooses its
 * representation.
 */
#region using
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Home
{
    public interface IHomeElementImage : IHomeElement
    {
        object HomeElementImage { get; }
    }
}
