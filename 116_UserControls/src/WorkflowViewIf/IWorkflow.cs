/*
 * A workflow's progress is Open, InProgress or Done; a workflow is a plugin with a read-only
 * Status and a settable ProgressState.
 */
using UserControls.ItemStatusViewIf;
using UserControls.PluginViewIf;

namespace UserControls.WorkflowViewIf
{
    public enum ProgressState
    {
        Open,
        InProgress,
        Done
    }

    internal interface IWorkflow : IPlugin
    {
        #region Status property
        Status Status { get; }
        #endregion
        #region progress state property
        ProgressState ProgressState { get; set; }
        #endregion
    }
}
