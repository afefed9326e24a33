/*
 * Tracks the position within a series of executions. The index and total start at -1, so neither
 * IsFirstExecution nor IsLastExecution holds until they are set. ExecutionCompleted is fixed at
 * construction.
 */
using Honeycomb.Sdk.v1_1.ExecutionOptions;

namespace Honeycomb.Sdk.v1_2.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionsMultipleExecution : IExecutionOptionsMultipleExecution
  {
    #region ctor

    public ExecutionOptionsMultipleExecution(bool i_ExecutionCompleted = false)
    {
      ExecutionCompleted = i_ExecutionCompleted;
      CurrentExecutionIndex = -1;
      TotalExecutions = -1;
    }

    #endregion

    #region properties

    public int CurrentExecutionIndex { get; set; }

    public int TotalExecutions { get; set; }

    public bool IsFirstExecution => CurrentExecutionIndex == 0;

    /// <summary>
    /// With TotalExecutions 3, the last index is 2, so IsLastExecution is true only at index 2.
    /// </summary>
    public bool IsLastExecution => CurrentExecutionIndex == (TotalExecutions - 1);

    #endregion

    #region functions

    #region IExecutionOptionsMultipleExecution

    public bool ExecutionCompleted { get; }

    #endregion

    #endregion
  }
}
