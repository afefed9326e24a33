/*
 * Declares a contract exposing a settable list of the versions an adapter application offers.
 */
#region usings
using System.Collections.Generic;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IAdapterApplicationSupportsMultipleVersions
    {
        IList<IAdapterApplicationVersion> Versions { get; set; }
    }
}
