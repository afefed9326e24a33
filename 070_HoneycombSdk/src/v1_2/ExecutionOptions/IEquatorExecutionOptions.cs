/*
 * Adds an execution option flag for performing a Cmm compare.
 */
using Honeycomb.Sdk.v1_1.ExecutionOptions;

namespace Honeycomb.Sdk.v1_2.ExecutionOptions
{
    public interface IEquatorExecutionOptions : IExecutionOption
    {
        bool PerformCmmCompare { get; set; }
    }
}
