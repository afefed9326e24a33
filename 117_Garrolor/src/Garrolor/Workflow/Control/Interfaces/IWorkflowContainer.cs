/*
 * Declares a step container: its ordered step views, the current step, initialization, moving
 * back, moving next or to a given step, finishing, callbacks run on each move, and a refresh of
 * command state.
 */
using System;
using System.Collections.ObjectModel;
using Cannoli.UnityBootstrap;

namespace Garrolor.Workflow.Control.Interfaces
{
  [Unity(Type = UnityType.Interface)]
  public interface IWorkflowContainer
  {
    ObservableCollection<IWorkflowStepView> Steps { get; set; }

    IWorkflowStepView CurrentStepView { get; }

    void Init();

    void RiseCanExecuteChanged();

    bool GoBack(IWorkflowStepView i_Step = null);

    bool GoNext(IWorkflowStepView i_Step = null);

    bool Finish();

    Action GoBackExecuted { get; set; }

    Action GoNextExecuted { get; set; }

    Action FinishExecuted { get; set; }
  }
}
