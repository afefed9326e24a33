/*
 * Declares what a step's data context receives from the container: wiring, the navigation checks,
 * and notices when the step is entered, left or done.
 */
namespace Garrolor.Workflow.Control.Interfaces
{
  public interface IWorkflowStepViewModel
  {
    void Wire(IWorkflowContainer i_WorkflowContainer);

    bool CanGoBack();

    bool CanGoNext();

    bool CanFinish();

    void StepInit();

    void StepLeave();

    void StepDone();
  }
}
