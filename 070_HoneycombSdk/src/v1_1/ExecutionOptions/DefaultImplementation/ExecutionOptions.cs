/*
 * Wraps a settable list of execution options; no list is created, so Options stays null until
 * assigned.
 */
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptions : IExecutionOptions
  {
    #region IExecutionOptions

    public List<IExecutionOption> Options { get; set; }

    #endregion
  }
}
