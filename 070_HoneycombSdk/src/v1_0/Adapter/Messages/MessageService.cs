/*
 * Message keys for service-level messages, covering selection, service changes, login, tab
 * navigation, execution and edit stages, and received reports.
 */
namespace Honeycomb.Sdk.v1_0.Adapter.Messages
{
    public enum MessageService
    {
        ItemSelected,
        ServiceChanged,

        LoggedIn,
        GoToTab,

        ExecutionStatus,
        StartExecution,
        ExecutionCompleted,
        UiCommandExplore,
        StartEdit,
        EditCompleted,
        ReportRecieved
    }
}
