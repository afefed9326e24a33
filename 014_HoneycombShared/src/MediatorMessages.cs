/*
 * Keys naming the kinds of messages passed through a mediator.
 */
namespace Honeycomb.Shared
{
    public enum MediatorMessages
    {
        GoToTab,
        ExecutionStatus,
        StartEdit,
        EditCompleted,
    }
}
