/*
 * One settable flag saying whether the application is shown while a routine executes.
 */
namespace Honeycomb.Sdk.v1_2.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionsShowApplicationWhenExecutingRoutine : IExecutionOptionsShowApplicationWhenExecutingRoutine
  {
    #region IExecutionOptionsShowApplicationWhenExecutingRoutine

    public bool ShowApplicationWhenExecutingRoutine { get; set; }

    #endregion
  }
}
