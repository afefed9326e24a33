/*
 * Workflow view model: a settable plugin-view child view model, a settable current workflow item,
 * and a settable tip string for the flow out.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.WorkflowViewIf
{
    internal interface IViewModelWorkflow : IViewModelBase
    {
        #region ViewModelPluginViewControl member
        UserControls.PluginView.PluginViewControlViewModel ViewModelPluginViewControl { get; set; }
        #endregion
        #region item member
        Workflow CurrentWorkflowItem { get; set; }
        #endregion
        #region flow member
        string FlowOutTip { get; set; }
        #endregion
    }
}
