/*
 * Application adapter that returns its list of default item locations, each giving a file type,
 * label, location and extensions.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Events;

namespace Honeycomb.Sdk.v1_1.Adapter.Application
{
    public interface IApplicationDefaultItemLocations : IAdapterApplication, IAdapter
    {
        IList<IDefaultItemLocation> GetDefaultItemLocations();
    }
}
