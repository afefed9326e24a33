/*
 * Two settable flags marking a routine as the first or last in a play list.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionPlayList : IExecutionOptionPlayList
  {
    #region IExecutionOptionPlayList

    public bool IsFirstRoutine { get; set; }
    public bool IsLastRoutine { get; set; }

    #endregion
  }
}
