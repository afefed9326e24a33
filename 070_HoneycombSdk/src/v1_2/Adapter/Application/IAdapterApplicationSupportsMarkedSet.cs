/*
 * Returns the marked sets available for a routine, identified by its full path name, as a list of
 * IMarkedSetInfo.
 */
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IAdapterApplicationSupportsMarkedSet
    {
        #region Methods

        IList<MarkedSet.IMarkedSetInfo> GetAvailableMarkedSets(string i_RoutineFullPathName);
        #endregion
    }
}
