/*
 * Execution option flagging whether a routine is the first or the last in a play list.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IExecutionOptionPlayList : IExecutionOption
    {
        #region Properties

        bool IsFirstRoutine { get; set; }

        bool IsLastRoutine { get; set; }

        #endregion
    }
}
