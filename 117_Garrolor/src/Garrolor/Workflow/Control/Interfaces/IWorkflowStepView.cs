/*
 * Declares the identity, header and active flag that every workflow step view exposes.
 */
namespace Garrolor.Workflow.Control.Interfaces
{
  public interface IWorkflowStepView
  {
    object Id { get; set; }

    string Header { get; set; }

    bool IsActive { get; set; }
  }
}
