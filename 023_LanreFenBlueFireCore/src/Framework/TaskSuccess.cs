/*
 * Task result that pairs a success flag with a ContinuationOption and an optional Error, and can
 * be built implicitly from a Success, an Error or a bool.
 */
using LanreFen.BlueFire.Core.StatusObjects.ErrorObjects;

namespace LanreFen.BlueFire.Core.Framework;


public class TaskSuccess
{
    public TaskSuccess(bool taskResult, ContinuationOption option = ContinuationOption.Continue)
    {
        TaskResult = taskResult;
        Continuation = option;
    }

    public TaskSuccess(Error error)
    {
        TaskResult = false;
        Error = error;
        // A CanceledError maps to Stop; any other error maps to Cancel.
        Continuation = error is CanceledError ? ContinuationOption.Stop : ContinuationOption.Cancel;
    }
    public bool WasReported { get; set; }
    public bool TaskResult { get; set; }

    public Error? Error { get; }

    public ContinuationOption Continuation { get; set; }

    public static implicit operator TaskSuccess(Success success)
    {
        if (success)
            return new TaskSuccess(true, ContinuationOption.Continue);

        // A failed Success without an Error also ends up here, giving a null Error and Cancel,
        // since null is not a CanceledError.
        return new TaskSuccess(success.Error!);
    }

    public static implicit operator TaskSuccess(Error error)
    {
        return new TaskSuccess(error);
    }

    public static implicit operator TaskSuccess(bool contine)
    {
        // true continues, while false cancels with no Error.
        return new TaskSuccess(contine, contine ? ContinuationOption.Continue : ContinuationOption.Cancel);
    }
}
