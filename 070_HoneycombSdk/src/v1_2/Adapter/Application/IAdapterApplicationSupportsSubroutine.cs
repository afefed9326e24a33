/*
 * Declares a contract for listing the subroutines available inside a routine, given that routine's
 * full path name, as a list of name and unique identifier pairs.
 */
#region using
using Honeycomb.Sdk.v1_2.Adapter.Application.Subroutine;
using System.Collections.Generic;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IAdapterApplicationSupportsSubroutine
    {
        IList<ISubRoutineInfo> GetAvailableSubroutines(string i_RoutineFullPathName);
    }
}
