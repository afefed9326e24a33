/*
 * Holds exception identifier values. Unknown is static readonly rather than const, so switch case
 * labels cannot use it.
 */
using System;
using Honeycomb.Sdk.v1_0.Adapter.Service.Graph;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public static class ExecutionExceptionIds
    {
        public static readonly Int32 Unknown = 0;
    }
}
