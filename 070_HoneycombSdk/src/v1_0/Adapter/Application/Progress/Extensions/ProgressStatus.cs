/*
 * Stages a progress status can hold; None is the zero value, so it is the default.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Application.Progress.Extensions
{
    public enum ProgressStatus
    {
        None,
        Idle,
        Begin,
        Executing,
        Complete,
        Error
    }
}
