/*
 * Holds the folder path for a temporary execution as a plain settable string, null until assigned.
 */
namespace Honeycomb.Sdk.v1_2.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionsUseTemporaryExecutionFolder : IExecutionOptionsUseTemporaryExecutionFolder
  {
    #region IExecutionOptionsUseTemporaryExecutionFolder

    public string ExecutionFolder { get; set; }
    #endregion
  }
}
