/*
 * Extends a step view with the view it wraps and its slide position.
 */
using Garrolor.Workflow.Control.Enums;

namespace Garrolor.Workflow.Control.Interfaces
{
  public interface IWorkflowStep : IWorkflowStepView
  {
    IWorkflowStepView View { get; set; }

    StepViewPosition Position { get; set; }
  }
}
