/*
 * Holds the execution options as a settable List of IExecutionOption.
 */
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IExecutionOptions
    {
        #region Properties

        List<IExecutionOption> Options { get; set; }

        #endregion
    }
}
