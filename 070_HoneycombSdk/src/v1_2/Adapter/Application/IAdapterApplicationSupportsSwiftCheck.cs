/*
 * Extends the version 1.0 adapter application contract with a settable full path to the SwiftCheck
 * routine.
 */
#region usings
using Honeycomb.Sdk.v1_0.Adapter.Application;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Application
{
    public interface IAdapterApplicationSupportsSwiftCheck : IAdapterApplication
    {
        string SwiftCheckRoutineFullPath { get; set; }
    }
}
