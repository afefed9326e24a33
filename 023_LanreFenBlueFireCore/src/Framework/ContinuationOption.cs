/*
 * Continuation choices: Continue is 0, then Abort, Cancel and Stop.
 */
namespace LanreFen.BlueFire.Core.Framework
{
    public enum ContinuationOption
    {
        Continue,
        Abort,
        Cancel,
        Stop,
    }
}
