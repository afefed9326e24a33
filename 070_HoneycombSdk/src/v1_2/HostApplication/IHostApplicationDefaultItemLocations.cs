/*
 * Lets a host application report its default item locations as a list of the version 1.1
 * IDefaultItemLocation type.
 */
#region using
using Honeycomb.Sdk.v1_1.Adapter.Application;
using System.Collections.Generic;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IHostApplicationDefaultItemLocations : IHostApplication
    {
        IList<IDefaultItemLocation> GetDefaultItemLocations();
    }
}
