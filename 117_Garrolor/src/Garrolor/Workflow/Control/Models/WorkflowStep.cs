/*
 * Wraps a step view as a bindable view model. It copies the view's Id, Header and IsActive when
 * constructed and also tracks the step's slide Position. Each property is stored through the base
 * class Get and Set helpers.
 */
using Cannoli.v5_0.Base.ViewModels.Simple;
using Garrolor.Workflow.Control.Enums;
using Garrolor.Workflow.Control.Interfaces;

namespace Garrolor.Workflow.Control.Models
{
  public class WorkflowStep : SimpleStateViewModelBase, IWorkflowStep
  {
    public IWorkflowStepView View
    {
      get { return Get<IWorkflowStepView>(); }
      set { Set(value); }
    }

    public object Id
    {
      get { return Get<object>(); }
      set { Set(value); }
    }

    public string Header
    {
      get { return Get<string>(); }
      set { Set(value); }
    }

    public bool IsActive
    {
      get { return Get<bool>(); }
      set { Set(value); }
    }

    public StepViewPosition Position
    {
      get { return Get<StepViewPosition>(); }
      set { Set(value); }
    }

    public WorkflowStep()
    {
    }

    /// <summary>
    /// The values are copied once, so later changes on the view are not reflected here. A null
    /// i_StepView throws a NullReferenceException when Id is read.
    /// </summary>
    public WorkflowStep(IWorkflowStepView i_StepView)
    {
      View = i_StepView;
      Id = i_StepView.Id;
      Header = i_StepView.Header;
      IsActive = i_StepView.IsActive;
      
      //Default
      Position = StepViewPosition.Right;
    }
  }
}
